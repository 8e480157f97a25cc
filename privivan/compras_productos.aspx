<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="compras_productos.aspx.vb" Inherits="privivan.compras_productos"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Compras de Productos</title>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input type="hidden" id="idenvalidar" runat="server"> <input type="hidden" id="idenvalidar2" runat="server">
			<input type="hidden" id="adaptador" runat="server"> <input type="hidden" id="opcion" runat="server">
			<asp:Label id="Titulo" runat="server">Compras de Productos</asp:Label>
			<table>
				<tr><td>Usuario</td><td><asp:Label id="LUsuario" runat="server"></asp:Label> <asp:TextBox id="CNumUsuario" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
				<tr><td>Estacion</td><td><asp:TextBox id="CNumEs" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
			</table>
			<asp:DataGrid id="DatosProductos" runat="server" AutoGenerateColumns="False">
				<Columns>
					<asp:BoundColumn DataField="Producto" HeaderText="Producto"></asp:BoundColumn>
					<asp:BoundColumn DataField="Codigo" HeaderText="Codigo"></asp:BoundColumn>
					<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
					<asp:TemplateColumn HeaderText="Cantidad">
						<ItemTemplate><asp:TextBox id="CCantidad" runat="server" Text="0"></asp:TextBox></ItemTemplate>
					</asp:TemplateColumn>
				</Columns>
			</asp:DataGrid>
			Descripcion <asp:TextBox id="CDescripcion" runat="server"></asp:TextBox>
			<asp:RequiredFieldValidator id="RRazonSocial" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Capture la descripcion"></asp:RequiredFieldValidator>
			<asp:RegularExpressionValidator id="VRazonSocial" runat="server" ControlToValidate="CDescripcion" ValidationExpression=".{1,100}" ErrorMessage="Descripcion no valida"></asp:RegularExpressionValidator>
			<asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>
			<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button>
		</form>
	</body>
</html>
