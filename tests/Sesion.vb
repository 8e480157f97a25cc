Imports System.IO

' The login and the lists that open the C# driver pages are not in the repository; they leave the
' user's values in the session. This test page stands in for them while a test runs: it puts the
' names those pages read (login, la_session, vehiculo) into the session of the browser that opens
' it, and is deleted right after.
Public Module Sesion
    Public Sub Poner(ByVal b As Navegador, ByVal consulta As String)
        Dim pagina = Path.Combine(Sitio("privivan"), "prueba_sesion.aspx")
        File.WriteAllText(pagina, "<%@ Page Language=""vb"" %><% For Each k As String In New String() {""login"", ""la_session"", ""vehiculo""}
If Request.QueryString(k) IsNot Nothing Then Session(k) = Request.QueryString(k)
Next %>")
        Try
            b.Abrir("/privivan/prueba_sesion.aspx?" & consulta)
        Finally
            File.Delete(pagina)
        End Try
    End Sub
End Module
