''' <summary>
''' User control that shows a panel with a title and message, styled by CSS classes built from the
''' chosen button, icon and width, and hides the panel again when OK is clicked.
''' </summary>
Public Class GenericPopup
    Inherits UserControl

    Public Enum PopUpButton
        OK
    End Enum

    Public Enum PopUpIcon
        Information
    End Enum

    Public Enum PopUpWidth
        Fixed
    End Enum

    Protected pnlPopup As Panel, lblTitle, lblMessage As Label
    Protected WithEvents btnOK As Button

    Public Sub ShowPopup(button As PopUpButton, icon As PopUpIcon, width As PopUpWidth, title As String, message As String, okScript As String, cancelScript As String)
        ' Enum values join by name, so OK, Information and Fixed give "popup ok information
        ' fixed".
        pnlPopup.CssClass = String.Join(" ", "popup", button, icon, width).ToLower()
        lblTitle.Text = title
        lblMessage.Text = message
        pnlPopup.Visible = True
    End Sub

    Protected Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        pnlPopup.Visible = False
    End Sub
End Class
