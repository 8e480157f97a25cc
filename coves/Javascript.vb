Imports System.Web.UI

' Client script helpers shared by both applications.
Public Class Javascript
    ' Puts the focus on a control once the page has loaded.
    Public Shared Sub SetFocusControl(ByVal controlId As String, ByVal pagina As Page)
        pagina.ClientScript.RegisterStartupScript(GetType(Javascript), "foco", _
            "var c = document.getElementById('" & controlId & "'); if (c) c.focus();", True)
    End Sub
End Class
