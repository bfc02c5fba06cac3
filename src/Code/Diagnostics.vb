''' <summary>
''' Keeps one instance per request in HttpContext.Items, holding the page name, and mails an
''' exception's full text to the ErrorEmail setting through AppGlobal.SendMail.
''' </summary>
Public Class Diagnostics
    Public Property PageName() As String

    Public Shared ReadOnly Property CurrentContext() As Diagnostics
        Get
            If HttpContext.Current.Items("Diagnostics") Is Nothing Then HttpContext.Current.Items("Diagnostics") = New Diagnostics
            Return HttpContext.Current.Items("Diagnostics")
        End Get
    End Property

    Public Sub SendErrorEmail(ex As Exception)
        ' The body is the page name, a CRLF, then ex.ToString() with its stack trace.
        Dim mail As New MailMessage With {.Subject = "Error on " & PageName, .Body = PageName & vbCrLf & ex.ToString()}
        mail.To.Add(ConfigurationManager.AppSettings("ErrorEmail"))
        AppGlobal.SendMail(mail)
    End Sub
End Class
