<%@  Language="vb" Debug="true" AutoEventWireup="false" CodeBehind="redirigir_a_centro.aspx.vb" Inherits="privivan.redirigir_a_centro" %>
<html>
	<head>
	</head>
	<body>
		<form id="Form1" method="post">
			<input id="ad" type="hidden" value="<%=Session("ad")%>" name="ad"> <input id="al" type="hidden" value="<%=Session("al")%>" name="al">
			<input id="na" type="hidden" value="<%=Session("na")%>" name="na"><input id="Bandera" type="hidden" value="1" name="Bandera">
			<input id="re" type="hidden" value="<%=Session("re")%>" name="re"><input id="ur" type="hidden" value="<%=Session("ur")%>" name="ur">
		</form>
	</body>
</html>
