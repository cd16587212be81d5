Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>Parses text in exactly that format into value; value stays as it was when the text does not parse.</summary>
        Public Function ConvertToDate(text As String, ByRef value As DateTime, format As String) As Boolean
            Dim parsed As DateTime
            If DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                value = parsed
                Return True
            End If
            Return False
        End Function

        ''' <summary>HMAC-SHA256 of message under key (UTF-8): lowercase hex when hex is True, else Base64.</summary>
        Public Function GetHMACSHA256(message As String, key As String, hex As Boolean) As String
            Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(key))
                Dim hash As Byte() = hmac.ComputeHash(Encoding.UTF8.GetBytes(message))
                If hex Then Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
                Return Convert.ToBase64String(hash)
            End Using
        End Function

        Public Sub AddToLogFile(message As String, ex As Exception, module1 As String, module2 As String)
            Dim logFile As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "EMR.log")
            File.AppendAllText(logFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & " " & ex?.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>Sends a session with no signed-in user to the sign-in page, which returns to this request's address.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") & "" = "" Then
                context.Response.Redirect(ConfigurationManager.AppSettings("SignInPage") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub
    End Class
End Namespace
