<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="GenericPopup.ascx.vb" Inherits="GenericPopup" %>
<asp:Panel ID="pnlPopup" runat="server" Visible="false">
    <h3><asp:Label ID="lblTitle" runat="server" /></h3>
    <asp:Label ID="lblMessage" runat="server" />
    <asp:Button ID="btnOK" runat="server" Text="OK" />
</asp:Panel>
