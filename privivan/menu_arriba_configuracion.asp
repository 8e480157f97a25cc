<%-- Top menu of the configuration page: draws the menu loadMenus() builds once the page has loaded. --%>
<script language="javascript" type="text/javascript">window.onload = loadMenus;</script>
