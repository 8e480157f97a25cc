<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="reporte_gasolinera.aspx.vb" Inherits="privivan.reporte_gasolinera" %>
<%@ Register TagPrefix="CR" Namespace="CrystalDecisions.Web" Assembly="CrystalDecisions" %>
<html>
<head><title>Reporte de la Gasolinera</title></head>
<body>
    <form id="forma" method="post" runat="server">
        <CR:CrystalReportViewer ID="CrystalReportViewer1" runat="server" ReportSourceID="CrystalReportSource1" />
        <CR:CrystalReportSource ID="CrystalReportSource1" runat="server" />
    </form>
</body>
</html>
