<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="factura_pv.aspx.vb" Inherits="privivan.factura_pv"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<html>
	<head>
		<title>Factura PV</title>
		<LINK href="/privivan/css/Estilo1.css" rel="stylesheet"></LINK>
		<script>
		// Enter in the search box runs the search button.
		function submitbuscar(boton)
		{
			var e = window.event;
			if (e && e.keyCode == 13) { e.preventDefault(); document.getElementById(boton).click(); }
		}
		// The product field is not typed into: the focus goes back to the search box.
		function cambiaFocus(control)
		{
			document.getElementById('CBuscarProducto').focus();
		}
		</script>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<input id="idenvalidar" type="hidden" runat="server"> <input id="idenvalidar2" type="hidden" runat="server">
			<input id="adaptador" type="hidden" runat="server"> <input id="opcion" type="hidden" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<div style="display:none">
				<asp:TextBox id="CNumEmpresa" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumFactura" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumSerie" runat="server"></asp:TextBox>
				<asp:TextBox id="CDescripcionSerie" runat="server"></asp:TextBox>
				<asp:TextBox id="CIVA" runat="server"></asp:TextBox>
				<asp:TextBox id="CTotal" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumEs" runat="server"></asp:TextBox>
				<asp:TextBox id="CTipoProducto" runat="server"></asp:TextBox>
				<asp:TextBox id="CProductos" runat="server"></asp:TextBox>
				<asp:TextBox id="CCombustibles" runat="server"></asp:TextBox>
				<asp:TextBox id="CVales" runat="server"></asp:TextBox>
				<asp:TextBox id="CServicios" runat="server"></asp:TextBox>
				<asp:TextBox id="CIEPS" runat="server"></asp:TextBox>
				<asp:TextBox id="CTotalIEPS" runat="server"></asp:TextBox>
				<asp:TextBox id="CTotalIVA" runat="server"></asp:TextBox>
				<asp:TextBox id="CCantidad" runat="server"></asp:TextBox>
				<asp:TextBox id="CDescripcion" runat="server"></asp:TextBox>
				<asp:TextBox id="CPrecio" runat="server"></asp:TextBox>
				<asp:TextBox id="CImporte" runat="server"></asp:TextBox>
				<asp:TextBox id="CTipo" runat="server"></asp:TextBox>
				<asp:TextBox id="CDisponiblesANT" runat="server"></asp:TextBox>
				<asp:TextBox id="CCodigo" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumMov" runat="server"></asp:TextBox>
				<asp:TextBox id="CProducto" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumUsuario" runat="server"></asp:TextBox>
				<asp:TextBox id="CFechaCaducidad" runat="server"></asp:TextBox>
				<asp:TextBox id="CTicketsAgregados" runat="server" Text="0"></asp:TextBox>
			</div>
			<table class="TablaAncha">
				<tr>
					<td><asp:Label id="Titulo" runat="server">Factura PV</asp:Label></td>
					<td>Factura: <asp:Label id="LNumFactura" runat="server"></asp:Label></td>
					<td>Fecha: <asp:Label id="LFechaEmision" runat="server"></asp:Label></td>
					<td align="right">Usuario: <asp:Label id="LUsuario" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="2"><asp:Label id="LRazonSocial" runat="server"></asp:Label> (<asp:Label id="LSiglas" runat="server"></asp:Label>)</td>
					<td colSpan="2">RFC: <asp:Label id="LRFC" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="4"><asp:Label id="LDireccion" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="2"><asp:Label id="LCodigoDeBarras" runat="server">[Cantidad*]Codigo o Ticket:</asp:Label>
						<asp:TextBox id="CBuscarProducto" runat="server"></asp:TextBox>
						<asp:Button id="BtnBuscar" runat="server" Text="Buscar"></asp:Button>
						<asp:Label id="LProducto" runat="server"></asp:Label></td>
					<td>Pago: <asp:DropDownList id="CTipoPago" runat="server"></asp:DropDownList></td>
					<td><asp:CheckBox id="ChkImprimirFactura" runat="server" Text="Imprimir Factura"></asp:CheckBox></td>
				</tr>
				<tr>
					<td colSpan="4">
						<asp:Label id="LNingun" runat="server">Ningun articulo en la factura</asp:Label>
						<asp:DataGrid id="DatosFactura" runat="server" AutoGenerateColumns="False" ShowFooter="True">
							<Columns>
								<asp:BoundColumn DataField="Codigo" HeaderText="Codigo"></asp:BoundColumn>
								<asp:BoundColumn DataField="Cantidad" HeaderText="Cantidad"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Precio" HeaderText="Precio"></asp:BoundColumn>
								<asp:BoundColumn DataField="Importe" HeaderText="Importe"></asp:BoundColumn>
								<asp:ButtonColumn Text="Quitar" ButtonType="PushButton" CommandName="Delete"></asp:ButtonColumn>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumMov" HeaderText="NumMov" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="Tipo" HeaderText="Tipo" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="IEPS" HeaderText="IEPS" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIEPS" HeaderText="TotalIEPS" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIVA" HeaderText="TotalIVA" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="ID" HeaderText="ID" Visible="False"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
						<asp:DataGrid id="DatosFacturaAUX" runat="server" AutoGenerateColumns="False" Visible="False">
							<Columns>
								<asp:BoundColumn DataField="Codigo" HeaderText="Codigo"></asp:BoundColumn>
								<asp:BoundColumn DataField="Cantidad" HeaderText="Cantidad"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Precio" HeaderText="Precio"></asp:BoundColumn>
								<asp:BoundColumn DataField="Importe" HeaderText="Importe"></asp:BoundColumn>
								<asp:ButtonColumn Text="Quitar" ButtonType="PushButton" CommandName="Delete"></asp:ButtonColumn>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumMov" HeaderText="NumMov" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="Tipo" HeaderText="Tipo" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="IEPS" HeaderText="IEPS" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIEPS" HeaderText="TotalIEPS" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIVA" HeaderText="TotalIVA" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="ID" HeaderText="ID" Visible="False"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
				<tr>
					<td colSpan="4" align="center">
						<asp:Button id="BtnRealizarFactura" runat="server" Text="Realizar Factura"></asp:Button>
						<asp:Button id="BtnCambiarSerie" runat="server" Text="Cambiar Serie"></asp:Button>
						<asp:Button id="BtnListarProductos" runat="server" Text="Lista de Productos"></asp:Button>
					</td>
				</tr>
			</table>
		</form>
	</body>
</html>
