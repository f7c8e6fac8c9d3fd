<%@ Page AutoEventWireup="false" Inherits="ValviTor.WebForm1" %>
<html><body><form id="form1" runat="server">
<asp:TextBox id="txtValue" runat="server" />
<asp:Button id="btnUpd" runat="server" Text="Update" />
</form></body></html>
