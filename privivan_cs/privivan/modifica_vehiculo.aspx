<%@ Page Language="vb" AutoEventWireup="true" CodeBehind="modifica_vehiculo.aspx.cs" Inherits="privivan.modifica_vehiculo" %>
<html>
<head><title>Modifica Veh&iacute;culo</title></head>
<body>
    <form id="forma" runat="server">
        <input type="button" id="BtnCancelar" runat="server" value="Cancelar" />
    </form>
</body>
</html>
