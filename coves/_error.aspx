<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="_error.aspx.vb" Inherits="coves._error" %>
<html>
<head><title>Error</title></head>
<body>
<form id="forma" runat="server">
<asp:Label id="Label1" runat="server" Font-Bold="True" /><br>
<asp:Label id="Label2" runat="server" /><br>
<asp:Label id="Label3" runat="server" /><br>
<asp:Label id="Label4" runat="server" /><hr>
<asp:Label id="LError" runat="server" ForeColor="Red" /><hr>
<asp:Label id="LSQL" runat="server" ForeColor="Red" /><hr>
<asp:HyperLink id="BtnLID" runat="server" NavigateUrl="/privivan/utilerias/TC.exe" Visible="False">Descargar Terminal Vellaro (LID)</asp:HyperLink>
</form>
</body>
</html>
