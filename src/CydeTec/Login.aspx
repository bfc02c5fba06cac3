<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="CydeTec_Login" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajax" %>
<%@ Register Src="~/Controls/GenericPopup.ascx" TagName="GenericPopup" TagPrefix="uc" %>
<html>
<head runat="server"></head>
<body>
<form runat="server">
    <asp:Label ID="Label1" runat="server" Text="Login" />
    <asp:ImageButton ID="btnGo" runat="server" AlternateText="Go" ImageUrl="~/CydeTec/blank.gif" />
    <asp:TextBox ID="txtEmail" runat="server" />
    <ajax:TextBoxWatermarkExtender ID="TextBoxWatermarkExtender1" runat="server" TargetControlID="txtEmail" WatermarkText="Email" />
    <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
    <ajax:TextBoxWatermarkExtender ID="TextBoxWatermarkExtender2" runat="server" TargetControlID="txtPassword" WatermarkText="Password" />
    <asp:LinkButton ID="lbtnForgotPassword" runat="server" OnClick="lbtnForgotPassword_Click" Text="Forgot password?" />
    <asp:Label ID="lblLoginError" runat="server" Text="The email or password is incorrect." />
    <asp:ImageButton ID="btnLogin" runat="server" AlternateText="Login" ImageUrl="~/CydeTec/blank.gif" />
    <asp:Panel ID="Panel1" runat="server">
        <uc:GenericPopup ID="msgBox" runat="server" />
    </asp:Panel>
</form>
</body>
</html>
