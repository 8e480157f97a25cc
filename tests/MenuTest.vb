' reportes_facturas: the operations menu its render draws, the request form, and the
' invoice reports (reporte_personalizado) that its Aceptar shows.
Public Class MenuTest
    Private Const Pagina As String = "/privivan/reportes/facturas/reportes_facturas.aspx"

    ' A user with the given key and options.
    Friend Shared Sub Usuario(ByVal numero As Integer, ByVal clave As String, ParamArray opciones() As Integer)
        ' Options are removed before the user so no rows remain for a number that no longer
        ' exists.
        Ejecutar("Delete From TOpcionesAut Where NumUsuario = @p0", numero)
        ' Deleting by number or by key keeps a different user with the same key from clashing with
        ' the new row.
        Ejecutar("Delete From TUsuarios Where NumUsuario = @p0 or Identificador = @p1", numero, clave)
        ' The key serves as both SobreNombre and Identificador; @p1 is bound once and used twice.
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador) Values (@p0, @p1, @p1)", numero, clave)
        For Each opcion In opciones
            Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (@p0, @p1)", numero, opcion)
        Next
    End Sub

    ' Station 601 at workstation ws601, series 601 with invoices 1 (paid) and 2 (owing) of
    ' company 601 in January 2024 and 3 of 602 in February.
    Private Shared Sub Facturas()
        ReportesTest.Datos()
        ' Ciudad appears in the report header (see the Toluca assertion).
        Ejecutar("Update TEstaciones Set Ciudad = 'Toluca' Where NumEs = 601")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws601'")
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs) Values ('ws601', 601)")
        Ejecutar("Delete From TSeriesFact Where NumSerie = 601")
        Ejecutar("Insert Into TSeriesFact (NumSerie, Descripcion) Values (601, 'S601')")
        Ejecutar("Delete From TFacturas Where NumSerie = 601")
        Ejecutar("Delete From TArticulosFactura Where NumSerie = 601")
        ' Invoice 1 is paid (500 of 500), invoice 2 owes all 300, and invoice 3 of company 602 is
        ' in February.
        Ejecutar("Insert Into TFacturas (NumSerie, NumFactura, NumEmpresa, TipoFactura, Fecha_Emision, Monto, MontoPagado) Values " & _
            "(601, 1, 601, 2, '2024-01-10', 500, 500), (601, 2, 601, 2, '2024-01-11', 300, 0), (601, 3, 602, 2, '2024-02-11', 700, 0)")
        Ejecutar("Insert Into TArticulosFactura (NumFactura, NumSerie, Volumen, Descripcion, Monto, TotalIEPS, TotalIVA) Values " & _
            "(1, 601, 20, 'Magna601', 500, 30, 60), (2, 601, 10, 'Magna601', 300, 15, 40)")
    End Sub

    <Fact>
    Public Sub ElMenuEscribeLasOpcionesDelUsuarioYLosCentros()
        ' u601 holds 89 plus 13 and 59; u602 only 89, which is enough to enter but not to see
        ' Ventas Manuales or the centers.
        Usuario(601, "u601", 89, 13, 59)
        Usuario(602, "u602", 89)
        Ejecutar("Delete From TCentrosSelvoto Where NumCentro = 601")
        Ejecutar("Insert Into TCentrosSelvoto (NumCentro, Descripcion) Values (601, 'Centro 601')")
        Dim html = New Navegador().Abrir(Pagina & "?idenvalidar2=u601")
        Assert.Contains("aI(""text=Ventas Manuales;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_combustibles.aspx;"");", html)
        Assert.Contains("centros_disponibles.aspx?V2=1;", html)
        ' Each row of TCentrosSelvoto becomes a menu item linking to its NumCentro.
        Assert.Contains("aI(""text=Centro 601;url=/privivan/gasolinera/operacion/ventascombustibles/redirigir_a_centro.aspx?NumCentro=601;"");", html)
        html = New Navegador().Abrir(Pagina & "?idenvalidar2=u602")
        Assert.DoesNotContain("Ventas Manuales", html)
        Assert.DoesNotContain("Centro 601", html)
        Assert.Contains("Canc. de Movimientos", html)
    End Sub

    <Fact>
    Public Sub SinLaOpcionDeReportesDeFacturasNoEntra()
        ' Without option 89 the page sends the user out before drawing anything.
        Usuario(602, "u602", 13)
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u602")
        Assert.EndsWith("/privivan/selvoto.asp?mensaje=1", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub IntervaloDeFacturasSeMuestraEnElReportePersonalizadoYSeExporta()
        Facturas()
        Usuario(601, "u601", 89)
        Dim b As New Navegador()
        Dim html = b.Abrir(Pagina & "?idenvalidar2=u601&adaptador=ws601")
        ' Before a report type is chosen, the form shows station data and the Credito choice but
        ' no invoice range.
        Assert.Contains(">Estacion 601<", html)
        Assert.Contains(">RFCE601<", html)
        Assert.Contains(">Credito</label>", html)
        Assert.DoesNotContain("CFacturaInicial", html)
        ' Choosing type 5 posts back through the TipoReporte radio, which swaps the date fields
        ' for the series list and the range.
        html = b.PostBack("TipoReporte$1", "", New Dictionary(Of String, String) From {{"TipoReporte", "5"}})
        Assert.Contains("<option value=""601"">S601</option>", html)
        Assert.DoesNotContain("CFechaInicial", html)
        html = b.Enviar(New Dictionary(Of String, String) From {{"CSerie", "601"}, {"CFacturaInicial", "1"}, {"CFacturaFinal", "2"}, {"BtnAceptar", "Aceptar"}})
        ' Aceptar carries the station, series and range to reporte_personalizado in the query
        ' string.
        Assert.EndsWith("/reportes/reportespersonalizados/reporte_personalizado.aspx?Reporte=5&NumEs=601&Serie=601&FacturaInicial=1&FacturaFinal=2", b.Redirecciones(0))
        Assert.Contains(">Intervalo de Facturas<", html)
        Assert.Contains(">Toluca<", html)
        ' Line breaks and spaces are stripped because the table cells are spread over formatted
        ' lines. Dates are day/month/year.
        Assert.Contains("<td>S601</td><td>1</td><td>10/01/2024</td><td>EMP601</td>", html.Replace(vbCrLf, "").Replace(" ", ""))
        ' Invoice 3 is outside the range 1–2.
        Assert.DoesNotContain("<td>3</td>", html)
        ' Totals for 2 invoices: amounts 500 + 300 = 800, paid 500 + 0 = 500.
        Assert.Contains("<td>2</td><td>800.0000</td><td>500.0000</td>", html)
        ' LinkTexto returns the report as tab-separated text with a header row.
        Dim texto = b.PostBack("LinkTexto", "")
        Assert.StartsWith("Serie" & vbTab & "Factura" & vbTab & "Fecha", texto)
        Assert.Contains("S601" & vbTab & "2" & vbTab & "11/01/2024" & vbTab & "EMP601", texto)
    End Sub

    <Fact>
    Public Sub ReporteDeFacturasDelPeriodoFiltraPorAdeudo()
        Facturas()
        Dim b As New Navegador()
        ' January, company EMP601 only, with the owing filter given in the query string.
        Dim html = b.Abrir("/privivan/reportes/reportespersonalizados/reporte_personalizado.aspx?Reporte=1&NumEs=601&FechaInicial=01/01/2024%2000:00&FechaFinal=31/01/2024%2023:59&TipoEmpresa=2&TTFactura=2,99&Otros=2&Orden=2&EmpresaInicial=EMP601&EmpresaFinal=EMP601")
        Assert.Contains(">Reporte de Facturas<", html)
        Assert.Contains("Del 01/01/2024 00:00 al 31/01/2024 23:59", html)
        Assert.Contains("<td>2</td>", html)
        ' Only invoice 2, which still owes, is listed; paid invoice 1 of 10/01/2024 is filtered
        ' out.
        Assert.DoesNotContain("10/01/2024", html)
    End Sub

    <Fact>
    Public Sub CancelarRegresaAlMenuDeOperacion()
        Usuario(601, "u601", 89)
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u601")
        b.Enviar(New Dictionary(Of String, String) From {{"BtnCancelar", "Cancelar"}})
        Assert.EndsWith("/privivan/selvoto_operacion.aspx", b.Redirecciones(0))
    End Sub
End Class
