<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="autoservicio.aspx.vb" Inherits="privivan.autoservicio"%><%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head>
		<title>Autoservicio</title>
		<script type="text/javascript">
			// A pump chosen: its number and the prepayment it holds (the change to give back).
			function cambio(monto, posicion) {
				document.forma.CNumPosCarga.value = posicion;
				document.forma.CPrePago.value = monto;
			}
		</script>
	</head>
	<body>
		<form id="forma" method="post" runat="server">
			<input id="idenvalidar" type="hidden" runat="server"> <input id="idenvalidar2" type="hidden" runat="server">
			<input id="adaptador" type="hidden" runat="server"> <input id="opcion" type="hidden" runat="server">
			<input id="CNumEs" type="hidden" runat="server"> <input id="Bandera" type="hidden" runat="server">
			<input id="cerrar" name="cerrar" type="hidden" value="0">
			<asp:Label id="Titulo" runat="server">Autoservicio</asp:Label><br>
			Usuario: <asp:Label id="LUsuario" runat="server"></asp:Label><br>
			Estacion: <asp:Label id="CRazonSocialES" runat="server"></asp:Label><br>
			Despachador: <asp:Label id="LDespachador" runat="server"></asp:Label><br>
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<div style="display:none">
				<asp:TextBox id="CIdPrePago" runat="server"></asp:TextBox>
			</div>
			Posicion <asp:TextBox id="CNumPosCarga" runat="server"></asp:TextBox>
			Cambio <asp:TextBox id="CPrePago" runat="server"></asp:TextBox>
			<asp:DataGrid id="DatosPosCarga" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20">
				<Columns>
					<asp:BoundColumn DataField="NumPosCarga" HeaderText="Posicion"></asp:BoundColumn>
					<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
					<asp:BoundColumn DataField="Siglas" HeaderText="Empresa"></asp:BoundColumn>
					<asp:BoundColumn DataField="EstadoActual" HeaderText="Estado"></asp:BoundColumn>
					<asp:BoundColumn DataField="Monto" HeaderText="Monto"></asp:BoundColumn>
					<asp:BoundColumn DataField="PrePago" HeaderText="PrePago"></asp:BoundColumn>
					<asp:TemplateColumn HeaderText="Cantidad">
						<ItemTemplate>
							<asp:TextBox id="Cantidad" runat="server" Columns="6"></asp:TextBox>
							<asp:Button id="BtnPrepago" runat="server" CommandName="Edit" Text="Prepago"></asp:Button>
						</ItemTemplate>
					</asp:TemplateColumn>
					<asp:ButtonColumn ButtonType="PushButton" CommandName="Delete" Text="Cambio"></asp:ButtonColumn>
					<asp:ButtonColumn ButtonType="PushButton" CommandName="Cancel" Text="Ticket"></asp:ButtonColumn>
					<asp:ButtonColumn ButtonType="PushButton" CommandName="Update" Text="Factura"></asp:ButtonColumn>
				</Columns>
			</asp:DataGrid>
			<asp:Button id="BtnActualizar" runat="server" Text="Actualizar"></asp:Button>
			<asp:Button id="BtnCancela" runat="server" Text="Salir"></asp:Button>
		</form>
	</body>
</html>
