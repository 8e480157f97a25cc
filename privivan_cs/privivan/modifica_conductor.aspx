<%@ Page Language="vb" AutoEventWireup="true" CodeBehind="modifica_conductor.aspx.cs" Inherits="privivan.modifica_conductor" %>
<html>
<head><title>Conductor</title></head>
<body>
    <form id="forma" runat="server">
        <asp:Label ID="Label2" runat="server" /><br />
        Conductor: <asp:TextBox ID="IDConductor" runat="server" /><br />
        Nombre: <asp:TextBox ID="Nombre" runat="server" /><br />
        Tipo de licencia:
        <asp:DropDownList ID="ABTipo" runat="server">
            <asp:ListItem>A</asp:ListItem>
            <asp:ListItem>B</asp:ListItem>
            <asp:ListItem>C</asp:ListItem>
            <asp:ListItem>D</asp:ListItem>
            <asp:ListItem>E</asp:ListItem>
        </asp:DropDownList><br />
        Fecha de revisi&oacute;n: <asp:TextBox ID="FechaRevision" runat="server" /><br />
        Vigencia licencia: <asp:TextBox ID="FechaVigenciaABI" runat="server" /><br />
        Vigencia chofer: <asp:TextBox ID="FechaVigenciaChofer" runat="server" /><br />
        Vigencia permiso: <asp:TextBox ID="FechaVigenciaPermiso" runat="server" /><br />
        No. psicom&eacute;trico: <asp:TextBox ID="NoPsicometrico" runat="server" />
        Fecha: <asp:TextBox ID="FechaPsicometrico" runat="server" /><br />
        No. examen m&eacute;dico: <asp:TextBox ID="NoExamenMedico" runat="server" />
        Fecha: <asp:TextBox ID="FechaExamenMedico" runat="server" /><br />
        <asp:Button ID="BtnModificaConductor" runat="server" Text="Modificar" OnClick="BtnModificaConductor_Click" />
        <asp:Button ID="BtnCancelar" runat="server" Text="Cancelar" OnClick="BtnCancelar_Click" />
    </form>
</body>
</html>
