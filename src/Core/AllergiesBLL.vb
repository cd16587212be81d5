Namespace Cylaza.Sysatro.CAS.Core
    Public Class AllergiesBLL
        ''' <summary>Allergy records of a type: "D" drug, "X" other, "" the note of no known allergies.</summary>
        Public Function RetrieveAsDt(patientNo As String, maxRows As Integer, type As String) As DataTable
            Return DataAccess.GetTable("SELECT GenericName, MedicineItem, ALGYTYPE, OTHERALLERGY FROM Allergy WHERE PT_NO = @p0 AND ALGY_FLAG = @p1 LIMIT @p2", patientNo, type, maxRows)
        End Function
    End Class
End Namespace
