<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="selecciona_impresora.aspx.vb" Inherits="privivan.selecciona_impresora"%>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<html>
	<head>
		<title>Seleccionar Serie</title>
		<LINK href="/privivan/css/Estilo1.css" rel="stylesheet"></LINK>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<input id="idenvalidar" type="hidden" runat="server"> <input id="idenvalidar2" type="hidden" runat="server">
			<input id="adaptador" type="hidden" runat="server"> <input id="opcion" type="hidden" runat="server">
			<table class="TablaAncha">
				<tr>
					<td><asp:Label id="Titulo" runat="server">Seleccionar Serie de Facturas</asp:Label></td>
					<td align="right"><asp:Label id="LUsuario" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="2"><asp:Label id="CRazonSocialES" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="2">
						<asp:DataGrid id="DatosSeries" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="10">
							<Columns>
								<asp:BoundColumn DataField="NumSerie" HeaderText="Serie"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumFacturaSerie" HeaderText="Siguiente Factura"></asp:BoundColumn>
								<asp:BoundColumn DataField="FormatoFactura" HeaderText="Formato"></asp:BoundColumn>
								<asp:EditCommandColumn EditText="Elegir" ButtonType="PushButton"></asp:EditCommandColumn>
								<asp:BoundColumn DataField="NumArtFact" HeaderText="Articulos"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumeroRenglones" HeaderText="Renglones"></asp:BoundColumn>
								<asp:BoundColumn DataField="Tamaño" HeaderText="Tamaño"></asp:BoundColumn>
								<asp:BoundColumn DataField="SerieElectronica" HeaderText="Electronica"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
				<tr>
					<td colSpan="2" align="center"><asp:Button id="BtnCerrar" runat="server" Text="Cerrar"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</html>
