' autoservicio_visual: the coves self-service panel, with its pump tiles.
Public Class AutoservicioVisualTest
    ''' <summary>
    ''' Both Bandera=152 and the attendant key d520 are needed. Without Bandera the page sends the
    ''' user to coves.aspx?session=1.
    ''' </summary>
    Private Const Pagina As String = "/coves/gasolinera/autoservicio/autoservicio_visual.aspx?Bandera=152&idenvalidar=d520"

    ' Station 520 (coves user u520), attendant d520; self-service pumps 520 (waiting, sale 520 of
    ' company E520 and driver 520) and 521 (dispatching); pump 522 in normal mode.
    Private Function Panel() As Navegador
        ModoOperacionTest.Estacion(520)
        ' The deletes let the inserts below run again in every test after the shared station 520
        ' setup.
        Ejecutar("Delete From TDespachadores Where NumDesp = 520")
        Ejecutar("Delete From TConductores Where NumConductor = 520")
        Ejecutar("Delete From TEmpresas Where NumEmpresa = 520")
        Ejecutar("Delete From TMovs Where NumMov = 520")
        Ejecutar("Insert Into TDespachadores (NumDesp, SobreNombre, Identificador) Values (520, 'Despachador 520', 'd520')")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, Siglas) Values (520, 'Empresa 520', 'E520')")
        Ejecutar("Insert Into TConductores (NumConductor, SobreNombre, NumEmpresa) Values (520, 'Conductor 520', 520)")
        Ejecutar("Insert Into TMovs (NumMov, NumEs, Monto) Values (520, 520, 150)")
        ' Pump 520 carries a finished sale with company, driver, amounts and two display lines,
        ' all checked later; MontoAut 300 is what appears as $300.00 in the details. Pump 522 is
        ' in mode 2, and the panel draws no tile for it.
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, Descripcion, ModoOperacion, EstadoActual, NumEmpresa, NumConductor, Monto, Volumen, NumMov, SecDespacho, MontoAut, DisplayR1, DisplayR2) Values " & _
                 "(520, 520, 'Bomba 520', 3, 1, 520, 520, 150, 7.5, 520, 2, 300, 'Magna 150.00', 'Litros 7.50'), " & _
                 "(520, 521, 'Bomba 521', 3, 7, 520, 0, 0, 0, 0, 0, 0, '', ''), (520, 522, 'Bomba 522', 2, 1, 520, 0, 0, 0, 0, 0, 0, '', '')")
        Dim b As New Navegador()
        ' Signing in for station 520 comes before opening the panel, which then takes the
        ' self-service pumps for d520.
        ModoOperacionTest.Entrar(b, 520, 520)
        b.Abrir(Pagina)
        Return b
    End Function

    Private Shared Function Boton(ByVal nombre As String, Optional ByVal bomba As String = "520", Optional ByVal monto As String = "") As Dictionary(Of String, String)
        ' Clicking an image button sends name.x and name.y, the click coordinates, which is how
        ' ASP.NET recognises the click. The pump and the prepayment amount travel in the
        ' CNumPosCarga and CMontoPrepago fields.
        Return New Dictionary(Of String, String) From {{nombre & ".x", "1"}, {nombre & ".y", "1"}, {"CNumPosCarga", bomba}, {"CMontoPrepago", monto}}
    End Function

    Private Shared Sub Estado(ByVal bomba As Integer, ByVal estadoActual As Integer, ByVal prePago As Decimal)
        ' @p0 is the pump, @p1 the state and @p2 the prepayment, following the order of the values
        ' given to Ejecutar.
        Ejecutar("Update TPosCarga Set EstadoActual = @p1, PrePago = @p2 Where NumEs = 520 and NumPosCarga = @p0", bomba, estadoActual, prePago)
    End Sub

    Private Shared Function PrePago(ByVal bomba As Integer) As Decimal
        Return CDec(Valor("Select PrePago From TPosCarga Where NumEs = 520 and NumPosCarga = @p0", bomba))
    End Function

    <Fact>
    Public Sub ElDespachadorTomaElAutoservicioYVeCadaBombaYSusDatos()
        Dim b = Panel()
        ' Only the two pumps in mode 3 are taken, each marked d520.
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 520 and IdPrePago = 'd520'")))
        ' Tile images are named PC<pump>-<state>: PC520-1 is pump 520 in state 1 and PC521-7 is
        ' pump 521 in state 7. P1 is the first tile.
        Assert.Contains("src=""/coves/design/imgautoservicio/PC520-1.jpg""", b.Html)
        Assert.Contains("<span id=""P1_LMonto"">$150.00</span>", b.Html)
        Assert.Contains("<span id=""P1_LSiglas"">E520</span>", b.Html)
        Assert.Contains("src=""/coves/design/imgautoservicio/PC521-7.jpg""", b.Html)
        Assert.DoesNotContain("PC522-", b.Html)

        ' Actualizar with pump 520 chosen shows its details: the first display line, the company,
        ' the driver and the authorised amount.
        b.Enviar(New Dictionary(Of String, String) From {{"CNumPosCarga", "520"}, {"BtnActualizar", "Actualizar"}})
        For Each texto In {">Magna 150.00<", ">Empresa 520<", ">Conductor<", ">Conductor 520<", ">$300.00<"}
            Assert.Contains(texto, b.Html)
        Next
    End Sub

    <Fact>
    Public Sub SinBanderaOConUnaLlaveQueNoEsDeDespachadorNoTomaNada()
        Dim b = Panel()
        ' IdPrePago is cleared first, so the final count proves that neither visit took a pump.
        Ejecutar("Update TPosCarga Set IdPrePago = '' Where NumEs = 520")
        b.Abrir("/coves/gasolinera/autoservicio/autoservicio_visual.aspx?idenvalidar=d520")
        Assert.EndsWith("/coves/coves.aspx?session=1", b.Redirecciones(0))
        ' x520 is no attendant's key, so the page ends at the error page.
        b.Abrir("/coves/gasolinera/autoservicio/autoservicio_visual.aspx?Bandera=152&idenvalidar=x520")
        Assert.Contains("/coves/comunes/error.aspx?back=-1&err=-1", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 520 and IdPrePago <> ''")))
    End Sub

    <Fact>
    Public Sub PrepagoSumaSoloSiElEstadoLoPermiteYPreguntaSiYaHabia()
        Dim b = Panel()
        ' The first prepayment goes in directly. A second one on a pump already holding $100.00
        ' asks first and changes nothing until the empty-key postback. After that the amounts add:
        ' 100 + 50 = 150.
        b.Enviar(Boton("BtnPrepago", "520", "100"))
        Assert.Equal(100D, PrePago(520))
        b.Enviar(Boton("BtnPrepago", "520", "50"))
        Assert.Contains("confirm('Esta Posicion de Carga ya tiene $100.00 prepagados", b.Html)
        Assert.Equal(100D, PrePago(520))
        b.PostBack("Mensaje", "")
        Assert.Equal(150D, PrePago(520))

        ' Pump 521 is in state 7, where a prepayment is refused with an alert and the column stays
        ' 0.
        b.Enviar(Boton("BtnPrepago", "521", "80"))
        Assert.Contains("alert('No se puede hacer un Prepago a esta Posicion de Carga ya que su estado no lo permite')", b.Html)
        Assert.Equal(0D, PrePago(521))
    End Sub

    <Fact>
    Public Sub PrepagoAUnaBombaQueNoEstaVaALaPaginaDeError()
        Dim b = Panel()
        ' Pump 529 has no row in TPosCarga, so the prepayment ends on the error page.
        b.Enviar(Boton("BtnPrepago", "529", "100"))
        Assert.Contains("/coves/comunes/error.aspx?back=-1&err=-1&error=", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub ActualizarSinBombaElegidaVaALaPaginaDeError()
        Dim b = Panel()
        ' With no pump chosen, the refresh ends on the error page with an empty ref.
        b.Enviar(New Dictionary(Of String, String) From {{"CNumPosCarga", ""}, {"BtnActualizar", "Actualizar"}})
        Assert.Contains("/coves/comunes/error.aspx?back=-1&err=-1&ref=&error=", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub CambioDevuelveElPrepagoTrasConfirmar()
        Dim b = Panel()
        ' State 8 with 40 prepaid sets up a finished sale with change to return.
        Estado(520, 8, 40)
        b.Enviar(Boton("BtnCambio"))
        Assert.Contains("devolver $40.00 de cambio", b.Html)
        ' Confirming with key 520 returns the 40 as change: the prepayment becomes 0 and the pump
        ' goes back to state 1.
        b.PostBack("Mensaje", "520")
        Assert.Equal(0D, PrePago(520))
        Assert.Equal(1, CInt(Valor("Select EstadoActual From TPosCarga Where NumEs = 520 and NumPosCarga = 520")))
    End Sub

    <Fact>
    Public Sub TicketSeEncolaUnaSolaVezYFacturaAbreLaFacturacion()
        Dim b = Panel()
        ' The ticket is queued on printer 3 with the sale's 150. The second click only alerts, so
        ' just one queue row remains.
        b.Enviar(Boton("BtnTicket"))
        Assert.Equal(1, CInt(Valor("Select count(*) From TImpresionesPend Where NumEs = 520 and NumMov = 520 and NumImpresora = 3 and Monto = 150")))
        b.Enviar(Boton("BtnTicket"))
        Assert.Contains("alert('Esta Venta ya esta en la Cola de Impresion')", b.Html)
        ' Factura here opens the billing page in a new window instead of redirecting.
        b.Enviar(Boton("BtnFactura"))
        Assert.Contains("window.open(""/privivan/facturacion/listar_empresas_factura.aspx?opcion=5&NumMov=520""", b.Html)
    End Sub

    <Fact>
    Public Sub ReautorizaSoloUnaVentaTerminadaConPrepago()
        Dim b = Panel()
        ' In state 1 with no prepayment, reauthorisation is refused.
        b.Enviar(Boton("BtnReautorizar"))
        Assert.Contains("alert('No se puede Reautorizar Venta", b.Html)
        ' After a finished sale with 40 prepaid, it asks first. On yes the pump returns to state 1
        ' and, unlike Cambio, keeps its 40.
        Estado(520, 8, 40)
        b.Enviar(Boton("BtnReautorizar"))
        Assert.Contains("confirm('¿Estás Seguro que deseas Reautorizar la Venta", b.Html)
        b.PostBack("Mensaje", "520")
        Assert.Equal(1, CInt(Valor("Select EstadoActual From TPosCarga Where NumEs = 520 and NumPosCarga = 520")))
        Assert.Equal(40D, PrePago(520))
    End Sub
End Class
