' corte_turno_pc2: the shift cut of chosen pumps, gated by option 53.
Public Class CorteTurnoTest
    Private Const Pagina As String = "/privivan/gasolinera/administracion/corteturno/corte_turno_pc2.aspx"
    ''' <summary>
    ''' The query ends with idenvalidar2=, so each test appends the login it acts as. PosAut lists
    ''' the pumps to cut and FechaHasta is the moment the cut closes.
    ''' </summary>
    Private Const Consulta As String = "?PosAut=401,402&NumEs=402&FechaHasta=10/01/2024 12:00&adaptador=ws402&idenvalidar2="

    ' Station 402 (workstation ws402) with pumps 401 (cut last at 6:00, products 411 and 412) and 402
    ' (cut last at 8:00, product 411); three sales to cut (350.50, 35 l) and four that are not
    ' (before the pump's cut, already cut, after FechaHasta, not a sale). u404 holds option 53.
    Public Sub New()
        Ejecutar("Delete From TUsuarios Where NumUsuario in (404, 405)")
        Ejecutar("Delete From TOpcionesAut Where NumUsuario in (404, 405)")
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador) Values (404, 'Dora', 'u404'), (405, 'Eli', 'u405')")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (404, 53)")
        Ejecutar("Delete From TEstaciones Where NumEs = 402")
        Ejecutar("Insert Into TEstaciones (NumEs, RazonSocial) Values (402, 'Estacion 402')")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws402'")
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs) Values ('ws402', 402)")
        Ejecutar("Delete From TProductos Where Producto in (411, 412)")
        Ejecutar("Insert Into TProductos (Producto, Descripcion, Tipo) Values (411, 'Magna 411', 1), (412, 'Premium 412', 1)")
        Ejecutar("Delete From TPosCarga Where NumPosCarga in (401, 402)")
        ' FechaCorte is where each pump's uncut sales start: 06:00 for pump 401 and 08:00 for pump
        ' 402, which has no second product (0).
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, Descripcion, Producto1, Producto2, FechaCorte) Values " &
                 "(402, 401, 'Bomba 401', 411, 412, '10/01/2024 06:00'), (402, 402, 'Bomba 402', 411, 0, '10/01/2024 08:00')")
        Ejecutar("Delete From TMovs Where NumEs = 402")
        ' Pump 401 counts 401 (100, 10 l) and 402 (50.5, 5 l); pump 402 counts 403 (200, 20 l).
        ' That gives 350.5 and 35 l. 404 is before pump 402's cut, 405 already has cut 7, 406 is
        ' after 12:00, and 407 has TipoMov 0.
        Ejecutar("Insert Into TMovs (NumMov, NumEs, NumPosCarga, Producto, TipoMov, NumDespachador, Monto, Volumen, Fecha, NumCorteTurno) Values " &
                 "(401, 402, 401, 411, 2, 401, 100, 10, '10/01/2024 07:00', 0), (402, 402, 401, 412, 3, 402, 50.5, 5, '10/01/2024 09:00', 0), " &
                 "(403, 402, 402, 411, 2, 401, 200, 20, '10/01/2024 09:30', 0), (404, 402, 402, 411, 2, 401, 999, 99, '10/01/2024 07:00', 0), " &
                 "(405, 402, 401, 411, 2, 401, 999, 99, '10/01/2024 07:30', 7), (406, 402, 401, 411, 2, 401, 999, 99, '10/01/2024 13:00', 0), " &
                 "(407, 402, 401, 411, 0, 401, 999, 99, '10/01/2024 10:00', 0)")
        ' The two detail tables are cleared before TCortesTurnoPC because their Where reads it. In
        ' the other order the subqueries would find no cuts and leave the detail rows behind.
        Ejecutar("Delete From TCortesTurnoDetalles Where NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC Where NumEs = 402)")
        Ejecutar("Delete From TCortesTurnoDetallesDesp Where NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC Where NumEs = 402)")
        Ejecutar("Delete From TCortesTurnoPC Where NumEs = 402")
        ' The process date is cleared so a test can tell whether the cut sets it.
        Ejecutar("Update TProcesos Set Fecha = null Where Programa = 3 and TipoProceso = 3")
    End Sub

    <Fact>
    Public Sub SinElPermisoVaAlMenuDeOperacion()
        Dim b As New Navegador()
        b.Abrir(Pagina & Consulta & "u405")
        ' u405 holds no options, so it is sent back with mensaje=1.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx?mensaje=1", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub MuestraLasVentasSinCortarDeCadaBomba()
        Dim b As New Navegador()
        b.Abrir(Pagina & Consulta & "u404")
        Assert.Empty(b.Redirecciones)
        ' Pump 401 adds up to 10 + 5 = 15 l and 100 + 50.5 = 150.5. The column between volume and
        ' amount is not checked (.*?), and the last column is the pump's FechaCorte.
        Assert.Matches("<td>401</td><td>Bomba 401</td><td>15.0000</td><td>.*?</td><td>150.5000</td><td>10/01/2024 06:00:00</td>", b.Html)
        Assert.Matches("<td>402</td><td>Bomba 402</td><td>20.0000</td><td>.*?</td><td>200.0000</td><td>10/01/2024 08:00:00</td>", b.Html)
        Dim campos = b.Campos()
        Assert.Equal("350.5", campos("CMontoTotal"))
        Assert.Equal("35", campos("CVolumenTotal"))
        ' The start matches pump 401's 06:00, the earlier of the two pumps' FechaCorte.
        Assert.Equal("10/01/2024 06:00:00", campos("CFechaInicial"))
    End Sub

    <Fact>
    Public Sub AplicarCorteCortaLasVentasYMueveLaFechaDeCorte()
        Dim b As New Navegador()
        b.Abrir(Pagina & Consulta & "u404")
        b.Enviar(New Dictionary(Of String, String) From {{"CDescripcion", "Turno 402"}, {"BtnAplicarCorte", "Aplicar Corte"}})
        Assert.EndsWith("/privivan/gasolinera/administracion/corteturno/listar_despachadores_iniciar_corte_masivo_sencillo.aspx?IrA=1", b.Redirecciones(0))
        Dim corte = Tabla("Select NumCorteTurno, Fecha, NumUsuario, Descripcion, CorteCerrado From TCortesTurnoPC Where NumEs = 402")
        Assert.Equal(1, corte.Rows.Count)
        Dim n As Integer = CInt(corte.Rows(0)("NumCorteTurno"))
        ' The cut is dated at FechaHasta, not at the moment it was applied.
        Assert.Equal(New Date(2024, 1, 10, 12, 0, 0), corte.Rows(0)("Fecha"))
        Assert.Equal({"404", "Turno 402", "0"}, {CStr(corte.Rows(0)("NumUsuario")), CStr(corte.Rows(0)("Descripcion")), CStr(corte.Rows(0)("CorteCerrado"))})
        ' Only the three sales counted on the page receive the new cut number; 404 to 407 keep 0
        ' or 7.
        Assert.Equal("401,402,403", Lista("Select NumMov From TMovs Where NumEs = 402 and NumCorteTurno = @p0 Order By NumMov", n))
        Assert.Equal("401:300,402:50.5", Lista("Select NumDespachador, Monto From TCortesTurnoDetalles Where NumCorteTurno = @p0 and NumDetalleCorteTurno = 1 Order By NumDespachador", n))
        ' Per product and dispatcher: product 411 by 401 is 100 + 200 = 300, and product 412 by
        ' 402 is 50.5.
        Assert.Equal("411:401:300,412:402:50.5", Lista("Select Producto, NumDespachador, VentaTotal From TCortesTurnoDetallesDesp Where NumCorteTurno = @p0 Order By Producto", n))
        ' Both chosen pumps now start their next cut at FechaHasta.
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumPosCarga in (401, 402) and FechaCorte = '10/01/2024 12:00'")))
        Assert.IsType(Of Date)(Valor("Select Fecha From TProcesos Where Programa = 3 and TipoProceso = 3"))
    End Sub

    <Fact>
    Public Sub UnPasoQueFallaDejaLaBaseComoEstaba()
        ' TPosCargaASP is left holding only pump 499. If it still holds just 499 afterwards,
        ' whatever the failed cut wrote there was undone.
        Ejecutar("Delete From TPosCargaASP")
        Ejecutar("Insert Into TPosCargaASP (NumEs, NumPosCarga) Values (402, 499)")
        Dim b As New Navegador()
        ' A station number out of range passes the page's number check but not the procedure's.
        b.Abrir(Pagina & Consulta.Replace("NumEs=402", "NumEs=99999999999") & "u404")
        b.Enviar(New Dictionary(Of String, String) From {{"CDescripcion", "Turno 402"}, {"BtnAplicarCorte", "Aplicar Corte"}})
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&ref=&error=", b.Redirecciones(0))
        Assert.Equal("499", Lista("Select NumPosCarga From TPosCargaASP"))
        Assert.Equal(0, CInt(Valor("Select count(*) From TCortesTurnoPC Where NumUsuario = 404")))
        ' 0 and 7 are the seeded values, so any other cut number here would have been written by
        ' the failed cut.
        Assert.Equal(0, CInt(Valor("Select count(*) From TMovs Where NumEs = 402 and NumCorteTurno not in (0, 7)")))
        Assert.Equal(1, CInt(Valor("Select count(*) From TPosCarga Where NumPosCarga = 401 and FechaCorte = '10/01/2024 06:00'")))
        ' The process date stays null, so that step was rolled back too.
        Assert.Equal(DBNull.Value, Valor("Select Fecha From TProcesos Where Programa = 3 and TipoProceso = 3"))
    End Sub

    ' The rows as "a:b,c:d".
    Private Shared Function Lista(ByVal sql As String, ParamArray valores() As Object) As String
        ' Columns are joined with ":" and rows with ",". Decimals are printed with "0.####" in the
        ' invariant culture, so 50.5000 becomes "50.5" and 300.0000 becomes "300" whatever the
        ' machine's culture. Any other value goes through CStr, so a selected column must not be
        ' null.
        Return String.Join(",", Tabla(sql, valores).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(":", r.ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDec(v).ToString("0.####", Globalization.CultureInfo.InvariantCulture), CStr(v))))))
    End Function
End Class
