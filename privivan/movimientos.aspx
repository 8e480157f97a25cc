<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="movimientos.aspx.vb" Inherits="privivan.movimientos_visual" %>
<html>
<head>
	<title>Movimientos</title>
	<script type="text/javascript">
		function mostrar(t) { t.style.display = ''; }
		function quitar(t) { t.style.display = 'none'; }
	</script>
</head>
<body>
	<form id="Raton" method="post" runat="server">
		<input type="hidden" id="idenvalidar" runat="server" />
		<input type="hidden" id="idenvalidar2" runat="server" />
		<input type="hidden" id="adaptador" runat="server" />
		<input type="hidden" id="opcion" runat="server" />
		<asp:Label id="Titulo" runat="server">Movimientos</asp:Label>
		<asp:TextBox id="CNumEs" runat="server" Visible="False" />
		<asp:TextBox id="CNumMov" runat="server" Visible="False" />
		<asp:Label id="LUsuario" runat="server" />
		<asp:Panel id="PanelBusqueda" runat="server">
			<asp:LinkButton id="btnCincoMinutos" runat="server">Ultimos Minutos</asp:LinkButton>
			<asp:LinkButton id="BtnBusquedaAvanzada" runat="server">Busqueda Avanzada</asp:LinkButton>
			<asp:DataGrid id="DatosTickets" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5">
				<PagerStyle Mode="NumericPages" />
				<Columns>
					<asp:TemplateColumn><ItemTemplate><asp:Label id="lblImg" runat="server" /></ItemTemplate></asp:TemplateColumn>
					<asp:BoundColumn DataField="SecDespacho" Visible="False" />
					<asp:BoundColumn DataField="NumMov" HeaderText="Folio" />
					<asp:BoundColumn DataField="Saldo" Visible="False" />
					<asp:BoundColumn DataField="Monto" HeaderText="Monto" />
					<asp:BoundColumn DataField="Fecha" HeaderText="Fecha" />
					<asp:BoundColumn DataField="Volumen" HeaderText="Volumen" />
					<asp:BoundColumn DataField="TipoMov" Visible="False" />
					<asp:BoundColumn DataField="NumMovFact" Visible="False" />
					<asp:BoundColumn DataField="NumVehiculo" Visible="False" />
					<asp:BoundColumn DataField="NumConductor" Visible="False" />
					<asp:BoundColumn DataField="TurnoDesp" Visible="False" />
					<asp:BoundColumn DataField="NumCentro" Visible="False" />
					<asp:BoundColumn DataField="TipoProducto" Visible="False" />
					<asp:BoundColumn DataField="TipoVenta" Visible="False" />
				</Columns>
			</asp:DataGrid>
			<asp:Label id="lblTablas" runat="server" />
		</asp:Panel>
		<asp:Panel id="PanelBusquedaAvanzada" runat="server" Visible="False">
			Desde <input type="text" id="CFechaInicial" runat="server" />
			<asp:TextBox id="CHoraInicial" runat="server" MaxLength="4" />
			<asp:RegularExpressionValidator id="REHoraInicial" runat="server" ControlToValidate="CHoraInicial" ValidationExpression="\d{4}" ErrorMessage="hhmm" />
			Hasta <input type="text" id="CFechaFinal" runat="server" />
			<asp:TextBox id="CHoraFinal" runat="server" MaxLength="4" />
			<asp:RegularExpressionValidator id="REHoraFinal" runat="server" ControlToValidate="CHoraFinal" ValidationExpression="\d{4}" ErrorMessage="hhmm" />
			Siglas <asp:TextBox id="CSiglas" runat="server" />
			Tipo <asp:DropDownList id="DropTipoMov" runat="server">
				<asp:ListItem Value="0">Todos</asp:ListItem>
				<asp:ListItem Value="0,1">Abonos y Cargos</asp:ListItem>
				<asp:ListItem Value="2">Ventas de Contado</asp:ListItem>
				<asp:ListItem Value="3">Ventas a Credito</asp:ListItem>
				<asp:ListItem Value="5">Cortes de Turno</asp:ListItem>
				<asp:ListItem Value="7,8,9,10">Pagos de Facturas</asp:ListItem>
				<asp:ListItem Value="11,12">Pagos a la Cuenta</asp:ListItem>
			</asp:DropDownList>
			Posicion <asp:DropDownList id="CNumPosCarga" runat="server" DataTextField="Descripcion" DataValueField="NumPosCarga" />
			Despachador <asp:DropDownList id="CNumDespachador" runat="server" DataTextField="SobreNombre" DataValueField="NumDesp" />
			Usuario <asp:DropDownList id="CNumUsuario" runat="server" DataTextField="SobreNombre" DataValueField="NumUsuario" />
			Movimientos <asp:DropDownList id="CNumPaginas" runat="server">
				<asp:ListItem>10</asp:ListItem>
				<asp:ListItem>25</asp:ListItem>
				<asp:ListItem>50</asp:ListItem>
				<asp:ListItem>100</asp:ListItem>
				<asp:ListItem>500</asp:ListItem>
			</asp:DropDownList>
			<asp:Button id="btnAceptar" runat="server" Text="Aceptar" />
			<asp:Button id="btnCancelar" runat="server" Text="Cancelar" CausesValidation="False" />
		</asp:Panel>
	</form>
</body>
</html>
