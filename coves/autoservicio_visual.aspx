<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="autoservicio_visual.aspx.vb" Inherits="coves.autoservicio_visual"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %><%@ Register TagPrefix="cv" Namespace="ASP" Assembly="coves" %>
<html>
	<head>
		<title>Autoservicio</title>
		<script type="text/javascript">
			// Enter in the pump number moves on to the amount.
			function changeFocus(id) {
				if (window.event && window.event.keyCode == 13) { document.getElementById(id).focus(); window.event.returnValue = false; }
			}
			// Remembers which field holds the focus.
			function cambiaFocus(id) {
				document.getElementById('CEstado').value = id;
			}
		</script>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<input id="Bandera" type="hidden" value="152" runat="server">
			<input id="CEstado" type="hidden" runat="server">
			<input id="CEstaciones" type="hidden" runat="server">
			<div style="display:none">
				<asp:TextBox id="CNumEs" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumDespachador" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumUsuario" runat="server"></asp:TextBox>
				<asp:TextBox id="CTipoMensaje" runat="server"></asp:TextBox>
				<asp:TextBox id="CIDPrepago" runat="server"></asp:TextBox>
			</div>
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<table>
				<tr>
					<td><cv:comunes_control_autoservicio_ascx id="P1" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P2" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P3" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P4" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P5" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P6" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P7" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P8" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P9" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P10" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
				</tr><tr>
					<td><cv:comunes_control_autoservicio_ascx id="P11" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P12" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P13" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P14" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P15" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P16" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P17" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P18" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P19" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
					<td><cv:comunes_control_autoservicio_ascx id="P20" runat="server" Visible="False"></cv:comunes_control_autoservicio_ascx></td>
				</tr>
			</table>
			<table>
				<tr><td>Posicion</td><td><asp:TextBox id="CNumPosCarga" runat="server"></asp:TextBox></td>
					<td><asp:Button id="BtnActualizar" runat="server" Text="Actualizar"></asp:Button></td></tr>
				<tr><td colspan="3"><asp:Label id="LDisplayR1" runat="server"></asp:Label><br><asp:Label id="LDisplayR2" runat="server"></asp:Label></td></tr>
				<tr><td><asp:Label id="LEmpresa" runat="server" Visible="False">Empresa</asp:Label></td><td colspan="2"><asp:Label id="LRazonSocial" runat="server" Visible="False"></asp:Label></td></tr>
				<tr><td><asp:Label id="LCondVehi" runat="server" Visible="False"></asp:Label></td><td colspan="2"><asp:Label id="LCondVehiDato" runat="server" Visible="False"></asp:Label></td></tr>
				<tr><td><asp:Label id="LMontoAut" runat="server" Visible="False">Monto Autorizado</asp:Label></td><td colspan="2"><asp:Label id="LMontoAutDatoS" runat="server" Visible="False"></asp:Label></td></tr>
				<tr><td>Prepago</td><td colspan="2"><asp:TextBox id="CMontoPrepago" runat="server"></asp:TextBox></td></tr>
			</table>
			<asp:ImageButton id="BtnPrepago" runat="server" AlternateText="Prepago" ImageUrl="/coves/design/imgautoservicio/prepago.gif"></asp:ImageButton>
			<asp:ImageButton id="BtnCambio" runat="server" AlternateText="Cambio" ImageUrl="/coves/design/imgautoservicio/cambio.gif"></asp:ImageButton>
			<asp:ImageButton id="BtnTicket" runat="server" AlternateText="Ticket" ImageUrl="/coves/design/imgautoservicio/ticket.gif"></asp:ImageButton>
			<asp:ImageButton id="BtnFactura" runat="server" AlternateText="Factura" ImageUrl="/coves/design/imgautoservicio/factura.gif"></asp:ImageButton>
			<asp:ImageButton id="BtnReautorizar" runat="server" AlternateText="Reautorizar" ImageUrl="/coves/design/imgautoservicio/reautorizar.gif"></asp:ImageButton>
		</form>
	</body>
</html>
