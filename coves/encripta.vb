' Makes an error description and its SQL fit the error page's query string: line breaks become
' spaces, each text is URL-encoded, and the SQL follows as the page's "sql" value.
Public Class encripta
    Public Shared Function QuitarCambioDeLinea(ByVal texto As String, ByVal sql As String) As String
        Return Codifica(texto) & "&sql=" & Codifica(sql)
    End Function

    Private Shared Function Codifica(ByVal texto As String) As String
        Return HttpUtility.UrlEncode(Replace(Replace(texto & "", vbCr, " "), vbLf, " "))
    End Function
End Class
