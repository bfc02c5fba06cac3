Namespace MinoLix.Web.Presenters
    ''' <summary>
    ''' Runs a login attempt against the membership provider and reports the outcome to an
    ''' IMembershipView.
    ''' </summary>
    Public Class MembershipPresenter
        Private view As IMembershipView

        Public Sub New(view As IMembershipView)
            Me.view = view
        End Sub

        Public Sub ExecuteUserLogin(login As UserLogin)
            Dim user As MembershipUser = Membership.GetUser(login.LoginName)
            view.IsExistingUser = user IsNot Nothing
            ' A lock older than ten minutes is lifted before validating, so the attempt is judged
            ' afresh; for example, locked at 9:00 and tried at 9:11, the account unlocks.
            If user IsNot Nothing AndAlso user.IsLockedOut AndAlso user.LastLockoutDate.AddMinutes(10) < Date.Now Then
                user.UnlockUser()
            End If
            If Membership.ValidateUser(login.LoginName, login.Password) Then
                FormsAuthentication.SetAuthCookie(user.UserName, False)
                view.LoginUserInformation = New UserInformation With {.UserName = user.UserName, .Email = user.Email}
                login.LoginStatus = UserLogin.Status.OK
            ElseIf user IsNot Nothing AndAlso Membership.GetUser(login.LoginName).IsLockedOut Then
                login.LoginStatus = UserLogin.Status.EXCEEDED_INVALID_PASSWORD_ATTEMPTS_NUMBER
            Else
                login.LoginStatus = UserLogin.Status.INVALID_LOGIN_NAME_OR_PASSWORD
            End If
            view.LoginResult = login
        End Sub
    End Class
End Namespace
