' Stand-in for the third-party MsgBox web control: a message (alert) or a confirmation (confirm)
' shown by client script. A "yes" on a confirmation posts back to this control with the key it was
' shown with, and the control raises YesChoosed with that key.
Imports System.Web
Imports System.Web.UI

Namespace MsgBox
    Public Class MsgBox
        Inherits Control
        Implements IPostBackEventHandler

        Public Event YesChoosed(ByVal sender As Object, ByVal Key As String)

        Private script As String = ""

        ' Text and target of ShowMsgBox.
        Public Property Mensaje As String = ""
        Public Property Url As String = ""

        Public Sub ShowMessage(ByVal texto As String)
            script &= "alert(" & Literal(texto) & ");"
        End Sub

        Public Sub ShowConfirmation(ByVal texto As String, ByVal key As String, ByVal mostrarSi As Boolean, ByVal mostrarNo As Boolean)
            script &= "if (confirm(" & Literal(texto) & ")) { " & Page.ClientScript.GetPostBackEventReference(Me, key) & "; }"
        End Sub

        ' Shows Mensaje on a page this control was not added to, then goes to Url when one is set.
        Public Sub ShowMsgBox(ByVal pagina As Page)
            Dim codigo As String = "alert(" & Literal(Mensaje) & ");"
            If Not String.IsNullOrEmpty(Url) Then codigo &= "location.href=" & Literal(pagina.ResolveUrl(Url)) & ";"
            pagina.ClientScript.RegisterStartupScript(GetType(MsgBox), "MsgBox", codigo, True)
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent YesChoosed(Me, eventArgument)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            If script <> "" Then writer.Write("<script type=""text/javascript"">" & script & "</script>")
        End Sub

        ' The callers' texts already carry "\n" escapes for the dialog; only quotes and line breaks are escaped here.
        Private Shared Function Literal(ByVal texto As String) As String
            Return "'" & (texto & "").Replace("'", "\'").Replace(vbCr, "").Replace(vbLf, "\n") & "'"
        End Function
    End Class
End Namespace
