Namespace Cylaza.Sysatro.CAS.Core
    Public Class PatientBLL
        ''' <summary>
        ''' Reads one patient's demographic, contact, address and photo columns by exact PT_NO. An
        ''' unknown number gives an empty table, not an error.
        ''' </summary>
        Public Function GetPatientById(patientNo As String, field1 As String, field2 As String, field3 As String, field4 As String) As DataTable
            Return DataAccess.GetTable("SELECT PT_NO, PTC_PTNAME, PTC_SEX, PTN_YEARAGE, PTN_MONTHAGE, PTN_DAYAGE, PTC_MOBILE, PTC_INSURANCECOMPANY, PTC_LOADD1, PTC_LOADD2, PTC_LOADD3, PTC_LOADD4, PTC_LOPIN, OCCUPATION, PatientPhoto, PTC_PTTYPE FROM Patient WHERE PT_NO = @p0", patientNo)
        End Function

        Public Function PatientNumberConvert(patientNo As String) As String
            ' Trims and upper-cases, so " test1 " becomes "TEST1". A Nothing number throws at
            ' Trim.
            Return patientNo.Trim().ToUpperInvariant()
        End Function
    End Class
End Namespace
