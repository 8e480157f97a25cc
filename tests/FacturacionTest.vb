Imports System.IO
Imports System.Text.RegularExpressions

' The series chooser (/privivan/facturacion/selecciona_serie.aspx), the counter invoice
' (/privivan/facturacion/factura_pv/factura_pv.aspx) and its invoice printing (Facturas).
Public Class FacturacionTest
    ''' <summary>
    ''' The caller appends a workstation identifier (ws800, ws801 or ws802) to this URL, so each
    ''' test picks the workstation, and with it the series, that the series chooser sees.
    ''' </summary>
    Private Const Factura As String = "/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=800&idenvalidar2=u800&adaptador="

    ' Station 800 (the only one: the printing reads the station's options from the one with
    ' NumEs > 0), workstations ws800 (series 800), ws801 (electronic series 801) and ws802 (both),
    ' user u800 holding option 99, company 800, products 800 (product), 801 (fuel), 802 (service),
    ' cash ticket 800001 and a layout 800 that prints name, number, articles, total, amount in
    ' words and the tickets.
    Private Shared Sub Preparar()
        ' Each test calls Preparar first, and every insert here follows a delete of the same keys,
        ' so a test starts from these rows whatever an earlier run left behind.
        Ejecutar("Delete From TEstaciones Where NumEs > 0")
        Ejecutar("Insert Into TEstaciones (NumEs, RazonSocial, OpcionesEstacion) Values (800, 'ESTACION 800', '00000000')")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador in ('ws800', 'ws801', 'ws802')")
        ' ws800 has only series 800, so the chooser picks it by itself. ws801 has only the
        ' electronic series 801. ws802 has both, so the chooser shows a list.
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs, NumSerie1, NumSerie2) Values ('ws800', 800, 800, 0), ('ws801', 800, 801, 0), ('ws802', 800, 800, 801)")
        Ejecutar("Delete From TUsuarios Where NumUsuario = 800")
        Ejecutar("Delete From TOpcionesAut Where NumUsuario = 800")
        ' SinLeerLosTiposDelUsuarioNoFacturaProductos changes FechaCadMovs and TiposProductos, so
        ' product invoicing in these tests depends on both columns.
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador, EstadoOper, FechaCadMovs, TiposProductos) Values (800, 'CAJERO 800', 'u800', 1, '1979-01-29', '1111')")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (800, 99)")
        Ejecutar("Delete From TEmpresas Where NumEmpresa = 800")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, RFC, Direccion, Colonia, Ciudad, Estado, Siglas) Values (800, 'CLIENTE OCHOCIENTOS', 'CLI800101AAA', 'Calle 8', 'Centro', 'Toluca', 15, 'C800')")
        Ejecutar("Delete From TProductos Where Producto in (800, 801, 802)")
        ' Prices used by the totals below: 2 × ACEITE at 116 = 232, MAGNA at 20 a litre, one
        ' LAVADO = 58.
        Ejecutar("Insert Into TProductos (Producto, Codigo, Descripcion, Tipo, IEPSFact, PrecioFact) Values (800, '7500800', 'ACEITE 800', 0, 0, 116), (801, 'MAGNA800', 'MAGNA 800', 1, 0.5, 20), (802, 'LAVA802', 'LAVADO 802', 3, 0, 58)")
        Ejecutar("Delete From TArticulosFactura Where NumSerie in (800, 801)")
        Ejecutar("Delete From TFacturas Where NumSerie in (800, 801)")
        Ejecutar("Delete From TMovs Where NumMov between 800000 and 800099 or NumSerie in (800, 801)")
        ' Ticket 800001 sells 10 litres of MAGNA at 20, so its line starts at 200.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, NumPosCarga, Producto, Volumen, Precio, IEPS, Monto, Fecha) Values (800001, 2, 1, 801, 10, 20, 0.5, 200, getdate())")
        Ejecutar("Delete From TSeriesFact Where NumSerie in (800, 801)")
        ' NumFacturaSerie is the next number of each series; the page shows it after the
        ' description, so series 800 appears as T800500.
        Ejecutar("Insert Into TSeriesFact (NumSerie, Descripcion, NumFacturaSerie, SerieElectronica, NumFormatoFactura, NumEs) Values (800, 'T800', 500, 0, 800, 800), (801, 'E801', 70, 1, 801, 800)")
        Ejecutar("Delete From TTFormatoFactura Where NumFormatoFactura in (800, 801)")
        ' NumArtFact limits how many article lines an invoice of that format may carry;
        ' NoPasaDelLimiteDeArticulosDeLaSerie relies on the 3 here.
        Ejecutar("Insert Into TTFormatoFactura (NumFormatoFactura, Descripcion, NumArtFact, RenglonesTickets, TamañoFact) Values (800, 'FORMATO 800', 3, 2, 7), (801, 'FORMATO 801', 2, 2, 7)")
        Ejecutar("Delete From TElementosFact Where NumElementoFact in (801, 802)")
        ' Unlike the numbered catalog elements used in TPosFactura, these two rows name a column
        ' (Seleccionar) and a table (Tabla) to print from.
        Ejecutar("Insert Into TElementosFact (NumElementoFact, Descripcion, Tipo, Seleccionar, Tabla, Igual) Values (801, 'Cliente', 1, 'RazonSocial', 'TEmpresas', 'RazonSocial'), (802, 'Numero', 1, 'NumFactura', 'TFacturas', 'NumFactura')")
        ' In each TPosFactura row, Renglon is the printed line and Columna/Tamaño the field's
        ' start and width. The expected file shows that Alineacion 2 pads on the right and 1 pads
        ' on the left.
        Ejecutar("Delete From TPosFactura Where NumFormatoFactura = 800")
        ' Catalog elements: 5 Volumen, 3 Descripcion, 7 Precio, 9 Monto, 16 Total, 20 Cantidad Letra 1, 1 Numeros de Folio.
        Ejecutar("Insert Into TPosFactura (NumFormatoFactura, Renglon, Columna, Tamaño, NumElementoFact, Alineacion) Values " &
                 "(800, 1, 0, 30, 801, 2), (800, 1, 40, 8, 802, 1), " &
                 "(800, 2, 0, 8, 5, 1), (800, 2, 9, 20, 3, 2), (800, 2, 30, 9, 7, 1), (800, 2, 40, 10, 9, 1), " &
                 "(800, 5, 40, 10, 16, 1), (800, 6, 0, 60, 20, 2), (800, 7, 0, 40, 1, 2)")
        ' The print is written to FT800.txt, so the old file is removed to make sure the
        ' assertions read only this run's output.
        File.Delete(Path.Combine(Sitio("privivan"), "facturas", "FT800.txt"))
    End Sub

    Private Shared Function Buscar(ByVal b As Navegador, ByVal texto As String) As String
        ' Posts the search box with the Buscar button and returns the page it gets back.
        Return b.Enviar(New Dictionary(Of String, String) From {{"CBuscarProducto", texto}, {"BtnBuscar", "Buscar"}})
    End Function

    Private Shared Function Renglones(ByVal b As Navegador) As Integer
        ' Each invoice line carries one Quitar button, so counting those buttons counts the lines.
        Return Regex.Matches(b.Html, "value=""Quitar""").Count
    End Function

    <Fact>
    Public Sub FacturaTicketProductoYCombustibleYLaImprime()
        Preparar()
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        ' One series: the chooser takes it itself and returns.
        Assert.EndsWith("/privivan/facturacion/selecciona_serie.aspx?Opcion=99", b.Redirecciones(0))
        Assert.EndsWith("/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=800", b.Redirecciones(1))
        Assert.Contains("T800500", b.Html)
        Assert.Contains("CLIENTE OCHOCIENTOS", b.Html)

        ' A trailing space is how these tests enter a ticket number; without it the text is taken
        ' as a product code.
        Buscar(b, "800001 ")
        Assert.Equal(1, Renglones(b))
        ' Entering the same ticket twice is refused, and the line count stays at 1.
        Buscar(b, "800001 ")
        Assert.Contains("Este Movimiento ya a sido agregado a esta Factura", b.Html)
        ' "2*" sets a quantity: 2 × 116 = 232.
        Buscar(b, "2*7500800")
        ' 100 pesos of fuel at 20: 5 litres, merged with the ticket's line of the same fuel.
        Buscar(b, "100*MAGNA800")
        ' The count is still 2 because the fuel joined the ticket's MAGNA line: 10 + 5 = 15
        ' litres, 300.
        Assert.Equal(2, Renglones(b))
        Buscar(b, "LAVA802")
        Assert.Equal(3, Renglones(b))
        ' 300 MAGNA + 232 ACEITE + 58 LAVADO = 590.
        Assert.Contains("$590.00", b.Html)
        ' The generated button names are read from the page. Index 2 is the third line, the LAVADO
        ' just added.
        Dim quitar = Regex.Matches(b.Html, "name=""([^""]+)"" value=""Quitar""")(2).Groups(1).Value
        b.Enviar(New Dictionary(Of String, String) From {{quitar, "Quitar"}})
        Assert.Equal(2, Renglones(b))
        ' 590 − 58 = 532.
        Assert.Contains("$532.00", b.Html)

        ' ChkImprimirFactura makes the invoice also write FT800.txt, which is read at the end of
        ' the test.
        b.Enviar(New Dictionary(Of String, String) From {{"BtnRealizarFactura", "Realizar Factura"}, {"ChkImprimirFactura", "on"}})
        Assert.EndsWith("/privivan/facturacion/listar_empresas_factura.aspx?NombreArchivoFacturaElectronica=&opcion=8&idenvalidar=u800&adaptador=ws800", b.Redirecciones(0))
        Dim f = Tabla("Select NumEmpresa, NumUsuario, Monto, TipoPago, TipoFactura From TFacturas Where NumSerie = 800 and NumFactura = 500")
        Assert.Equal(1, f.Rows.Count)
        Assert.Equal(800, CInt(f.Rows(0)("NumEmpresa")))
        Assert.Equal(532D, CDec(f.Rows(0)("Monto")))
        Assert.Equal(3, CInt(f.Rows(0)("TipoPago")))
        ' Issuing invoice 500 advances the series counter by one.
        Assert.Equal(501, CInt(Valor("Select NumFacturaSerie From TSeriesFact Where NumSerie = 800")))
        Assert.Equal(2, CInt(Valor("Select count(*) From TArticulosFactura Where NumSerie = 800 and NumFactura = 500")))
        ' The merged fuel line is stored as one article worth 300, not as 200 and 100.
        Assert.Equal(300D, CDec(Valor("Select Monto From TArticulosFactura Where NumSerie = 800 and NumFactura = 500 and Descripcion = 'MAGNA 800'")))
        ' The ticket is tied to the invoice through its own NumFactura rather than by a new
        ' movement.
        Assert.Equal(500, CInt(Valor("Select NumFactura From TMovs Where NumMov = 800001")))
        ' Besides the ticket, two movements of series 800 are written for this invoice.
        Assert.Equal(2, CInt(Valor("Select count(*) From TMovs Where NumSerie = 800 and NumFactura = 500 and Descripcion = 'Venta Mostrador PV'")))

        Dim texto = File.ReadAllText(Path.Combine(Sitio("privivan"), "facturas", "FT800.txt"))
        Dim lineas = texto.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("CLIENTE OCHOCIENTOS" & Space(11) & Space(10) & "     500", lineas(0))
        Assert.Contains("MAGNA 800", lineas(1))
        Assert.Contains("ACEITE 800", lineas(2))
        Assert.Equal(Space(40) & "    532.00", lineas(4))
        ' The amount in words fills a 60-wide field, so the line is trimmed and its spaces
        ' collapsed before comparing.
        Assert.Equal("QUINIENTOS TREINTA Y DOS PESOS 00/100 M.N.", Regex.Replace(lineas(5).Trim(), " +", " "))
        Assert.StartsWith("NF:800001,", lineas(6))
    End Sub

    <Fact>
    Public Sub EligeLaSeriePorSuBotonLaCambiaYCierra()
        Preparar()
        Dim b As New Navegador()
        b.Abrir(Factura & "ws802")
        Assert.EndsWith("/privivan/facturacion/selecciona_serie.aspx?Opcion=99", b.Redirecciones(0))
        Assert.Contains("ESTACION 800", b.Html)
        ' Splits the page into table rows and takes the one showing series T800; its Elegir button
        ' name is read because it is generated.
        Dim renglon = b.Html.Split({"<tr"}, StringSplitOptions.None).First(Function(r) r.Contains(">T800<"))
        Dim elegir = Regex.Match(renglon, "name=""([^""]+)"" value=""Elegir""").Groups(1).Value
        b.Enviar(New Dictionary(Of String, String) From {{elegir, "Elegir"}})
        Assert.EndsWith("/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=800", b.Redirecciones(0))
        Assert.Contains("T800500", b.Html)
        ' After choosing by hand, the invoice offers Cambiar Serie, which leads back to the
        ' chooser.
        Assert.Contains("value=""Cambiar Serie""", b.Html)

        b.Enviar(New Dictionary(Of String, String) From {{"BtnCambiarSerie", "Cambiar Serie"}})
        Assert.EndsWith("/privivan/facturacion/selecciona_serie.aspx?Opcion=99", b.Redirecciones(0))
        ' Cerrar in the chooser leaves for the operations menu.
        b.Enviar(New Dictionary(Of String, String) From {{"BtnCerrar", "Cerrar"}})
        Assert.EndsWith("/privivan/selvoto_operacion.aspx", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub RechazaLaSerieElectronicaSinFacturacionElectronica()
        Preparar()
        ' The operations menu (reportes_facturas) sets the flag from the 13th character of CodigoProducto: 0, off.
        Ejecutar("Update TConfiguracion Set Valor = '00000000000000000000' Where Variable = 'CodigoProducto'")
        ' Option 89 lets u800 into reportes_facturas; without it that page turns the user away, so
        ' it never sets the flag.
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (800, 89)")
        Dim b As New Navegador()
        ' Opening the menu first is needed: it is where the flag described above is set before the
        ' invoice opens.
        b.Abrir("/privivan/reportes/facturas/reportes_facturas.aspx?idenvalidar2=u800&adaptador=ws801")
        b.Abrir(Factura & "ws801")
        Assert.EndsWith("/privivan/facturacion/selecciona_serie.aspx?Opcion=99", b.Redirecciones(0))
        ' ws801 has only the electronic series, so with the flag off the chooser sends the user to
        ' the menu with mensaje=1.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx?mensaje=1", b.Redirecciones(1))
    End Sub

    <Fact>
    Public Sub RechazaTicketsFacturadosDeEmpresaOCaducados()
        Preparar()
        ' 800002 already has NumFactura 7, 800003 belongs to company 800, and 800004 is two days
        ' old; each is expected to fail with its own message.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, NumPosCarga, Producto, Volumen, Precio, Monto, Fecha, NumFactura, NumEmpresa) Values " &
                 "(800002, 2, 1, 801, 1, 20, 20, getdate(), 7, 0), (800003, 2, 1, 801, 1, 20, 20, getdate(), 0, 800), (800004, 2, 1, 801, 1, 20, 20, getdate() - 2, 0, 0)")
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "800002 ")
        Assert.Contains("Este Movimiento ya esta Facturado", b.Html)
        Buscar(b, "800003 ")
        Assert.Contains("Este Movimiento Pertenece a una Empresa", b.Html)
        Buscar(b, "800004 ")
        Assert.Contains("Caducado para este Usuario", b.Html)
        ' None of the three rejected tickets leaves a line.
        Assert.Equal(0, Renglones(b))
    End Sub

    <Fact>
    Public Sub NoPasaDelLimiteDeArticulosDeLaSerie()
        Preparar()
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, NumPosCarga, Producto, Volumen, Precio, Monto, Fecha) Values (800002, 2, 1, 801, 1, 21, 21, getdate())")
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "LAVA802")
        Buscar(b, "7500800")
        ' The LAVADO, the ACEITE and this ticket fill the 3 lines allowed by format 800.
        Buscar(b, "800001 ")
        ' The series' format takes 3 articles: a fourth is not added.
        Buscar(b, "800002 ")
        Assert.Equal(3, Renglones(b))
        ' Meanwhile, in another window of the session, the series is chosen again with a format of 2.
        Dim pagina = b.Html, url = b.Url
        Ejecutar("Update TTFormatoFactura Set NumArtFact = 2 Where NumFormatoFactura = 800")
        ' Reopening the chooser loads the series again, now with the limit of 2.
        b.Abrir("/privivan/facturacion/selecciona_serie.aspx?Opcion=99")
        ' Restoring the saved page makes the next post carry 3 lines against a session limit of 2.
        b.Html = pagina
        b.Url = url
        b.Enviar(New Dictionary(Of String, String) From {{"BtnRealizarFactura", "Realizar Factura"}, {"ChkImprimirFactura", "on"}})
        ' The check runs again at submit time: err=912 reports 3 grid lines against 2 in the
        ' session.
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=912&error=Grid 3&sql=Session 2", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TFacturas Where NumSerie = 800")))
        Assert.Equal(0, CInt(Valor("Select count(*) From TArticulosFactura Where NumSerie = 800")))
    End Sub

    <Fact>
    Public Sub SiLaFacturaNoSePuedeCrearNoGuardaNada()
        Preparar()
        ' The series' next number is already taken.
        Ejecutar("Insert Into TFacturas (NumSerie, NumFactura, NumEmpresa, Monto) Values (800, 500, 800, 1)")
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "800001 ")
        Buscar(b, "7500800")
        b.Enviar(New Dictionary(Of String, String) From {{"BtnRealizarFactura", "Realizar Factura"}, {"ChkImprimirFactura", "on"}})
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&ref=No se Pudo Insertar la Factura Rapida", b.Redirecciones(0))
        ' After the failed insert no article, ticket mark or movement remains, and the counter is
        ' not advanced.
        Assert.Equal(0, CInt(Valor("Select count(*) From TArticulosFactura Where NumSerie = 800")))
        Assert.Equal(0, CInt(Valor("Select NumFactura From TMovs Where NumMov = 800001")))
        Assert.Equal(0, CInt(Valor("Select count(*) From TMovs Where NumSerie = 800")))
        Assert.Equal(500, CInt(Valor("Select NumFacturaSerie From TSeriesFact Where NumSerie = 800")))
    End Sub

    <Fact>
    Public Sub SinLeerLosTiposDelUsuarioNoFacturaProductos()
        Preparar()
        ' The user's expiry is not set: the user's row is not read.
        Ejecutar("Update TUsuarios Set FechaCadMovs = Null, TiposProductos = '0000' Where NumUsuario = 800")
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "7500800")
        Assert.Contains("Usuario no tiene Autorizado a Facturar Productos", b.Html)
        Assert.Equal(0, Renglones(b))
    End Sub

    <Fact>
    Public Sub QuitarUnRenglonYAgregarOtroNoRepiteSuID()
        Preparar()
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "LAVA802")
        Buscar(b, "7500800")
        Buscar(b, "800001 ")
        Dim quitar = Regex.Matches(b.Html, "name=""([^""]+)"" value=""Quitar""")
        ' Removes the first line, the LAVADO, and then adds a LAVADO again as the third line.
        b.Enviar(New Dictionary(Of String, String) From {{quitar(0).Groups(1).Value, "Quitar"}})
        Buscar(b, "LAVA802")
        Assert.Equal(3, Renglones(b))
        quitar = Regex.Matches(b.Html, "name=""([^""]+)"" value=""Quitar""")
        ' Removing the new third line must leave ACEITE and MAGNA. If the new line had reused the
        ' ID of an earlier line, a different line would disappear.
        b.Enviar(New Dictionary(Of String, String) From {{quitar(2).Groups(1).Value, "Quitar"}})
        Assert.Equal(2, Renglones(b))
        Assert.Contains("ACEITE 800", b.Html)
        Assert.Contains("MAGNA 800", b.Html)
    End Sub

    <Fact>
    Public Sub QuitarUnTicketDejaLosDemasAgregados()
        Preparar()
        ' Ticket 80001's number is part of ticket 800012's.
        Ejecutar("Delete From TMovs Where NumMov = 80001")
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, NumPosCarga, Producto, Volumen, Precio, Monto, Fecha) Values " &
                 "(800012, 2, 1, 801, 1, 21, 21, getdate()), (80001, 2, 1, 801, 1, 22, 22, getdate())")
        Dim b As New Navegador()
        b.Abrir(Factura & "ws800")
        Buscar(b, "800012 ")
        Buscar(b, "80001 ")
        Assert.Equal(2, Renglones(b))
        ' Index 1 is ticket 80001. Its removal must not also drop 800012, whose number contains
        ' it.
        Dim quitar = Regex.Matches(b.Html, "name=""([^""]+)"" value=""Quitar""")(1).Groups(1).Value
        b.Enviar(New Dictionary(Of String, String) From {{quitar, "Quitar"}})
        Buscar(b, "800012 ")
        ' 800012 is still on the invoice, so adding it again is refused and one line remains.
        Assert.Contains("Este Movimiento ya a sido agregado a esta Factura", b.Html)
        Assert.Equal(1, Renglones(b))
    End Sub

    <Fact>
    Public Sub SinLaEstacionDeTrabajoLaFacturaAbre()
        Preparar()
        Dim b As New Navegador()
        ' The first open chooses series 800 through the workstation, before the workstation row is
        ' deleted.
        b.Abrir(Factura & "ws800")
        ' The workstation is taken out while its series stays chosen in the session.
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws800'")
        b.Abrir(Factura & "ws800")
        ' The reopened invoice needs no trip to the chooser and still shows the company.
        Assert.Empty(b.Redirecciones)
        Assert.Contains("CLIENTE OCHOCIENTOS", b.Html)
    End Sub

    <Fact>
    Public Sub SinEstacionDeTrabajoElSelectorVaAlErrorYCierraLaConexion()
        Preparar()
        ' Makes sure no workstation ws809 exists, so the chooser cannot resolve the one it is
        ' given.
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws809'")
        SinConexionesDeMas(10, Sub(k)
            Dim b As New Navegador()
            b.Abrir("/privivan/facturacion/selecciona_serie.aspx?Opcion=99&idenvalidar2=u800&adaptador=ws809")
            ' err=19 is expected, with the unknown workstation as ref.
            Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=19&ref=ws809", b.Redirecciones(0))
        End Sub)
    End Sub

    <Fact>
    Public Sub ImprimirUnaFacturaQueNoExisteCierraLaConexion()
        Preparar()
        SinConexionesDeMas(10, Sub(k)
            ' Preparar leaves TFacturas with no rows of series 800, so nothing matches and
            ' printing is expected to return "0".
            Assert.Equal("0", privivan.Facturas.ImprimirFactura(Conexion, 999, 800, 0.16, Now, True))
        End Sub)
    End Sub
End Class
