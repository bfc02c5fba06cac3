Namespace MinoLix.Web.BusinessObjects
    ''' <summary>
    ''' Name and email handed to the view after a successful login.
    ''' </summary>
    Public Class UserInformation
        Public Property UserName() As String
        Public Property Email() As String
    End Class
End Namespace
