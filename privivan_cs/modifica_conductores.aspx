<%@ Page Language="vb" AutoEventWireup="true" CodeBehind="modifica_conductores.aspx.cs" Inherits="conductores_modifica_conductores" %>
<html>
<head><title>Modifica Conductor</title></head>
<body>
    <form id="forma" runat="server" onload="forma_Load">
        Conductor: <asp:TextBox ID="id_conductor" runat="server" /><br />
        Nombre: <asp:TextBox ID="nombre" runat="server" /><br />
        Observaciones: <asp:TextBox ID="observaciones" runat="server" /><br />
        <asp:CheckBox ID="CheckActivo" runat="server" Text="Activo" /><br />
        <asp:Button ID="btnActualizar" runat="server" Text="Actualizar" OnClick="btnActualizar_Click" />
        <asp:Button ID="btnCancelar" runat="server" Text="Cancelar" OnClick="btnCancelar_Click" />
    </form>
</body>
</html>
