<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="listar_modo_operacion.aspx.vb" Inherits="coves.listar_modo_operacion"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Modo de Operacion</title>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<asp:Label id="Titulo" runat="server">Modo de Operacion de las Posiciones de Carga</asp:Label><br>
			Usuario: <asp:Label id="LUsuario" runat="server"></asp:Label><br>
			Estacion: <asp:Label id="LRazonSocialES" runat="server"></asp:Label><br>
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:DataGrid id="DatosPosCarga" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20">
				<Columns>
					<asp:BoundColumn DataField="NumPosCarga" HeaderText="Posicion"></asp:BoundColumn>
					<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
					<asp:BoundColumn DataField="ModoRealDesc" HeaderText="Modo Real"></asp:BoundColumn>
					<asp:BoundColumn DataField="ModoOperacion" Visible="False"></asp:BoundColumn>
					<asp:BoundColumn DataField="ModoDeseado" HeaderText="Modo Deseado"></asp:BoundColumn>
					<asp:TemplateColumn HeaderText="Cambiar a">
						<ItemTemplate>
							<asp:DropDownList id="CModoOperPc" runat="server"></asp:DropDownList>
						</ItemTemplate>
					</asp:TemplateColumn>
				</Columns>
			</asp:DataGrid>
			<asp:DataGrid id="DatosAUX" runat="server" Visible="False"></asp:DataGrid>
			<asp:Button id="BtnActualizar" runat="server" Text="Actualizar"></asp:Button>
			<asp:Button id="BtnDetenerEstacion" runat="server" Text="Detener Estacion"></asp:Button>
			<asp:Button id="BtnReactivarEstacion" runat="server" Text="Reactivar Estacion"></asp:Button>
		</form>
	</body>
</html>
