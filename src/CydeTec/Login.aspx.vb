' Runs a sign-in page that serves as the view for two presenters, one for signing in and one for
' sending password reset tickets. Both presenters are built in Init around this page and pass data
' back and forth through the interface properties below. A sign-in click hands a UserLogin to the
' membership presenter, which answers by setting LoginResult, and that setter chooses between a
' dashboard redirect and an error message. The forgot-password link looks up the member by email
' and stores the name the reset presenter reads before it sends the ticket.
Imports MinoLix.Web.Views
Imports MinoLix.Web.BusinessObjects
Imports System.Text.RegularExpressions
Imports System.Web.Security

Public Class CydeTec_Login
    Inherits MinoLix.Web.UI.BasePage
    Implements MinoLix.Web.Views.IMembershipView
    Implements IResetPasswordView

#Region "Fields"
    Private presenter As MinoLix.Web.Presenters.MembershipPresenter
    Private rpPresenter As ResetPasswordPresenter
    Private _isExistingUser As Boolean
    ''' <summary>
    ''' _loginName is set only by the forgot-password handler and is read by the reset presenter
    ''' through LoginName.
    ''' </summary>
    Private _loginName, _newPassword, _passwordResetAnswer, _passwordResetQuestion, _resetPasswordResult, _ticket As String
#End Region

#Region "Properties"
    Public WriteOnly Property IsExistingUser() As Boolean Implements IMembershipView.IsExistingUser
        Set(ByVal value As Boolean)
            _isExistingUser = value
        End Set
    End Property

    ''' <summary>
    ''' This setter is how the membership presenter reports a sign-in outcome, so assigning it runs
    ''' ProcessLoginResult at once.
    ''' </summary>
    Public WriteOnly Property LoginResult() As UserLogin Implements IMembershipView.LoginResult
        Set(ByVal loginResult As UserLogin)
            ProcessLoginResult(loginResult)
        End Set
    End Property

    Public WriteOnly Property LoginUserInformation() As UserInformation Implements IMembershipView.LoginUserInformation
        Set(ByVal value As UserInformation)
        End Set
    End Property

    Public ReadOnly Property LoginName() As String Implements IResetPasswordView.LoginName
        Get
            Return _loginName
        End Get
    End Property

    Public ReadOnly Property NewPassword() As String Implements IResetPasswordView.NewPassword
        Get
            Return _newPassword
        End Get
    End Property

    Public ReadOnly Property PasswordResetAnswer() As String Implements IResetPasswordView.PasswordResetAnswer
        Get
            Return _passwordResetAnswer
        End Get
    End Property

    Public Property PasswordResetQuestion() As String Implements IResetPasswordView.PasswordResetQuestion
        Get
            Return _passwordResetQuestion
        End Get
        Set(ByVal value As String)
            _passwordResetQuestion = value
        End Set
    End Property

    Public Property ResetPasswordResult() As String Implements IResetPasswordView.ResetPasswordResult
        Get
            Return _resetPasswordResult
        End Get
        Set(ByVal value As String)
            _resetPasswordResult = value
        End Set
    End Property

    Public ReadOnly Property Ticket() As String Implements IResetPasswordView.Ticket
        Get
            Return _ticket
        End Get
    End Property
