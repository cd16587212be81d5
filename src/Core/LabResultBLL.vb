Namespace Cylaza.Sysatro.CAS.Core
    Public Class LabResultBLL
        ''' <summary>
        ''' Gives one row for each distinct sub-test that has results for the patient, joined to its
        ''' product and product group and sorted by group, then sub-test. DISTINCT folds many
        ''' results of one sub-test into a single row.
        ''' </summary>
        Public Function GetLabResultGroup(patientNo As String, fromDate As DateTime, toDate As DateTime, viewType As String) As DataTable
            Return DataAccess.GetTable("SELECT DISTINCT g.PG_CODE AS Pg_code, g.PGC_DESC AS pgc_Desc, p.PD_CODE AS PD_code, s.TSC_PDCODESUB AS tsc_pdcodesub, p.PDC_REPTYPE AS pdc_reptype, s.TSC_DESC AS PDC_DESC" &
                " FROM LabResult r JOIN TestSub s ON s.TSC_PDCODESUB = r.TSC_PDCODESUB JOIN Product p ON p.PD_CODE = s.PD_CODE JOIN ProductGroup g ON g.PG_CODE = p.PG_CODE" &
                " WHERE r.PT_NO = @p0" & DataAccess.DateLimit & " ORDER BY g.PG_CODE, s.TSC_PDCODESUB", patientNo, fromDate, toDate)
        End Function

        ''' <summary>
        ''' Groups RadiologyResult rows the same way, one row per product. DateLimit filters on
        ''' r.BMD_COLL, so this table is also filtered through a column of that name.
        ''' </summary>
        Public Function GetRadiologyResultGroup(patientNo As String, fromDate As DateTime, toDate As DateTime) As DataTable
            Return DataAccess.GetTable("SELECT DISTINCT g.PG_CODE AS Pg_code, g.PGC_DESC AS pgc_Desc, p.PD_CODE AS PD_code, p.PDC_DESC AS PDC_DESC" &
                " FROM RadiologyResult r JOIN Product p ON p.PD_CODE = r.PD_CODE JOIN ProductGroup g ON g.PG_CODE = p.PG_CODE" &
                " WHERE r.PT_NO = @p0" & DataAccess.DateLimit & " ORDER BY g.PG_CODE, p.PD_CODE", patientNo, fromDate, toDate)
        End Function
    End Class
End Namespace
