Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>Reads the EMR database (SQLite) for the business classes.</summary>
    Public Class DataAccess
        Public Shared ConnectionString As String = ConfigurationManager.ConnectionStrings("EMR")?.ConnectionString

        ''' <summary>Limits a query to results of r.BMD_COLL from @p1 to @p2, whole days; none when both are DateTime.MinValue.</summary>
        Friend Const DateLimit As String = " AND ((@p1 = '0001-01-01' AND @p2 = '0001-01-01') OR date(r.BMD_COLL) BETWEEN @p1 AND @p2)"

        ''' <summary>Runs a query whose values are bound to @p0, @p1, ... in order; dates as whole days.</summary>
        Public Shared Function GetTable(sql As String, ParamArray values() As Object) As DataTable
            Using con As New SqliteConnection(ConnectionString), cmd As New SqliteCommand(sql, con), adapter As New SqliteDataAdapter(cmd)
                For i As Integer = 0 To values.Length - 1
                    Dim value As Object = values(i)
                    If TypeOf value Is DateTime Then value = CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                    cmd.Parameters.AddWithValue("@p" & i, value)
                Next
                Dim dt As New DataTable
                adapter.Fill(dt)
                Return dt
            End Using
        End Function
    End Class
End Namespace
