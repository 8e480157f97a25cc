<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="subir_vellaro1.aspx.vb" Inherits="comunes_subir_vellaro1" %>
<html>
	<head>
		<title>subir_vellaro1</title>
	</head>
	<body>
		<form id="form1" runat="server">
			<input type="hidden" id="idenvalidar" name="idenvalidar" runat="server">
			<input type="hidden" id="idenvalidar2" name="idenvalidar2" runat="server">
			<input type="hidden" id="adaptador" name="adaptador" runat="server">
			<input type="hidden" id="opcion" name="opcion" runat="server">
		</form>
	</body>
</html>
