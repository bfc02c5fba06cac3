''' <summary>
''' Password-reset view: read-only values entered by the user, plus settable question and result
''' strings.
''' </summary>
Public Interface IResetPasswordView
    ReadOnly Property LoginName() As String
    ReadOnly Property NewPassword() As String
    ReadOnly Property PasswordResetAnswer() As String
    Property PasswordResetQuestion() As String
    Property ResetPasswordResult() As String
    ReadOnly Property Ticket() As String
End Interface
