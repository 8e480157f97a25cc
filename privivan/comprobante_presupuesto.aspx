<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="comprobante_presupuesto.aspx.vb" Inherits="privivan.comprobante_presupuesto"%><%@ Reference Page="~/comunes/sql.aspx"%>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<html>
	<head>
		<LINK href="/privivan/css/Estilo1.css" rel="stylesheet"></LINK>
		<script>
		function imprimir()
		{
			window.print();
			location = '<%=Session("URL")%>'
		}
		</script>
	</head>
	<body onload="imprimir();">
		<form id="Form1" method="post" runat="server">
			<table class="TablaAncha">
				<tr>
					<td colSpan="5">
						<table class="TablaAngosta">
							<tr>
								<td align="middle" rowSpan="4"><img src="/privivan/design/selvoto2010.gif" width="130"><br>
									</td>
								<td colSpan="2"><asp:Label id="LRazonSocialES" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2"><asp:Label id="LDireccionES" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td><asp:Label id="LCiudadES" runat="server"></asp:Label></td>
								<td><asp:Label id="LTelefonoES" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td><asp:Label id="LRFCES" runat="server"></asp:Label></td>
								<td><asp:Label id="LFaxES" runat="server"></asp:Label></td>
							</tr>
						</table>
					</td>
					<td><asp:Label id="LTipoMov" runat="server" Font-Bold="True"></asp:Label></td>
					<td align="right" colSpan="2">Fecha:
						<asp:Label id="LFecha" runat="server" Font-Bold="True"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="3"></td>
					<td align="right" colSpan="2">Usuario:
						<asp:Label id="LUsuario" runat="server" Font-Bold="True"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="5">
						<table class="TablaAngosta">
							<tr>
								<td colSpan="2"><asp:label id="LRazonSocial" runat="server"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="2"><asp:label id="LDireccion" runat="server"></asp:label></td>
							</tr>
							<tr>
								<td><asp:label id="LCiudad" runat="server"></asp:label></td>
								<td><asp:label id="LTelefono" runat="server"></asp:label></td>
							</tr>
							<tr>
								<td><asp:label id="LRFC" runat="server"></asp:label></td>
								<td><asp:label id="LFax" runat="server"></asp:label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td colSpan="5">
						<table class="TablaAncha">
							<tr>
								<td>
									<table class="TablaAngosta">
										<tr>
											<td align="right"><STRONG>
													<asp:label id="LDatos" runat="server"></asp:label></STRONG></td>
										</tr>
										<tr>
											<td colSpan="2"><asp:label id="LNombre" runat="server"></asp:label></td>
										</tr>
									</table>
								</td>
								<td align="right">
									<table class="TablaAngosta">
										<tr>
											<td align="right"><asp:Label id="LPlacas" runat="server" Font-Bold="True"></asp:Label></td>
										</tr>
									</table>
								</td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:label id="LFolio" runat="server"></asp:label></td>
					<td align="middle"><asp:label id="LDescripcion" runat="server"></asp:label></td>
					<td align="middle"><asp:label id="LPresupuestoAnt" runat="server"></asp:label></td>
					<td align="middle"></td>
					<td align="middle"><asp:Label id="LPresupuesto" runat="server" Font-Bold="True" Font-Size="Medium"></asp:Label></td>
				</tr>
				<tr>
					<td colSpan="5"></td>
				</tr>
				<tr>
					<td colSpan="5"></td>
				</tr>
				<tr>
					<td colSpan="5"></td>
				</tr>
			</table>
		</form>
	</body>
</html>
