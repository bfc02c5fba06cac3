Namespace MinoLix.Web.BusinessObjects
    ''' <summary>
    ''' Login attempt: credentials go in, and ExecuteUserLogin sets LoginStatus.
    ''' </summary>
    Public Class UserLogin
        Public Enum Status
            ''' <summary>
            ''' The value before any attempt is evaluated.
            ''' </summary>
            NONE
            OK
            EXCEEDED_INVALID_PASSWORD_ATTEMPTS_NUMBER
            INVALID_LOGIN_NAME_OR_PASSWORD
        End Enum

        Public Property LoginName() As String
        Public Property Password() As String
        Public Property LoginStatus() As Status
    End Class
End Namespace
