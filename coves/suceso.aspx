<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="suceso.aspx.vb" Inherits="coves.suceso"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<html>
	<head>
		<title>Sucesos</title>
		<LINK href="/coves/css/Estilo1.css" rel="stylesheet"></LINK>
	</head>
	<body>
		<form id="Form1" method="post" runat="server">
			<table class="TablaSecAzul">
				<tr bgColor="#000099">
					<td>Suceso&nbsp;&nbsp;
						<asp:Label id="LSucesoID" runat="server" Visible="False"></asp:Label>&nbsp;
						<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox></td>
				</tr>
				<tr>
					<td>
						<table class="TablaAncha">
							<tr>
								<td>Fecha</td>
								<td><asp:Label id="LFecha" runat="server" Font-Bold="True"></asp:Label></td>
								<td>Origen</td>
								<td><asp:Label id="LOrigen" runat="server" Font-Bold="True"></asp:Label></td>
								<td align="middle" rowSpan="2"><asp:imagebutton id="BtnArriba" runat="server" ImageUrl="/coves/design/BtnArriba.jpg"></asp:imagebutton></td>
							</tr>
							<tr>
								<td>Hora</td>
								<td><asp:Label id="LHora" runat="server" Font-Bold="True"></asp:Label></td>
								<td>Categoria</td>
								<td><asp:Label id="LCategoria" runat="server" Font-Bold="True"></asp:Label></td>
							</tr>
							<tr>
								<td>Tipo</td>
								<td><asp:Label id="LTipo" runat="server" Font-Bold="True"></asp:Label></td>
								<td>ID. Suceso</td>
								<td><asp:Label id="LIDSuceso" runat="server" Font-Bold="True"></asp:Label></td>
								<td align="middle" rowSpan="2"><asp:imagebutton id="BtnAbajo" runat="server" ImageUrl="/coves/design/BtnAbajo.jpg"></asp:imagebutton></td>
							</tr>
							<tr>
								<td>Usuario</td>
								<td><asp:Label id="LUsuario" runat="server" Font-Bold="True"></asp:Label></td>
								<td>Equipo</td>
								<td><asp:Label id="LEquipo" runat="server" Font-Bold="True"></asp:Label></td>
							</tr>
							<tr>
								<td colspan="5"></td>
							</tr>
							<tr>
								<td colspan="5">Descripcion</td>
							</tr>
							<tr>
								<td colspan="4">
									<asp:TextBox id="CMensaje" runat="server" Rows="10" TextMode="MultiLine" Columns="50"></asp:TextBox></td>
								<td align="middle">
									<asp:Image id="Imagen" runat="server" ImageUrl="/coves/design/Error.gif" Width="51px" Height="52px"></asp:Image></td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</html>
