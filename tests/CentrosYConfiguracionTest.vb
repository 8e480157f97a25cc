Imports System.Text.RegularExpressions

' The hand-off to a centre, the configuration menu and connections page, subir_vellaro1.
Public Class CentrosYConfiguracionTest

    Private Const Redirigir As String = "/privivan/gasolinera/operacion/ventascombustibles/redirigir_a_centro.aspx"

    Private Shared Sub Usuario(ByVal num As Integer, ParamArray opciones() As Integer)
        Ejecutar("Delete From TOpcionesAut Where NumUsuario = @p0", num)
        Ejecutar("Delete From TUsuarios Where NumUsuario = @p0", num)
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador) Values (@p0, @p1, @p1)", num, "u" & num)
        For Each o In opciones
            Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (@p0, @p1)", num, o)
        Next
    End Sub

    ''' <summary>
    ''' Replaces centre num with a single known row. The ip becomes the host of the address the
    ''' hand-off form points at, and estado is the text the connections page prints for the centre.
    ''' </summary>
    Private Shared Sub Centro(ByVal num As Integer, ByVal descripcion As String, ByVal ip As String, ByVal estado As String)
        Ejecutar("Delete From TCentrosSelvoto Where NumCentro = @p0", num)
        Ejecutar("Insert Into TCentrosSelvoto (NumCentro, Descripcion, IPClientes, EstadoConexion) Values (@p0, @p1, @p2, @p3)", num, descripcion, ip, estado)
    End Sub

    <Fact>
    Public Sub RedirigirACentroLlenaLosDatosDelTraspaso()
        Usuario(1100)
        Centro(1100, "Centro 1100", "10.11.0.1", "")
        ' Station 1100 makes sure at least one station with NumEs > 0 exists, because the expected
        ' "na" value is read from that query rather than fixed to 1100.
        Ejecutar("Delete From TEstaciones Where NumEs = 1100")
        Ejecutar("Insert Into TEstaciones (NumEs) Values (1100)")
        Dim b As New Navegador()
        b.Abrir(Redirigir & "?NumCentro=1100&idenvalidar2=u1100")
        ' The hand-off is checked through the fields of the form the page returns, not through a
        ' redirect.
        Dim f = b.Campos()
        Assert.Equal("u1100", f("ad"))
        ' The host is the IPClientes given to Centro above, followed by a fixed path on the
        ' centre.
        Assert.Equal("http://10.11.0.1/centro/remotogas/movil_remotogas.aspx", f("al"))
        Assert.Equal(CStr(Valor("Select NumEs From TEstaciones Where NumEs > 0")), f("na"))
        Assert.Equal("1", f("Bandera"))
        ' Only the end of the return address is compared, so the host and port the test server
        ' runs on do not matter.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx", f("re"))
    End Sub

    <Fact>
    Public Sub RedirigirACentroSinUsuarioVaALaPaginaDeError()
        Dim b As New Navegador()
        ' With no idenvalidar2 there is no user to hand off; the err value in the error address
        ' matches the NumCentro sent.
        b.Abrir(Redirigir & "?NumCentro=1100")
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=1100", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub ConfiguracionMuestraLasOpcionesDelUsuario()
        ' The menu depends only on these two options, so the checks below expect Configuracion
        ' with its Alta and Procesos Selvoto entries and none of the Baja, Facturacion or Reportes
        ' items.
        Usuario(1101, 91, 113)
        Centro(1101, "Centro 1101", "10.11.1.1", "")
        Dim b As New Navegador()
        b.Abrir(Redirigir & "?NumCentro=1101&idenvalidar2=u1101")
        ' The same Navegador opens the page, so the configuration menu is built for u1101, the
        ' user of the hand-off just above.
        Dim html = b.Abrir("/privivan/selvoto_configuracion.aspx")
        Assert.Contains("aI(""image=/privivan/design/menu1/configuracion.gif;showmenu=Configuracion;text=Configuracion;"");", html)
        Assert.Contains("text=Alta;url=/privivan/gasolinera/administracion/centrosradec/alta_centro.aspx;", html)
        Assert.Contains("text=Procesos Selvoto;url=/privivan/gasolinera/configuracion/procesos/listar_procesos.aspx;", html)
        Assert.DoesNotContain("text=Baja;", html)
        Assert.DoesNotContain("showmenu=Facturacion;", html)
        Assert.DoesNotContain("showmenu=Reportes;", html)
        Assert.Contains("window.onload = loadMenus;", html)
        ' Without mensaje and acercade in the query the message dialog and the about box are not
        ' written.
        Assert.DoesNotContain("showModalDialog", html)
        Assert.DoesNotContain("<div id=""acercaden""", html)
        ' Posting the page back with no fields must rebuild the same menu.
        html = b.Enviar(New Dictionary(Of String, String))
        Assert.Contains("text=Alta;url=/privivan/gasolinera/administracion/centrosradec/alta_centro.aspx;", html)
        ' mensaje=1 with no mensaje1..mensaje4 values gives empty parameters in the dialog
        ' address.
        html = b.Abrir("/privivan/selvoto_configuracion.aspx?mensaje=1&acercade=1")
        Assert.Contains("direccion=""mensaje1=&mensaje2=&mensaje3=&mensaje4="";", html)
        Assert.Contains("window.showModalDialog('/privivan/comunes/mensajes.asp?'+direccion", html)
        Assert.Contains("<div id=""acercaden"" onKeyDown=""javascript:fade()"">", html)
        Assert.Contains("function fade()", html)
    End Sub

    <Fact>
    Public Sub ConexionesListaCentrosDispensariosImpresorasYVersiones()
        Centro(1102, "Centro 1102", "10.11.2.1", "Conectado")
        ' The centre described as "BORRADO." must not be listed; its IP, which appears nowhere
        ' else, is what the check looks for.
        Centro(1103, "BORRADO.", "10.11.3.1", "Conectado")
        Ejecutar("Delete From TDispensarios Where NumDispensario = 1100")
        Ejecutar("Insert Into TDispensarios (NumDispensario, Descripcion, DireccionIP, EstadoConexion) Values (1100, 'Disp 1100', '10.11.0.2', 'Desconectado')")
        Ejecutar("Delete From TImpresoras Where NumImpresora = 1100")
        Ejecutar("Insert Into TImpresoras (NumImpresora, Descripcion, NombreODireccion, EstadoConexion) Values (1100, 'Imp 1100', 'LPT1100', 'Conectado')")
        Ejecutar("Delete From TVersiones Where Programa = 'p1100'")
        Ejecutar("Insert Into TVersiones (Programa, Version) Values ('p1100', '11.0')")
        ' Both variables are stored as text in day/month order and must appear on the page exactly
        ' as inserted.
        Ejecutar("Delete From TConfiguracion Where Variable in ('ProximoEnvio', 'UltimaConexionVeeder')")
        Ejecutar("Insert Into TConfiguracion (Variable, Valor) Values ('ProximoEnvio', '01/02/2024 10:00'), ('UltimaConexionVeeder', '31/01/2024 09:00')")
        Dim b As New Navegador()
        Dim html = b.Abrir("/privivan/conexiones.aspx")
        ' Fila returns a regular expression, hence Matches instead of Contains.
        Assert.Matches(Fila("1102", "Centro 1102", "10.11.2.1", "Conectado"), html)
        Assert.DoesNotContain("10.11.3.1", html)
        Assert.Matches(Fila("1100", "Disp 1100", "10.11.0.2", "Desconectado"), html)
        Assert.Matches(Fila("1100", "Imp 1100", "LPT1100", "Conectado"), html)
        Assert.Matches(Fila("p1100", "11.0"), html)
        Assert.Contains(">Proximo Envio: 01/02/2024 10:00<", html)
        Assert.Contains(">Ultima Conexion Veeder: 31/01/2024 09:00<", html)
        ' The address shown is the one the test client connects from, the loopback address.
        Assert.Contains(">Mi IP: 127.0.0.1<", html)
    End Sub

    ' A grid row holding exactly these cells, in this order.
    Private Shared Function Fila(ParamArray celdas() As String) As String
        ' Each cell text goes through Regex.Escape, so dots in IPs and in versions like "11.0"
        ' match literally. <td[^>]*> allows attributes on a cell, but whitespace is allowed only
        ' after <tr> and before </tr>, so an extra cell or whitespace between cells fails the
        ' match. For example, Fila("p1100", "11.0") gives
        ' <tr>\s*<td[^>]*>p1100</td><td[^>]*>11\.0</td>\s*</tr>.
        Return "<tr>\s*" & String.Join("", celdas.Select(Function(c) "<td[^>]*>" & Regex.Escape(c) & "</td>")) & "\s*</tr>"
    End Function

    <Fact>
    Public Sub SubirVellaroConservaLosCamposOcultos()
        Dim b As New Navegador()
        ' The page must carry the two posted values back into its own form fields.
        b.Abrir("/privivan/comunes/subir_vellaro1.aspx")
        Assert.Contains("id=""form1""", b.Html)
        b.Enviar(New Dictionary(Of String, String) From {{"idenvalidar", "u1104"}, {"adaptador", "ws1104"}})
        Assert.Equal("u1104", b.Campos()("idenvalidar"))
        Assert.Equal("ws1104", b.Campos()("adaptador"))
    End Sub
End Class
