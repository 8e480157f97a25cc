Imports System.Text.RegularExpressions

' movimientos: the movements browser.
Public Class MovimientosTest
    ''' <summary>
    ''' Each test appends idenvalidar2 with the user (u701 holds option 101, u702 lacks it) and
    ''' adaptador with a workstation name.
    ''' </summary>
    Private Const Pagina As String = "/privivan/gasolinera/operacion/movimientos/movimientos.aspx"

    ' User u701 holds option 101; u702 does not. Company 701 (siglas E701), attendant 701, product 701
    ' (not a fuel), vehicle 701. Movements 700001-700099 are this class's.
    Private Shared Sub Datos()
        ' Authorizations are deleted before the users and inserted after them, so every run starts
        ' from the same two users and the one option, whatever an earlier run left.
        Ejecutar("Delete From TOpcionesAut Where NumUsuario in (701, 702)")
        Ejecutar("Delete From TUsuarios Where NumUsuario in (701, 702)")
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador, EstadoOper) Values (701, 'Usr701', 'u701', 1), (702, 'Usr702', 'u702', 1)")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (701, 101)")
        Ejecutar("Delete From TEmpresas Where NumEmpresa = 701")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, Siglas, Saldo) Values (701, 'Empresa 701', 'E701', 500)")
        Ejecutar("Delete From TDespachadores Where NumDesp = 701")
        Ejecutar("Insert Into TDespachadores (NumDesp, SobreNombre, Identificador) Values (701, 'Desp701', 'd701')")
        Ejecutar("Delete From TProductos Where Producto = 701")
        Ejecutar("Insert Into TProductos (Producto, Descripcion) Values (701, 'Aceite 701')")
        Ejecutar("Delete From TVehiculos Where NumVehiculo = 701")
        Ejecutar("Insert Into TVehiculos (NumVehiculo, Placas) Values (701, 'PLA701')")
        ' The page opens on the latest eight movements of all, with the details of each, and its last
        ' half hour takes all recent ones: only this class's movements may be there.
        Ejecutar("Delete From TMovs")
    End Sub

    ' A movement some minutes before 15/01/2099 10:00 (in the future, so these are the latest).
    Private Shared Sub Movimiento(ByVal NumMov As Integer, ByVal TipoMov As Integer, ByVal Minutos As Integer, ByVal NumEmpresa As Integer, _
                                  ByVal NumDespachador As Integer, Optional ByVal NumVehiculo As Integer = 0, Optional ByVal Producto As Integer = 0)
        ' Every movement gets NumUsuario 701, load position 3, dispatch 55, volume 2, price 10,
        ' amount 20 and balance 0, and @p0 to @p6 take the trailing arguments in order. Fecha is
        ' 10:00 less Minutos, so Minutos 1 gives 09:59 and 600 gives 00:00; a lower Minutos means
        ' a newer movement. Tests pass 0 where they give no company, attendant, vehicle or
        ' product.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEmpresa, NumUsuario, NumDespachador, NumVehiculo, Producto, NumPosCarga, " & _
                 "SecDespacho, Descripcion, Volumen, Precio, Monto, Saldo) Values (@p0, @p1, @p2, @p3, 701, @p4, @p5, @p6, 3, 55, 'Prueba', 2, 10, 20, 0)", _
                 NumMov, TipoMov, New Date(2099, 1, 15, 10, 0, 0).AddMinutes(-Minutos), NumEmpresa, NumDespachador, NumVehiculo, Producto)
    End Sub

    Private Shared Function Folios(ByVal html As String) As List(Of String)
        ' Collects every table cell whose whole text is 700000 to 700099, in page order with
        ' repeats kept. Other numbers, and cells with markup inside, are skipped, so Equal checks
        ' both which folios show and their order.
        Return Regex.Matches(html, "<td>(7000\d\d)</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    <Fact>
    Public Sub PrimeraCargaMuestraLosUltimosOchoConSuDetalleYPagina()
        Datos()
        ' Nine movements, with 700001 the newest at 1 minute and 700009 the oldest at 9. The types
        ' cover 0, 1, 2, 3, 5 and 11, so each image and caption expected below has a row.
        Movimiento(700001, 0, 1, 701, 0)
        Movimiento(700002, 1, 2, 0, 701)
        Movimiento(700003, 2, 3, 0, 701, Producto:=701)
        Movimiento(700004, 3, 4, 701, 701, NumVehiculo:=701, Producto:=701)
        Movimiento(700005, 5, 5, 0, 701)
        Movimiento(700006, 11, 6, 701, 0)
        Movimiento(700007, 0, 7, 701, 0)
        Movimiento(700008, 0, 8, 701, 0)
        Movimiento(700009, 0, 9, 701, 0)
        Dim b As New Navegador()
        Dim html = b.Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        Assert.Contains(">Usr701<", html)
        ' Of the latest eight, the first page lists five, newest first; 700009 is the ninth and
        ' must appear on neither page.
        Assert.Equal({"700001", "700002", "700003", "700004", "700005"}, Folios(html))
        For Each texto In {"Correccion.gif' width='50' height='50' onmouseover='mostrar(T0)'", "Abono a Empresa", "Cargo<", "Desp701", _
                           "VentaContadoAceite.gif' width", "VENTA PRODUCTOS CONTADO", "VentaCreditoVehiculo.gif' width", "VENTA CREDITO A VEHICULO", _
                           "PLA701", "CorteTurno.gif' width", "Corte de Turno", "id='T4'", "function mostrar(t)"}
            Assert.Contains(texto, html)
        Next
        ' The pager link for page 2 calls __doPostBack with HTML-encoded quotes, and group 1 is
        ' its event target, which starts with DatosTickets. If the link is missing, the target is
        ' empty and page two is never reached.
        Dim pagina2 = Regex.Match(html, "__doPostBack\(&#39;(DatosTickets[^&]*)&#39;,&#39;&#39;\)"">2<").Groups(1).Value
        html = b.PostBack(pagina2, "")
        ' Page two holds the rest of the eight, 700006 to 700008, with type 11 captioned as Pago a
        ' la Cuenta.
        Assert.Equal({"700006", "700007", "700008"}, Folios(html))
        Assert.Contains("Pago a la Cuenta", html)
    End Sub

    <Fact>
    Public Sub CadaVistaCierraLasConexionesDeSusDetalles()
        Datos()
        For k = 1 To 8
            Movimiento(700030 + k, 0, k, 701, 0)
        Next
        Dim b As New Navegador()
        ' The lambda ignores k; each call reopens the page with the same Navegador and checks that
        ' the type 0 detail still renders.
        SinConexionesDeMas(30, Sub(k)
            Assert.Contains("Abono a Empresa", b.Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701"))
        End Sub)
    End Sub

    <Fact>
    Public Sub SinLaOpcion101VuelveAlMenuConElMensaje()
        Datos()
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u702&adaptador=ws702")
        ' Redirecciones(0) is the first hop, recorded absolute and URL-decoded, hence EndsWith;
        ' here the target is the operations menu with mensaje=1.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx?mensaje=1", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub BusquedaAvanzadaFiltraPorPeriodoEmpresaYTipo()
        Datos()
        Movimiento(700011, 0, 1, 701, 0)
        Movimiento(700012, 1, 2, 0, 701)
        Movimiento(700013, 11, 3, 701, 0)
        Movimiento(700014, 0, 4, 701, 0)
        Movimiento(700015, 0, 600, 701, 0)
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        ' The advanced search form only exists after this postback, and Enviar then posts from its
        ' fields.
        b.PostBack("BtnBusquedaAvanzada", "")
        ' CSiglas is given in lower case against siglas E701. Of the five movements, 700012
        ' belongs to no company, 700013 is type 11 (outside DropTipoMov 0,1) and 700015 sits at
        ' 00:00 (outside 09:00 to 10:00), which leaves 700011 and 700014 in that order.
        Dim html = b.Enviar(New Dictionary(Of String, String) From {
            {"CFechaInicial", "2099-01-15"}, {"CHoraInicial", "0900"}, {"CFechaFinal", "2099-01-15"}, {"CHoraFinal", "1000"},
            {"CSiglas", "e701"}, {"DropTipoMov", "0,1"}, {"CNumPaginas", "10"}, {"btnAceptar", "Aceptar"}})
        Assert.Equal({"700011", "700014"}, Folios(html))
    End Sub

    <Fact>
    Public Sub UltimosMinutosMuestraLaUltimaMediaHora()
        Datos()
        ' Inserted with GetDate so the times follow the server clock rather than 2099: 10 minutes
        ' back falls inside the last half hour and 40 minutes back outside it. Datos has already
        ' emptied TMovs, so no future-dated movement competes.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEmpresa, NumUsuario, Descripcion, Monto) Values " & _
                 "(700021, 0, DateAdd(minute, -10, GetDate()), 701, 701, 'Reciente', 10), (700022, 0, DateAdd(minute, -40, GetDate()), 701, 701, 'Vieja', 10)")
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        Dim html = b.PostBack("btnCincoMinutos", "")

        Assert.Contains("700021", Folios(html))
        Assert.DoesNotContain("700022", Folios(html))
    End Sub

    <Fact>
    Public Sub ElDetalleMuestraNombresYDescripcionesComoTexto()
        Datos()
        ' Both values carry &, < and >, which must reach the page encoded as &amp;, &lt; and &gt;
        ' inside their cells.
        Ejecutar("Update TEmpresas Set RazonSocial = 'Gas & Diesel <Norte>' Where NumEmpresa = 701")
        Movimiento(700041, 0, 1, 701, 0)
        Ejecutar("Update TMovs Set Descripcion = 'Abono <enero>' Where NumMov = 700041")
        Dim html = New Navegador().Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        Assert.Contains("<td>Gas &amp; Diesel &lt;Norte&gt;</td>", html)
        Assert.Contains("<td>Abono &lt;enero&gt;</td>", html)
    End Sub

    <Fact>
    Public Sub LosPagosDeFacturaMuestranSuFechaDeEmision()
        Datos()
        Ejecutar("Delete From TSeriesFact Where NumSerie = 701")
        Ejecutar("Insert Into TSeriesFact (NumSerie, Descripcion) Values (701, 'S701')")
        Ejecutar("Delete From TFacturas Where NumSerie = 701")
        Ejecutar("Insert Into TFacturas (NumSerie, NumFactura, NumEmpresa, TipoFactura, Fecha_Emision, Monto) Values (701, 1, 701, 1, '2098-11-20', 20)")
        Movimiento(700051, 7, 1, 701, 0)
        Movimiento(700052, 9, 2, 701, 0)
        ' Movimiento takes no invoice arguments, so both movements are tied to series 701, invoice
        ' 1 afterwards.
        Ejecutar("Update TMovs Set NumSerie = 701, NumFactura = 1 Where NumMov in (700051, 700052)")
        Dim html = New Navegador().Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        Assert.Contains("Pago Factura Contado", html)
        ' Two matches, one per movement of types 7 and 9, with 2098-11-20 rendered day first.
        Assert.Equal(2, Regex.Matches(html, "<td>Fecha Emision</td><td>20/11/2098</td>").Count)
    End Sub

    <Fact>
    Public Sub DosUsuariosALaVezVenCadaUnoSusMovimientos()
        Datos()
        For k = 1 To 8
            ' Eight recent type 0 movements fill the default view. Four type 3 ones at 101 to 104
            ' minutes back (08:16 to 08:19) are reachable only by the 08:00 to 09:00 search.
            Movimiento(700060 + k, 0, k, 701, 0)
        Next
        For k = 1 To 4
            Movimiento(700070 + k, 3, 100 + k, 701, 701, NumVehiculo:=701, Producto:=701)
        Next
        ' A second thread opens the default view fifteen times, each time with a fresh Navegador
        ' and so its own session, while this thread runs its searches.
        Dim otro = Task.Run(Sub()
                                For k = 1 To 15
                                    Assert.Equal({"700061", "700062", "700063", "700064", "700065"}, Folios(New Navegador().Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")))
                                Next
                            End Sub)
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u701&adaptador=ws701")
        ' The advanced form and its URL are taken once. Each loop restores Html and Url so that
        ' Enviar posts from that form and not from the previous result.
        Dim avanzada = b.PostBack("BtnBusquedaAvanzada", ""), url = b.Url
        For k = 1 To 15
            b.Html = avanzada
            b.Url = url
            Dim html = b.Enviar(New Dictionary(Of String, String) From {
                {"CFechaInicial", "2099-01-15"}, {"CHoraInicial", "0800"}, {"CFechaFinal", "2099-01-15"}, {"CHoraFinal", "0900"},
                {"DropTipoMov", "3"}, {"CNumPaginas", "10"}, {"btnAceptar", "Aceptar"}})
            Assert.Equal({"700071", "700072", "700073", "700074"}, Folios(html))
        Next
        ' Wait rethrows any assertion failure of the other thread, wrapped in an
        ' AggregateException, and keeps the test running until that thread ends.
        otro.Wait()
    End Sub
End Class
