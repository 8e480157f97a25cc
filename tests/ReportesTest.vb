Imports System.IO

' reporte_gasolinera and reporte_remoto: the Crystal viewer stand-in shows the report file
' and the parameters the pages compute; the text exports; the report procedures.
Public Class ReportesTest
    ''' <summary>
    ''' January 2024 at station 601, with FechaFinal 31/01/2024 23:59 and its space encoded as %20;
    ''' tests append TipoReporte and the other switches.
    ''' </summary>
    Private Const Gasolinera As String = "/privivan/reportes/repgasolinera/reporte_gasolinera.aspx?FechaInicial=01/01/2024&FechaFinal=31/01/2024%2023:59&NumEs=601"
    ''' <summary>
    ''' Same period for company 601; CadaExportacionTieneSuArchivo swaps in 602 by text replacement.
    ''' </summary>
    Private Const Remoto As String = "/privivan/remoto/reportesremoto/reporte_remoto.aspx?FechaInicial=01/01/2024&FechaFinal=31/01/2024%2023:59&NumEs=601&NumEmpresa=601"

    ' Station 601, companies 601 (credit, EMP601) and 602 (debit, EMP602), and three movements of
    ' 601 in January 2024: a payment of 1000 (balance 100 -> 1100), a sale of 250 (-> 850) and a
    ' charge of 50 to 602, the only movements of that month (the general report sums all of them).
    Friend Shared Sub Datos()
        ' Removes this class's number range and every movement of January 2024, so the period
        ' holds only the three inserted below.
        Ejecutar("Delete From TMovs Where NumMov between 600000 and 600999 or Fecha between '2024-01-01' and '2024-01-31 23:59:59'")
        Ejecutar("Delete From TEstaciones Where NumEs = 601")
        Ejecutar("Insert Into TEstaciones (NumEs, Siglas, RazonSocial, RFC) Values (601, 'E601', 'Estacion 601', 'RFCE601')")
        Ejecutar("Delete From TEmpresas Where NumEmpresa in (601, 602)")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, Siglas, RazonSocial, RFC, TipoEmpresa) Values (601, 'EMP601', 'Empresa 601', 'RFC601', 2), (602, 'EMP602', 'Empresa 602', 'RFC602', 1)")
        Ejecutar("Delete From TConductores Where NumConductor = 601")
        Ejecutar("Insert Into TConductores (NumConductor, SobreNombre, NumEmpresa) Values (601, 'Juan', 601)")
        Ejecutar("Delete From TVehiculos Where NumVehiculo = 601")
        Ejecutar("Insert Into TVehiculos (NumVehiculo, Placas, NumEmpresa) Values (601, 'ABC601', 601)")
        Ejecutar("Delete From TProductos Where Producto = 601")
        Ejecutar("Insert Into TProductos (Producto, Descripcion) Values (601, 'Magna')")
        Ejecutar("Delete From TDeptos Where NumDepto = 601")
        Ejecutar("Insert Into TDeptos (NumDepto, Descripcion) Values (601, 'Ventas')")
        ' 600001 takes company 601 from 100 to 1100, and 600002 from 1100 to 850; 600003 takes 602
        ' from 0 to -50. Only the sale has volume 12.5, kilometres 1000, invoice 7, position 1 and
        ' totalizer 5012.5, which the export and totalizer tests read back.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEs, NumEmpresa, NumConductor, NumVehiculo, NumDepto, Producto, Descripcion, Volumen, Monto, Kilometraje, NumFactura, SaldoAnt, Saldo, NumPosCarga, Totalizador) Values " & _
            "(600001, 0, '2024-01-04 10:00', 601, 601, 601, 601, 601, 601, 'Abono', 0, 1000, null, 0, 100, 1100, 0, 0), " & _
            "(600002, 3, '2024-01-05 10:00', 601, 601, 601, 601, 601, 601, 'Venta', 12.5, 250, 1000, 7, 1100, 850, 1, 5012.5), " & _
            "(600003, 1, '2024-01-06 10:00', 601, 602, 601, 601, 601, 601, 'Cargo', 0, 50, null, 0, 0, -50, 0, 0)")
    End Sub

    Private Shared Function Parametro(ByVal html As String, ByVal nombre As String) As String
        ' Reads one name and value row of the report parameters printed on the page. An absent
        ' name gives an empty string, and a value containing < is not matched.
        Return Text.RegularExpressions.Regex.Match(html, "<tr><td>" & nombre & "</td><td>([^<]*)</td></tr>").Groups(1).Value
    End Function

    Private Shared Function Reporte(ByVal html As String) As String
        ' The bound report file, taken from the div with class reporte; it is empty when no report
        ' is bound.
        Return Text.RegularExpressions.Regex.Match(html, "<div class=""reporte"">([^<]*)</div>").Groups(1).Value
    End Function

    ' The exported file that the page's script sends the browser to.
    Private Shared Function Archivo(ByVal html As String) As String
        Return Text.RegularExpressions.Regex.Match(html, "location='/privivan/radecexe/wfm.dll/Archivo\?archivo=([^']*)'").Groups(1).Value
    End Function

    <Fact>
    Public Sub GasolineraMuestraElReporteGeneralConLosTotalesDelPeriodo()
        Datos()
        Dim html = New Navegador().Abrir(Gasolinera & "&TipoReporte=2&Detallado=1&TipoEmpresa=2")
        Assert.Equal("reportesgasolinera/repmov_general.rpt", Reporte(html))
        Assert.Equal("601", Parametro(html, "NumEs"))
        ' TotalAbonos is the 1000 payment, and both sales totals are the 250 sale; the 50 charge
        ' to 602 counts in neither.
        Assert.Equal("$1,000.00", Parametro(html, "TotalAbonos"))
        Assert.Equal("$250.00", Parametro(html, "VentasEmpresas"))
        Assert.Equal("$250.00", Parametro(html, "Ventas"))
    End Sub

    <Fact>
    Public Sub GasolineraExportaLosMovimientosATextoYMandaAlArchivo()
        Datos()
        Dim html = New Navegador().Abrir(Gasolinera & "&TipoReporte=0&Archivo=1&EmpresaInicial=EMP601&EmpresaFinal=EMP601")
        ' The file is opened straight from disk, so the test must share the site's file system;
        ' the path is compared with forward slashes.
        Assert.StartsWith(Path.Combine(Sitio("privivan"), "temporales", "MovimientosGasolinera").Replace("\", "/"), Archivo(html))
        Assert.Equal("reportesgasolinera/Resumen_Ventas_Empresas.rpt", Reporte(html))
        Dim lineas = File.ReadAllLines(Archivo(html))
        ' The first line holds the station number, siglas and name. The sixth line is the sale,
        ' with volume, amount and kilometres right-aligned in 10 characters and NumMov and invoice
        ' in 7.
        Assert.Equal("601 ,E601  ,Estacion 601", lineas(0))
        Assert.Equal(6, lineas.Length)
        Assert.Equal("2024-01-05 10:00:00, 600002,ABC601,Juan,Venta,Magna,     12.50,    250.00,      1000,Ventas,      7,RFC601", lineas(5))
    End Sub

    <Fact>
    Public Sub CortesSimplificadosRecalculanLosDetallesSinCortar()
        ' Cut 601, dated 15/03/2020, with one dispatcher summary and two details, all with R = 0.
        Ejecutar("Delete From TMovs Where NumMov between 600000 and 600999")
        Ejecutar("Delete From TCortesTurnoPC Where NumCorteTurno = 601")
        Ejecutar("Delete From TCortesTurnoDetallesDesp Where NumCorteTurno = 601")
        Ejecutar("Delete From TCortesTurnoDetalles Where NumCorteTurno = 601")
        Ejecutar("Insert Into TCortesTurnoPC (NumCorteTurno, Fecha) Values (601, '2020-03-15 10:00')")
        Ejecutar("Insert Into TCortesTurnoDetallesDesp (NumCorteTurno, Producto, NumDespachador, R, VentaTotal) Values (601, 601, 601, 0, 300)")
        Ejecutar("Insert Into TCortesTurnoDetalles (NumCorteTurno, NumDespachador, NumDetalleCorteTurno, R, Monto) Values (601, 601, 1, 0, 500), (601, 601, 2, 0, 100)")
        ' Three type 2 sales of the cut: 600011 with Cancelado 0, 600012 with 1 and 600013 with 2.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, NumCorteTurno, Producto, NumDespachador, Volumen, Monto, Cancelado) Values " & _
            "(600011, 2, 601, 601, 601, 10, 200, 0), (600012, 2, 601, 601, 601, 2.5, 50, 1), (600013, 2, 601, 601, 601, 9, 999, 2)")
        ' The operations menu sets Session("cortesPC") from the fifth option of a station with
        ' NumEs > 0 (Top 1 without order), so station 601, with that option on, is the only one.
        Ejecutar("Delete From TEstaciones Where NumEs > 0")
        Ejecutar("Insert Into TEstaciones (NumEs, Siglas, RazonSocial, OpcionesEstacion) Values (601, 'E601', 'Estacion 601', '00001000')")
        Try
            MenuTest.Usuario(603, "u603", 89)
            Dim b As New Navegador()
            ' b keeps the session this page opens, and the cortes requests below run in it.
            b.Abrir("/privivan/reportes/facturas/reportes_facturas.aspx?idenvalidar2=u603")
            Const Cortes As String = "/privivan/reportes/repgasolinera/reporte_gasolinera.aspx?TipoReporte=20&FechaInicial=15/03/2020&FechaFinal=15/03/2020%2023:59&NumEs=601"
            ' TipoReporte 20 binds rep_cortes_turno_PC, and with Simplificado=1 the _ras variant.
            Assert.Equal("reportesgasolinera/rep_cortes_turno_PC.rpt", Reporte(b.Abrir(Cortes)))
            Assert.Equal("reportesgasolinera/rep_cortes_turno_PC_ras.rpt", Reporte(b.Abrir(Cortes & "&Simplificado=1")))
            ' With no cut in the period the window closes, and no report is bound.
            Assert.DoesNotContain("crystalreport", b.Abrir(Cortes.Replace("2020", "2019") & "&Simplificado=1"))
        Finally
            ' Station 601's options go back to all zeros even when an assertion fails, so later
            ' tests see it without the fifth option.
            Ejecutar("Update TEstaciones Set OpcionesEstacion = '00000000' Where NumEs = 601")
        End Try
        Dim desp = Tabla("Select R, VolumenR, MontoR From TCortesTurnoDetallesDesp Where NumCorteTurno = 601").Rows(0)
        ' 12.5 and 250 are the sums of 600011 and 600012 (10 + 2.5 and 200 + 50); 600013, with
        ' Cancelado 2, is left out, and R turns to 1.
        Assert.Equal({1D, 12.5D, 250D}, {CDec(desp("R")), CDec(desp("VolumenR")), CDec(desp("MontoR"))})
        ' Detail 1 goes from 500 to 450 while detail 2 keeps 100, and no detail of the cut keeps R
        ' = 0.
        Assert.Equal(450D, CDec(Valor("Select MontoR From TCortesTurnoDetalles Where NumCorteTurno = 601 and NumDetalleCorteTurno = 1")))
        Assert.Equal(100D, CDec(Valor("Select MontoR From TCortesTurnoDetalles Where NumCorteTurno = 601 and NumDetalleCorteTurno = 2")))
        Assert.Equal(0, CInt(Valor("Select count(*) From TCortesTurnoDetalles Where NumCorteTurno = 601 and R = 0")))
    End Sub

    <Fact>
    Public Sub RemotoMuestraElEstadoDeCuentaConSaldosYTotales()
        Datos()
        Dim html = New Navegador().Abrir(Remoto & "&TipoReporte=0&Detallado=0")
        Assert.Equal("reportesremoto/repmov_remoto_res.rpt", Reporte(html))
        Assert.Equal("601", Parametro(html, "NumEmpresa"))
        ' SaldoInicial is 600001's SaldoAnt of 100 and SaldoFinal is 600002's Saldo of 850;
        ' Movimientos is 1000 - 250 = 750, the net change of company 601 only.
        Assert.Equal("$100.00", Parametro(html, "SaldoInicial"))
        Assert.Equal("$850.00", Parametro(html, "SaldoFinal"))
        Assert.Equal("$1,000.00", Parametro(html, "TotalAbonos"))
        Assert.Equal("$250.00", Parametro(html, "Ventas"))
        Assert.Equal("$750.00", Parametro(html, "Movimientos"))
    End Sub

    <Fact>
    Public Sub RemotoExportaLosSaldosYMovimientosDeLaEmpresa()
        Datos()
        Dim html = New Navegador().Abrir(Remoto & "&TipoReporte=13&Detallado=1")
        ' Detallado=1 writes a MovimientosRemoto file that starts with the company's number,
        ' siglas and name.
        Assert.StartsWith(Path.Combine(Sitio("privivan"), "temporales", "MovimientosRemoto").Replace("\", "/"), Archivo(html))
        Dim texto = File.ReadAllText(Archivo(html))
        Assert.StartsWith("601 ,EMP601  ,Empresa 601", texto)
        Assert.Contains("2024-01-05 10:00:00, 600002,ABC601,Juan,Venta,Magna,     12.50,    250.00,      1000,Ventas,      7", texto)
        ' The footer carries the same 100, 1000, 750 and 850 that the on-page parameters show for
        ' this company.
        Assert.Contains("   Saldo Inicial              $100.00  Total Abonos            $1,000.00    Total de Movimientos              $750.00", texto)
        Assert.Contains("   Saldo Final                $850.00", texto)
    End Sub

    ' The export only sends the browser to its file: no report is bound after it.
    <Fact>
    Public Sub RemotoExportaSinUnReporteVacio()
        Datos()
        Dim html = New Navegador().Abrir(Remoto & "&TipoReporte=13&Detallado=0")
        Assert.StartsWith("601 ,EMP601", File.ReadAllText(Archivo(html)))
        Assert.DoesNotContain("crystalreport", html)
    End Sub

    ' Two exports in a row, the first not yet downloaded: each keeps its own file.
    <Fact>
    Public Sub CadaExportacionTieneSuArchivo()
        Datos()
        Dim primero = Archivo(New Navegador().Abrir(Remoto & "&TipoReporte=13&Detallado=1"))
        ' The exports are named apart, so writing the second file leaves the first one's text
        ' intact: 601 in the first, 602 in the second.
        Dim segundo = Archivo(New Navegador().Abrir(Remoto.Replace("NumEmpresa=601", "NumEmpresa=602") & "&TipoReporte=13&Detallado=1"))
        Assert.StartsWith("601 ,EMP601", File.ReadAllText(primero))
        Assert.StartsWith("602 ,EMP602", File.ReadAllText(segundo))
        primero = Archivo(New Navegador().Abrir(Gasolinera & "&TipoReporte=0&Archivo=1&EmpresaInicial=EMP601&EmpresaFinal=EMP601"))
        segundo = Archivo(New Navegador().Abrir(Gasolinera & "&TipoReporte=0&Archivo=1&EmpresaInicial=EMP602&EmpresaFinal=EMP602"))
        Assert.Equal(6, File.ReadAllLines(primero).Length)
        ' EMP601's gasolinera export has one line more than EMP602's, six against five.
        Assert.Equal(5, File.ReadAllLines(segundo).Length)
    End Sub

    <Fact>
    Public Sub RemotoBitacoraCombinadaCorreElProcedimientoAntesDelReporte()
        Datos()
        ' TipoReporte 14 takes the driver and the description filter, and the page passes
        ' NumConductor on to the report.
        Dim html = New Navegador().Abrir(Remoto & "&TipoReporte=14&NumConductor=601&BitacoraCombinada=Venta")
        Assert.Equal("reportesremoto/Bitacora_remoto.rpt", Reporte(html))
        Assert.Equal("601", Parametro(html, "NumConductor"))
    End Sub

    ' The procedures, called as the pages call them.
    <Fact>
    Public Sub ProcedimientosDeLaGasolineraDevuelvenSusRenglones()
        Datos()
        ' Set DateFormat dmy makes day-first literals such as 31/01/2024 parse; ResumenGasolinera
        ' returns three rows for station 601's January movements.
        Dim t = Tabla("Set DateFormat dmy Exec ResumenGasolinera 601, '01/01/2024', '31/01/2024 23:59'")
        Assert.Equal(3, t.Rows.Count)
        Assert.Equal(250D, CDec(t.Select("TipoMov = 3")(0)("Monto")))

        ' By 04/01/2024 23:59 only 600001 has happened, so the single row returned shows EMP601's
        ' balance of 1100.
        t = Tabla("Set DateFormat dmy Exec ReporteSaldos 'EMP601', 'EMP602', '04/01/2024 23:59', 2")
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(1100D, CDec(t.Rows(0)("Saldo")))

        ' At month end EMP601 stands at 850 and is the first row.
        t = Tabla("Set DateFormat dmy Exec ReporteCredito 'EMP601','EMP602','31/01/2024 23:59'")
        Assert.Equal("EMP601", t.Rows(0)("Siglas"))
        Assert.Equal(850D, CDec(t.Rows(0)("Saldo")))

        ' Differences over the month: 601 goes from 100 to 850, a difference of 750, and 602 goes
        ' from 0 to -50, a difference of -50.
        t = Tabla("Set DateFormat dmy Exec ReporteCreditoDiferencial 'EMP601','EMP602','01/01/2024','31/01/2024 23:59'")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(750D, CDec(t.Rows(0)("Diferencia")))
        Assert.Equal(-50D, CDec(t.Rows(1)("Diferencia")))

        t = Tabla("Set DateFormat dmy Exec ReporteDebito 'EMP601','EMP602','01/01/2024','31/01/2024 23:59', 1")
        Assert.Equal("EMP602", t.Rows(0)("Siglas"))
        ' EMP602's only movement is the 50 charge: Cargos 50, no consumption and a final balance
        ' of -50.
        Assert.Equal({50D, 0D, -50D}, {CDec(t.Rows(0)("Cargos")), CDec(t.Rows(0)("Consumos")), CDec(t.Rows(0)("SaldoFinal"))})

        t = Tabla("Set Dateformat dmy Exec dbo.BitacoraCombinada '01/01/2024', '31/01/2024 23:59', 601, 'Venta'")
        ' Only 600002 has the description Venta, so one row comes back, with that vehicle's
        ' plates.
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("ABC601", t.Rows(0)("Placas"))
    End Sub

    <Fact>
    Public Sub TotalizadoresYEntradasSalidasDevuelvenSusRenglones()
        Datos()
        Ejecutar("Delete From TPosCarga Where NumEs = 601")
        ' Position 1 of station 601 sells product 601, matching the sale's NumPosCarga 1.
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, Producto1) Values (601, 1, 601)")
        Dim html = New Navegador().Abrir(Gasolinera & "&TipoReporte=17&PosCargaAut=1")
        Assert.Equal("reportesgasolinera/rep_totalizador.rpt", Reporte(html))
        Dim t = Tabla("Set DateFormat dmy Exec ReporteTotalizadoresCoves '01/01/2024', '31/01/2024 23:59'")
        Dim fila = t.Select("NumEs = 601")(0)
        ' The sale's totalizer of 5012.5 less its volume of 12.5 gives the initial 5000.
        Assert.Equal({5000D, 5012.5D, 12.5D, 250D}, {CDec(fila("TotalizadorInicial")), CDec(fila("TotalizadorFinal")), CDec(fila("Volumen")), CDec(fila("Monto"))})

        Ejecutar("Delete From TEntradasSalidas Where Producto = 601")
        ' Two type 3 entries and one type 4 exit; the 7 of 11 February falls outside January.
        Ejecutar("Insert Into TEntradasSalidas (NumEs, Producto, Cantidad, TipoEntradaSalida, Fecha) Values (601, 601, 20, 3, '2024-01-10'), (601, 601, 4, 4, '2024-01-11'), (601, 601, 7, 3, '2024-02-11')")
        t = Tabla("Set DateFormat dmy Exec ReporteEntradasSalidas '01/01/2024','31/01/2024 23:59'")
        fila = t.Select("Producto = 601")(0)
        ' Entradas sums type 3 within the period (20) and Salidas sums type 4 (4).
        Assert.Equal({20D, 4D}, {CDec(fila("Entradas")), CDec(fila("Salidas"))})
    End Sub
End Class