#End Region

    Protected Sub Login_Error(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Error
        ' The page name is set on the shared context before the last server error is sent, so the
        ' report is tied to this page.
        Diagnostics.CurrentContext.PageName = "CydeTec/Login.aspx"
        Diagnostics.CurrentContext.SendErrorEmail(Server.GetLastError())
    End Sub

    Protected Sub Login_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        presenter = New MinoLix.Web.Presenters.MembershipPresenter(Me)
        rpPresenter = New ResetPasswordPresenter(Me)
        ' Init runs before Load and the click handlers, so the label starts hidden on every
        ' request and is shown only by a later step.
        lblLoginError.Visible = False
    End Sub

    Protected Sub CydeTec_Login_Load(sender As Object, e As EventArgs) Handles Me.Load
        Page.Title = System.Configuration.ConfigurationManager.AppSettings("CydeTecWebSiteName") & "Login"
        ' Any "typ" query value shows the not-found message, whatever its content.
        If (System.Web.HttpContext.Current.Request.QueryString("typ") IsNot Nothing) Then
            lblLoginError.Visible = True
            lblLoginError.Text = "Sorry! We’re unable to locate your information in our system. Please try again or, if you’d like to speak with the support team, call 1-800-555-0100."
        End If
        ' Mobile redirects happen only on the first request and only without a "mobile" query
        ' value, so a request carrying that value stays here.
        If Not Page.IsPostBack AndAlso Request.QueryString("mobile") Is Nothing Then
            If CBool(Request.Browser("IsMobileDevice")) Then
                Response.Redirect("~/mobile/cydetec/login.aspx")
            ElseIf Request.Headers("User-Agent") IsNot Nothing Then
                ' The custom detector is a fallback, used only when browser capabilities report a
                ' non-mobile device and a User-Agent header exists.
                If New DeviceDetector().IsMobileDevice(Request.UserAgent) Then
                    Response.Redirect("~/mobile/cydetec/login.aspx")
                End If
            End If
        End If
    End Sub
    Protected Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim login As New UserLogin
        login.LoginName = txtEmail.Text.Trim()
        ' The password is trimmed too, so leading or trailing spaces typed in it are never sent to
        ' the presenter.
        login.Password = txtPassword.Text.Trim()
        login.LoginStatus = UserLogin.Status.NONE
        presenter.ExecuteUserLogin(login)
    End Sub

    Protected Sub lbtnForgotPassword_Click(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(txtEmail.Text.Trim) AndAlso New Regex("^([\w\.\-]+)@([\w\-]+)((\.(\w){2,3})+)$").IsMatch(txtEmail.Text.Trim) Then
            ' Passing False looks the member up without updating their last-activity time.
            Dim muser As MembershipUser = Membership.GetUser(txtEmail.Text.Trim(), False)
            ' An address with no matching member shows no popup and no error.
            If Not muser Is Nothing Then
                ' The name must be stored before SendPasswordResetTicket because the reset
                ' presenter reads it through LoginName.
                _loginName = muser.UserName
                rpPresenter.SendPasswordResetTicket()
                msgBox.ShowPopup(GenericPopup.PopUpButton.OK, GenericPopup.PopUpIcon.Information, GenericPopup.PopUpWidth.Fixed, "Email Sent", "An email containing password reset instruction has been sent to " & txtEmail.Text.Trim() & ".", String.Empty, String.Empty)
            End If
        Else
            lblLoginError.Text = "A valid email address is required."
            lblLoginError.Visible = True
        End If
    End Sub

    Protected Sub ProcessLoginResult(loginResult As UserLogin)
        If loginResult.LoginStatus = UserLogin.Status.OK Then
            AppGlobal.ClearWebsiteProfileProperties(Profile)
            ' Redirecting without ending the response, then calling CompleteRequest, skips the
            ' rest of the pipeline without aborting the thread.
            System.Web.HttpContext.Current.Response.Redirect("~/CydeTec/User/Dashboard.aspx", False)
            System.Web.HttpContext.Current.ApplicationInstance.CompleteRequest()
        ElseIf loginResult.LoginStatus = UserLogin.Status.EXCEEDED_INVALID_PASSWORD_ATTEMPTS_NUMBER Then
            lblLoginError.Text = "You have exceeded the number of invalid password attempts. Please wait 10 minutes before trying again or follow the forgot password link below."
            lblLoginError.Visible = True
        Else
            ' For any other status the label is shown with whatever text it already holds.
            lblLoginError.Visible = True
        End If

    End Sub


End Class
