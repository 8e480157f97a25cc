<%-- Identity fields of the configuration page: the page declares its own hidden fields, so nothing is needed here. --%>
