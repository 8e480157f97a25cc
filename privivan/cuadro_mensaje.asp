<%-- Message box of the configuration page: the page shows its messages through /privivan/comunes/mensajes.asp, so nothing is needed here. --%>
