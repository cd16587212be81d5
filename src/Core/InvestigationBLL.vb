' Reads one patient's laboratory results as a table, ordered by collection time, optionally
' limited to a range of collection days.
Namespace Cylaza.Sysatro.CAS.Core
    Public Class InvestigationBLL
        Public Function LoadTabularResult(patientNo As String, fromDate As DateTime, toDate As DateTime, pdCode As String, status As String, billNo As String) As DataTable
            ' fromDate and toDate bind to @p1 and @p2 as whole days, so passing DateTime.MinValue
            ' for both turns off the day limit and returns every result.
            Return DataAccess.GetTable("SELECT r.TSC_PDCODESUB AS tsc_pdcodesub, r.BMD_COLL AS Bmd_Coll, r.RESULT AS Result, r.TSN_FROM_NORM AS tsn_from_norm, r.TSN_TO_NORM AS tsn_to_norm, r.PANIC_FROM AS panic_from, r.PANIC_TO AS panic_To" &
                " FROM LabResult r WHERE r.PT_NO = @p0" & DataAccess.DateLimit & " ORDER BY r.BMD_COLL", patientNo, fromDate, toDate)
        End Function
    End Class
End Namespace
