' autoservicio (privivan): the station's self-service pumps, their prepayments and sales.
Public Class AutoservicioTest
    ''' <summary>
    ''' Each test appends idenvalidar2, the user's key, and adaptador, the workstation; ws530
    ''' belongs to station 530 through the TEstacionesTrabajo row inserted below.
    ''' </summary>
    Private Const Pagina As String = "/privivan/gasolinera/operacion/autoservicio/autoservicio.aspx"

    ' Workstation ws530 of station 530 (self-service printer 2); user u530 holds option 67 and is
    ' attendant 530 too, user u531 does not; pumps 530 (sale 530 of 150) and 531 in self-service.
    Private Sub Estacion()
        ModoOperacionTest.Estacion(530)
        ' The deletes come before the inserts so that every run starts from the same rows,
        ' whatever an earlier run left. The printer number set here is the one the Ticket check
        ' expects.
        Ejecutar("Update TEstaciones Set NumImpAutoServicio = 2 Where NumEs = 530")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws530'")
        Ejecutar("Delete From TUsuarios Where NumUsuario in (530, 531)")
        Ejecutar("Delete From TOpcionesAut Where NumUsuario in (530, 531)")
        Ejecutar("Delete From TDespachadores Where NumDesp = 530")
        Ejecutar("Delete From TMovs Where NumMov = 530")
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs) Values ('ws530', 530)")
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador) Values (530, 'Usuario 530', 'u530'), (531, 'Usuario 531', 'u531')")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (530, 67)")
        Ejecutar("Insert Into TDespachadores (NumDesp, SobreNombre, Identificador) Values (530, 'Despachador 530', 'u530')")
        Ejecutar("Insert Into TMovs (NumMov, NumEs, Monto) Values (530, 530, 150)")
        ' Pump 530 carries sale 530 (amount 150), which the Ticket and Factura clicks use. Pump
        ' 531 has no sale (NumMov 0). The list is expected to show both Fin de Despacho and
        ' Despachando for these two states.
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, Descripcion, ModoOperacion, EstadoActual, NumMov) Values (530, 530, 'Bomba 530', 3, 8, 530), (530, 531, 'Bomba 531', 3, 7, 0)")
    End Sub

    ' Clicks a row's button (Prepago, Cambio, Ticket, Factura); the first row is pump 530.
    Private Shared Function Fila(ByVal b As Navegador, ByVal boton As String, Optional ByVal cantidad As String = "") As String
        ' Row controls are named DatosPosCarga$ctl02$..., with ctl02 being the grid's first data
        ' row. The regex takes the name of the submit button whose value is boton. boton goes into
        ' the pattern unescaped, so it must be plain text such as the four button captions.
        Dim nombre = Text.RegularExpressions.Regex.Match(b.Html, "name=""(DatosPosCarga\$ctl02\$[^""]+)"" value=""" & boton & """").Groups(1).Value
        ' The row's Cantidad box is always sent. It is empty unless a prepayment amount is given.
        Return b.Enviar(New Dictionary(Of String, String) From {{nombre, boton}, {"DatosPosCarga$ctl02$Cantidad", cantidad}})
    End Function

    Private Shared Function PrePago() As Decimal
        Return CDec(Valor("Select PrePago From TPosCarga Where NumEs = 530 and NumPosCarga = 530"))
    End Function

    <Fact>
    Public Sub ListaLasBombasYManejaPrepagoCambioTicketYFactura()
        Estacion()
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u530&adaptador=ws530")
        For Each texto In {">Usuario 530<", ">Estacion 530<", ">Despachador 530<", "cambio(0.0000, 530)", ">Fin de Despacho<", ">Despachando<"}
            Assert.Contains(texto, b.Html)
        Next
        ' Opening the page takes both self-service pumps for u530 and marks each with that key in
        ' IdPrePago.
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 530 and IdPrePago = 'u530'")))

        Fila(b, "Prepago", "100")
        ' A prepayment of 100 is stored at once and listed as $100.00.
        Assert.Equal(100D, PrePago())
        Assert.Contains(">$100.00<", b.Html)

        Fila(b, "Cambio")
        ' Cambio only asks first. The prepayment stays 100 until the confirmation posts back to
        ' the Mensaje control with key 530, the pump number; after that it is 0.
        Assert.Contains("confirm('¿Estás Seguro que deseas devolver 100.0000 de cambio a la Posición 530')", b.Html)
        Assert.Equal(100D, PrePago())
        b.PostBack("Mensaje", "530")
        Assert.Equal(0D, PrePago())

        Fila(b, "Ticket")
        ' Ticket queues one pending print of sale 530 (amount 150) on printer 2, the
        ' NumImpAutoServicio set in Estacion. A second click finds the sale already queued and
        ' alerts instead.
        Assert.Equal(1, CInt(Valor("Select count(*) From TImpresionesPend Where NumEs = 530 and NumMov = 530 and NumImpresora = 2 and Monto = 150")))
        Fila(b, "Ticket")
        Assert.Contains("alert('Esta Venta ya esta en la Cola de Impresion')", b.Html)

        b.Enviar(New Dictionary(Of String, String) From {{"BtnActualizar", "Actualizar"}})
        Assert.Contains(">Bomba 531<", b.Html)
        ' Factura on pump 530 redirects to billing with opcion=5 and the pump's sale number.
        Fila(b, "Factura")
        Assert.EndsWith("/privivan/facturacion/listar_empresas_factura.aspx?opcion=5&NumMov=530", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub SalirLiberaElAutoservicio()
        Estacion()
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u530&adaptador=ws530")
        b.Enviar(New Dictionary(Of String, String) From {{"BtnCancela", "Salir"}})
        ' Leaving redirects to clean.aspx with the station and user, and it releases every pump
        ' the page took.
        Assert.EndsWith("/privivan/comunes/clean.aspx?NumEs=530&idenvalidar=u530", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 530 and IdPrePago <> ''")))
    End Sub

    <Fact>
    Public Sub SinLaOpcion67NoEntra()
        Estacion()
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u531&adaptador=ws530")
        ' Without option 67 the user is sent away with mensaje=1, and no pump is taken.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx?mensaje=1", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 530 and IdPrePago <> ''")))
    End Sub

    <Fact>
    Public Sub UnPrepagoQueNoSePuedeGuardarVaAlError()
        Estacion()
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u530&adaptador=ws530")
        ' More than the prepayment column holds.
        Fila(b, "Prepago", "100000000000000")
        ' The failed save ends on the error page and leaves the prepayment at 0.
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1", b.Redirecciones(0))
        Assert.Equal(0D, PrePago())
    End Sub
End Class
