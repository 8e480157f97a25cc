Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Drives the running applications as a browser would: keeps the session cookie, follows
' redirects (remembering where it went), and posts a page's form back with its hidden fields.
Public Class Navegador
    ''' <summary>
    ''' Loopback address with the port from the PORT variable, or 8080 when it is unset; private
    ''' Enviar prefixes relative paths with it.
    ''' </summary>
    Public Shared ReadOnly Base As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")

    Private ReadOnly cliente As HttpClient
    Public Html As String = ""
    Public Url As String = ""
    Public Redirecciones As New List(Of String)

    Public Sub New()
        ' Each instance gets its own CookieContainer, so each Navegador is one session. The
        ' handler does not follow redirects, so that private Enviar can follow and record them.
        cliente = New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
    End Sub

    Public Function Abrir(ByVal ruta As String) As String
        Return Enviar(ruta, Nothing)
    End Function

    ' Posts the current page's form: its inputs as they stand, changed by the given values.
    Public Function Enviar(ByVal valores As Dictionary(Of String, String)) As String
        Dim form = Campos()
        For Each c In valores
            form(c.Key) = c.Value
        Next
        ' The action is HTML-decoded and resolved against Url; with no form in Html it is empty,
        ' and the post goes to Url itself.
        Dim accion = Regex.Match(Html, "<form[^>]*action=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value
        Return Enviar(New Uri(New Uri(Url), WebUtility.HtmlDecode(accion)).ToString(), form)
    End Function

    ' Posts back to a control, as __doPostBack does.
    Public Function PostBack(ByVal destino As String, ByVal argumento As String, Optional ByVal valores As Dictionary(Of String, String) = Nothing) As String
        ' When valores is given, the caller's own dictionary receives the two event keys.
        Dim todos = If(valores, New Dictionary(Of String, String))
        todos("__EVENTTARGET") = destino
        todos("__EVENTARGUMENT") = argumento
        Return Enviar(todos)
    End Function

    Public Function Campos() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim tipo = Atributo(m.Value, "type").ToLower()
            Dim nombre = Atributo(m.Value, "name")
            ' Unnamed inputs, and submit, button and image inputs, are left out. A button counts
            ' only when the caller adds it, as tests do with btnAceptar or BtnArriba.x.
            If nombre = "" OrElse tipo = "submit" OrElse tipo = "button" OrElse tipo = "image" Then Continue For
            ' A checkbox or radio is kept only if its tag text contains checked; a later input
            ' with the same name replaces an earlier one.
            If (tipo = "checkbox" OrElse tipo = "radio") AndAlso Not m.Value.ToLower().Contains("checked") Then Continue For
            form(nombre) = WebUtility.HtmlDecode(Atributo(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            ' The selected option wins only when selected comes before value in its tag. Otherwise
            ' the first option with a value is taken, and a select with none is left out.
            Dim elegida = Regex.Match(m.Groups(2).Value, "<option[^>]*selected[^>]*value=""([^""]*)""", RegexOptions.IgnoreCase)
            If Not elegida.Success Then elegida = Regex.Match(m.Groups(2).Value, "<option[^>]*value=""([^""]*)""", RegexOptions.IgnoreCase)
            If elegida.Success Then form(m.Groups(1).Value) = WebUtility.HtmlDecode(elegida.Groups(1).Value)
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        Return form
    End Function

    Private Shared Function Atributo(ByVal etiqueta As String, ByVal nombre As String) As String
        ' Only double-quoted values are read; an absent attribute yields an empty string, since a
        ' failed match's group value is empty.
        Return Regex.Match(etiqueta, "\b" & nombre & "=""([^""]*)""", RegexOptions.IgnoreCase).Groups(1).Value
    End Function

    Private Function Enviar(ByVal ruta As String, ByVal form As Dictionary(Of String, String)) As String
        ' Redirecciones describes only the latest request.
        Redirecciones.Clear()
        Url = If(ruta.StartsWith("http"), ruta, Base & ruta)
        Dim respuesta As HttpResponseMessage
        If form Is Nothing Then
            respuesta = cliente.GetAsync(Url).Result
        Else
            respuesta = cliente.PostAsync(Url, New FormUrlEncodedContent(form)).Result
        End If
        ' Every 3xx is followed with a GET, resolving Location against the current Url and saving
        ' each hop URL-decoded; Url ends as the last address reached.
        While CInt(respuesta.StatusCode) >= 300 AndAlso CInt(respuesta.StatusCode) < 400
            Url = New Uri(New Uri(Url), respuesta.Headers.Location).ToString()
            Redirecciones.Add(WebUtility.UrlDecode(Url))
            respuesta = cliente.GetAsync(Url).Result
        End While
        Html = respuesta.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
