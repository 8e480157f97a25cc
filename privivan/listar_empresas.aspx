<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="listar_empresas.aspx.vb" Inherits="privivan.listar_empresas"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Empresas</title>
		<script>
			function submitbuscar(boton)
			{
				if (window.event && window.event.keyCode == 13) { window.event.returnValue = false; document.getElementById(boton).click(); }
			}
		</script>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<cc1:MsgBox id="MensajeBaja" runat="server"></cc1:MsgBox>
			<cc1:MsgBox id="MensajeSusp" runat="server"></cc1:MsgBox>
			<input type="hidden" id="idenvalidar" runat="server"> <input type="hidden" id="idenvalidar2" runat="server">
			<input type="hidden" id="adaptador" runat="server"> <input type="hidden" id="opcion" runat="server">
			<input type="hidden" id="Avance" runat="server">
			<asp:TextBox id="CNumEmpresa" runat="server" style="display:none"></asp:TextBox>
			<asp:TextBox id="CRazonSocial" runat="server" style="display:none"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" style="display:none"></asp:TextBox>
			<asp:Label id="Titulo" runat="server"></asp:Label>
			Usuario: <asp:Label id="LUsuario" runat="server"></asp:Label>
			<br>Buscar <asp:TextBox id="CBusqueda" runat="server"></asp:TextBox>
			<asp:CheckBox id="Esporadicos" runat="server" Text="Esporadicos"></asp:CheckBox>
			<asp:Button id="BtnBuscar" runat="server" Text="Buscar"></asp:Button>
			<asp:Button id="BtnAlta" runat="server" Text="Alta"></asp:Button>
			<asp:DataGrid id="DatosEmpresa" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="10">
				<Columns>
					<asp:BoundColumn DataField="NumEmpresa" HeaderText="Num"></asp:BoundColumn>
					<asp:BoundColumn DataField="EstadoOper" HeaderText="Edo"></asp:BoundColumn>
					<asp:BoundColumn DataField="Siglas" HeaderText="Siglas"></asp:BoundColumn>
					<asp:BoundColumn DataField="RazonSocial" HeaderText="Razon Social"></asp:BoundColumn>
					<asp:BoundColumn DataField="RFC" HeaderText="RFC"></asp:BoundColumn>
					<asp:BoundColumn DataField="TipoEmpresa" HeaderText="Tipo"></asp:BoundColumn>
					<asp:BoundColumn DataField="Saldo" HeaderText="Saldo" DataFormatString="{0:c}"></asp:BoundColumn>
					<asp:ButtonColumn CommandName="Delete" Text="Reporte"></asp:ButtonColumn>
					<asp:EditCommandColumn EditText="Seleccionar"></asp:EditCommandColumn>
					<asp:BoundColumn DataField="NumVehiculos" HeaderText="Vehiculos"></asp:BoundColumn>
					<asp:BoundColumn DataField="NumConductores" HeaderText="Conductores"></asp:BoundColumn>
					<asp:BoundColumn DataField="FechaUltCargo" HeaderText="Ult. Cargo"></asp:BoundColumn>
					<asp:BoundColumn DataField="FechaUltAbono" HeaderText="Ult. Abono"></asp:BoundColumn>
				</Columns>
			</asp:DataGrid>
		</form>
	</body>
</html>
