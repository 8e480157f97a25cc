<%-- About box of the configuration page: fade() closes the box that ?acercade=1 shows. --%>
<script language="javascript" type="text/javascript">function fade() { document.getElementById("acercaden").style.display = "none"; }</script>
