Imports System.IO

' The login and the lists that open the C# driver pages are not in the repository; they leave the
' user's values in the session. This test page stands in for them: it puts each query value into
' the session of the browser that opens it.
Public Module Sesion
    Public Sub Poner(ByVal b As Navegador, ByVal consulta As String)
        Dim pagina = Path.Combine(Sitio("privivan"), "prueba_sesion.aspx")
        If Not File.Exists(pagina) Then File.WriteAllText(pagina, "<%@ Page Language=""vb"" %><% For Each k As String In Request.QueryString : Session(k) = Request.QueryString(k) : Next %>")
        b.Abrir("/privivan/prueba_sesion.aspx?" & consulta)
    End Sub
End Module
