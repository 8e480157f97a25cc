<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="clean.aspx.vb" Inherits="privivan.clean"%><%@ Reference Page="~/comunes/sql.aspx"%>
<html>
	<head>
		<TITLE>Session Cleanup</TITLE>
		<SCRIPT>
			function CallClose()
			{
				window.close();
			}
		</SCRIPT>
	</head>
	<BODY Onload="CallClose();">
	</BODY>
</html>
