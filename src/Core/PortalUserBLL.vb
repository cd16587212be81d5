Namespace Cylaza.Sysatro.CAS.Core
    Public Class PortalUserBLL
        Public Function GetPortalSettings(hoCode As String) As DataTable
            ' The LEFT JOIN keeps the settings row even when its default portal user has no Users
            ' row; USC_NAME is then null. An unknown hospital code gives no rows.
            Return DataAccess.GetTable("SELECT u.USC_NAME, p.PSC_DEFPORTALUSCODE FROM PortalSettings p LEFT JOIN Users u ON u.USC_CODE = p.PSC_DEFPORTALUSCODE WHERE p.HO_CODE = @p0", hoCode)
        End Function
    End Class
End Namespace
