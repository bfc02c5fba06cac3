Namespace MinoLix.Web.Views
    ''' <summary>
    ''' Write-only outputs MembershipPresenter sets for a login: user existence, result and user
    ''' details.
    ''' </summary>
    Public Interface IMembershipView
        WriteOnly Property IsExistingUser() As Boolean
        WriteOnly Property LoginResult() As UserLogin
        WriteOnly Property LoginUserInformation() As UserInformation
    End Interface
End Namespace
