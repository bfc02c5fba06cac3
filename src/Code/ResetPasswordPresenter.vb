''' <summary>
''' Mails a user a reset link carrying an encrypted forms ticket for their name, resolved against
''' the current request URL.
''' </summary>
Public Class ResetPasswordPresenter
    Private view As IResetPasswordView

    Public Sub New(view As IResetPasswordView)
        Me.view = view
    End Sub

    Public Sub SendPasswordResetTicket()
        Dim user As MembershipUser = Membership.GetUser(view.LoginName, False)
        ' The timeout is in minutes, so the ticket lasts one day and is not persistent.
        Dim ticket As New FormsAuthenticationTicket(user.UserName, False, 1440)
        ' Resolved relative to the page, so a request to /x/Login.aspx yields
        ' /x/ResetPassword.aspx?ticket=….
        Dim link As String = New Uri(HttpContext.Current.Request.Url, "ResetPassword.aspx?ticket=" & HttpUtility.UrlEncode(FormsAuthentication.Encrypt(ticket))).AbsoluteUri
        Dim mail As New MailMessage With {.Subject = "Password reset", .Body = "To reset your password, open " & link}
        mail.To.Add(user.Email)
        AppGlobal.SendMail(mail)
    End Sub
End Class
