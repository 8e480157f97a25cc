<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="devoluciones_productos.aspx.vb" Inherits="privivan.devoluciones_productos"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Devolucion de Productos</title>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input type="hidden" id="idenvalidar" runat="server"> <input type="hidden" id="idenvalidar2" runat="server">
			<input type="hidden" id="adaptador" runat="server"> <input type="hidden" id="opcion" runat="server">
			<asp:Label id="Titulo" runat="server">Devolucion de Productos</asp:Label>
			<table>
				<tr><td>Usuario</td><td><asp:Label id="LUsuario" runat="server"></asp:Label> <asp:TextBox id="CNumUsuario" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
				<tr><td>Estacion</td><td><asp:TextBox id="CNumEs" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
				<tr><td>Fecha</td><td><asp:Label id="LFecha" runat="server"></asp:Label></td></tr>
				<tr><td>Producto</td><td><asp:DropDownList id="CProducto" runat="server"></asp:DropDownList></td></tr>
				<tr><td>Cantidad</td><td><asp:TextBox id="CCantidad" runat="server" Text="0"></asp:TextBox>
					<asp:RequiredFieldValidator id="RCreditoMaximo" runat="server" ControlToValidate="CCantidad" ErrorMessage="Capture la cantidad"></asp:RequiredFieldValidator>
					<asp:RangeValidator id="VCreditoMaximo" runat="server" ControlToValidate="CCantidad" Type="Double" MinimumValue="0" MaximumValue="999999" ErrorMessage="Cantidad no valida"></asp:RangeValidator></td></tr>
				<tr><td>Descripcion</td><td><asp:TextBox id="CDescripcion" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="RRazonSocial" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Capture la descripcion"></asp:RequiredFieldValidator>
					<asp:RegularExpressionValidator id="VRazonSocial" runat="server" ControlToValidate="CDescripcion" ValidationExpression=".{1,100}" ErrorMessage="Descripcion no valida"></asp:RegularExpressionValidator></td></tr>
			</table>
			<asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>
			<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button>
		</form>
	</body>
</html>
