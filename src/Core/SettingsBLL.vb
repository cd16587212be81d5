Namespace Cylaza.Sysatro.CAS.Core
    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim dt As DataTable = DataAccess.GetTable("SELECT WebImagePath FROM HospitalSettings")
            ' Reads only the first settings row and needs at least one to exist. Appending ""
            ' turns a null path into an empty string.
            Return New HospitalSettingsDto With {.WebImagePath = dt.Rows(0)("WebImagePath") & ""}
        End Function
    End Class
End Namespace
