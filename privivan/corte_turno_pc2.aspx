<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="corte_turno_pc2.aspx.vb" Inherits="privivan.corte_turno_pc2"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Corte de Turno</title>
	</head>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input type="hidden" id="idenvalidar" runat="server"> <input type="hidden" id="idenvalidar2" runat="server">
			<input type="hidden" id="adaptador" runat="server"> <input type="hidden" id="opcion" runat="server">
			<asp:Label id="Titulo" runat="server">Corte de Turno</asp:Label>
			<asp:TextBox id="DetallesPosCarga" runat="server" style="display:none"></asp:TextBox>
			<asp:TextBox id="DetallesDesp" runat="server" style="display:none"></asp:TextBox>
			<asp:TextBox id="Detalles" runat="server" style="display:none"></asp:TextBox>
			<table>
				<tr><td>Usuario</td><td><asp:Label id="LUsuario" runat="server"></asp:Label> <asp:TextBox id="CNumUsuario" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
				<tr><td>Fecha Inicial</td><td><asp:TextBox id="CFechaInicial" runat="server" ReadOnly="True"></asp:TextBox></td></tr>
			</table>
			<asp:DataGrid id="DatosPosCargas" runat="server" AutoGenerateColumns="False">
				<Columns>
					<asp:BoundColumn DataField="PC" HeaderText="PC"></asp:BoundColumn>
					<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
					<asp:BoundColumn DataField="Volumen" HeaderText="Volumen"></asp:BoundColumn>
					<asp:TemplateColumn></asp:TemplateColumn>
					<asp:BoundColumn DataField="Monto" HeaderText="Monto"></asp:BoundColumn>
					<asp:BoundColumn DataField="FechaMenor" HeaderText="Desde" DataFormatString="{0:dd/MM/yyyy HH:mm:ss}"></asp:BoundColumn>
				</Columns>
			</asp:DataGrid>
			<table>
				<tr><td>Volumen Total</td><td><asp:TextBox id="CVolumenTotal" runat="server" Text="0" ReadOnly="True"></asp:TextBox></td></tr>
				<tr><td>Monto Total</td><td><asp:TextBox id="CMontoTotal" runat="server" Text="0" ReadOnly="True"></asp:TextBox>
					<asp:RangeValidator id="RangeValidator1" runat="server" ControlToValidate="CMontoTotal" Type="Double" MinimumValue="0" MaximumValue="999999999" ErrorMessage="Monto no valido"></asp:RangeValidator></td></tr>
				<tr><td>Descripcion</td><td><asp:TextBox id="CDescripcion" runat="server"></asp:TextBox>
					<asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Capture la descripcion"></asp:RequiredFieldValidator>
					<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ValidationExpression=".{1,100}" ErrorMessage="Descripcion no valida"></asp:RegularExpressionValidator></td></tr>
			</table>
			<asp:Button id="BtnAplicarCorte" runat="server" Text="Aplicar Corte"></asp:Button>
			<asp:Button id="BtnEspere" runat="server" Text="Espere..." style="display:none" Enabled="False"></asp:Button>
			<asp:Button id="BtnReporteInicial" runat="server" Text="Reporte Inicial" CausesValidation="False"></asp:Button>
			<asp:Button id="BtnIniciarTurno" runat="server" Text="Iniciar Turno" Visible="False" CausesValidation="False"></asp:Button>
			<asp:Button id="BtnCancela" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button>
		</form>
	</body>
</html>
