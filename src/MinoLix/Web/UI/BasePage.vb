Namespace MinoLix.Web.UI
    ''' <summary>
    ''' Page base class exposing the request's profile as ProfileBase through Context.Profile.
    ''' </summary>
    Public Class BasePage
        Inherits Page

        Public ReadOnly Property Profile() As ProfileBase
            Get
                Return Context.Profile
            End Get
        End Property
    End Class
End Namespace
