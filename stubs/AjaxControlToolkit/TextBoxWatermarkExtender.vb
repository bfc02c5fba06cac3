' Stand-in for the AJAX Control Toolkit's TextBoxWatermarkExtender: WatermarkText as the target's placeholder.
Public Class TextBoxWatermarkExtender
    Inherits System.Web.UI.Control

    Public Property TargetControlID() As String
    Public Property WatermarkText() As String

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        CType(NamingContainer.FindControl(TargetControlID), System.Web.UI.WebControls.WebControl).Attributes("placeholder") = WatermarkText
    End Sub
End Class
