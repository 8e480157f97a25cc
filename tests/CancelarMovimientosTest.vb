Imports System.Text.RegularExpressions

' cancelar_movimientos: finding a movement and cancelling it.
Public Class CancelarMovimientosTest
    Private Const Pagina As String = "/privivan/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx"

    ' User u711 (option 101), company 711 with balance 500, movements 700101-700199 on 15/06/2008.
    Private Shared Sub Datos()
        ' The user, companies 711-719 and movements 700100-700199 are cleared first. Each test
        ' then sees only what it inserts, and the company search meets no leftovers.
        Ejecutar("Delete From TOpcionesAut Where NumUsuario = 711")
        Ejecutar("Delete From TUsuarios Where NumUsuario = 711")
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador) Values (711, 'Usr711', 'u711')")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (711, 101)")
        Ejecutar("Delete From TEmpresas Where NumEmpresa between 711 and 719")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, Siglas, Saldo) Values (711, 'Cia711 Uno', 'C711', 500)")
        Ejecutar("Delete From TMovs Where NumMov between 700100 and 700199")
    End Sub

    Private Shared Sub Movimiento(ByVal NumMov As Integer, ByVal TipoMov As Integer, ByVal Monto As Integer, Optional ByVal NumFactura As Integer = 0)
        ' Each movement is dated 15/06/2008 at 10:00 less NumMov Mod 100 minutes: 700101 at 09:59,
        ' 700110 at 09:50 and 700120 at 09:40. All belong to company and user 711, with volume 2
        ' and price 10; @p0 to @p4 follow the order of the values.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEmpresa, NumUsuario, Descripcion, Volumen, Precio, Monto, NumFactura) " & _
                 "Values (@p0, @p1, @p2, 711, 711, 'Prueba', 2, 10, @p3, @p4)", NumMov, TipoMov, New Date(2008, 6, 15, 10, 0, 0).AddMinutes(-(NumMov Mod 100)), Monto, NumFactura)
    End Sub

    ' Clicks the grid's link or button with this text, in the row that shows "despues" when given.
    Private Shared Function Pulsar(ByVal b As Navegador, ByVal texto As String, Optional ByVal despues As String = "") As String
        ' The match starts at the first occurrence of despues, or at the start when despues is
        ' empty. Lazy and Singleline, it takes the nearest control captioned texto. For a postback
        ' link, the target inside its HTML-encoded quotes lands in group 2; for a submit button,
        ' the name lands in group 3. The caption must end at < or a quote, so "2" does not match
        ' "20". texto is not escaped.
        Dim m = Regex.Match(b.Html, Regex.Escape(despues) & ".*?(__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">|type=""submit"" name=""([^""]*)"" value="")" & texto & "[<""]", RegexOptions.Singleline)
        ' A link is followed with a postback to its target. Otherwise the button is submitted by
        ' name with its caption.
        If m.Groups(2).Success Then Return b.PostBack(m.Groups(2).Value, "")
        Return b.Enviar(New Dictionary(Of String, String) From {{m.Groups(3).Value, texto}})
    End Function

    Private Shared Function Folio(ByVal b As Navegador, ByVal NumMov As Integer) As String
        ' The page is opened afresh each time, so a folio search always starts from the first
        ' screen.
        b.Abrir(Pagina & "?idenvalidar2=u711&adaptador=ws711")
        Return b.Enviar(New Dictionary(Of String, String) From {{"CFolios", NumMov.ToString()}, {"BtnFolios", "Cancelar este Folio"}})
    End Function

    <Fact>
    Public Sub ElMenuYElFolioMuestranLaNotaConElSaldoQueAfecta()
        Datos()
        Movimiento(700101, 1, 50)
        Dim b As New Navegador()
        Dim html = b.Abrir(Pagina & "?idenvalidar2=u711&adaptador=ws711")
        ' The menu offers reprinting and cancellation, and the user's name is shown.
        Assert.Contains("text=ReImpresion Tickets;", html)
        Assert.Contains("text=Canc. de Movimientos;", html)
        Assert.Contains(">Usr711<", html)
        html = Folio(b, 700101)
        ' Movement 700101 is type 1, shown as Cargo. The note shows the company's $500.00 balance,
        ' the $50.00 amount and $550.00, which is 500 + 50, the balance once the charge is
        ' cancelled.
        For Each texto In {">700101<", ">Cargo<", ">Empresa<", ">Cia711 Uno<", ">$500.00<", ">$50.00<", ">$550.00<", "value=""Cancelar Nota"""}
            Assert.Contains(texto, html)
        Next
        b.Enviar(New Dictionary(Of String, String) From {{"BtnSalir", "Salir"}})
        ' Salir returns to the operations menu.
        Assert.EndsWith("/privivan/selvoto_operacion.aspx", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub CancelarTrasConfirmarMarcaElMovimientoYDevuelveElSaldo()
        Datos()
        Movimiento(700102, 1, 50)
        Dim b As New Navegador()
        Dim html = Folio(b, 700102)
        ' Cancelar Nota only asks. Cancelado stays 0 until the postback with the movement number
        ' as key, which marks the movement and adds the 50 back: 500 + 50 = 550.
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnCancelarNota", "Cancelar Nota"}})
        Assert.Contains("confirm(", html)
        Assert.Equal(0, CInt(Valor("Select Cancelado From TMovs Where NumMov = 700102")))
        html = b.PostBack("Mensaje", "700102")
        Assert.Contains("Movimiento 700102 cancelado", html)
        Assert.Equal(1, CInt(Valor("Select Cancelado From TMovs Where NumMov = 700102")))
        Assert.Equal(550D, CDec(Valor("Select Saldo From TEmpresas Where NumEmpresa = 711")))
    End Sub

    <Fact>
    Public Sub UnMovimientoFacturadoNoSeCancela()
        Datos()
        ' A movement with invoice 7 is refused at the button, with no confirmation. Even a
        ' postback carrying its key cannot cancel it, so the mark and the balance stay as they
        ' were.
        Movimiento(700103, 0, 50, NumFactura:=7)
        Dim b As New Navegador()
        Folio(b, 700103)
        Dim html = b.Enviar(New Dictionary(Of String, String) From {{"BtnCancelarNota", "Cancelar Nota"}})
        Assert.Contains("ya esta facturado", html)
        Assert.DoesNotContain("confirm(", html)
        html = b.PostBack("Mensaje", "700103")
        Assert.Contains("no se puede cancelar", html)
        Assert.Equal(0, CInt(Valor("Select Cancelado From TMovs Where NumMov = 700103")))
        Assert.Equal(500D, CDec(Valor("Select Saldo From TEmpresas Where NumEmpresa = 711")))
    End Sub

    <Fact>
    Public Sub UnaFallaAMitadDeLaCancelacionDejaTodoComoEstaba()
        Datos()
        ' The balance is set so high that the cancellation fails part way. The test checks that
        ' the error page shows and that neither the mark nor the balance changed.
        Ejecutar("Update TEmpresas Set Saldo = 99999999999999 Where NumEmpresa = 711")
        Movimiento(700104, 1, 50)
        Dim b As New Navegador()
        Folio(b, 700104)
        b.Enviar(New Dictionary(Of String, String) From {{"BtnCancelarNota", "Cancelar Nota"}})
        b.PostBack("Mensaje", "700104")
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&ref=No se pudo cancelar el movimiento", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select Cancelado From TMovs Where NumMov = 700104")))
        Assert.Equal(99999999999999D, CDec(Valor("Select Saldo From TEmpresas Where NumEmpresa = 711")))
    End Sub

    <Fact>
    Public Sub PorEmpresaEligeUnaListaSusMovimientosDelPeriodoYMuestraUno()
        Datos()
        ' Companies 712-716 are named Cia711 N2 to N6, so the search for cia711 finds six. Cia711
        ' Uno appears only on the list's second page.
        For k = 2 To 6
            Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, Siglas) Values (@p0, @p1, 'X')", 710 + k, "Cia711 N" & k)
        Next
        For k = 110 To 120
            ' Movements 700110 to 700120, type 3 with amounts 110 to 120, fall between 09:40 and
            ' 09:50 on 15/06/2008.
            Movimiento(700000 + k, 3, k)
        Next
        ' 700121 is dated ten minutes ago, inside the last half hour, while the 2008 movements are
        ' not.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEmpresa, Descripcion, Monto) Values (700121, 0, DateAdd(minute, -10, GetDate()), 711, 'Reciente', 5)")
        Dim b As New Navegador()
        b.Abrir(Pagina & "?idenvalidar2=u711&adaptador=ws711")
        ' Choosing the second radio button posts back to switch to the search by company.
        b.PostBack("RadioTipoBusqueda_1", "", New Dictionary(Of String, String) From {{"RadioTipoBusqueda", "2"}})
        ' The lowercase cia711 finds the Cia711 companies.
        Dim html = b.Enviar(New Dictionary(Of String, String) From {{"CBusqueda", "cia711"}, {"BtnBuscar", "Buscar"}})
        Assert.DoesNotContain("Cia711 Uno", html)
        html = Pulsar(b, "2")
        Assert.Contains("Cia711 Uno", html)
        ' Elegir in the Cia711 Uno row opens that company and shows its initials, C711.
        html = Pulsar(b, "Elegir", "Cia711 Uno")
        Assert.Contains(">C711<", html)
        ' Regresar goes back to the company list, where the date search button is not shown.
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnRegresar2", "Regresar"}})
        Assert.Contains("value=""Elegir""", html)
        Assert.DoesNotContain("BtnTodas", html)
        html = Pulsar(b, "Elegir", "Cia711 Uno")
        ' The window from 09:00 to 09:59 on 15-06-2008 holds all eleven test movements. 700110
        ' shows on the first page, and 700120 only on the second.
        html = b.Enviar(New Dictionary(Of String, String) From {
            {"CFechaInicial", "15-06-2008"}, {"CHoraInicial", "0900"}, {"CFechaFinal", "15-06-2008"}, {"CHoraFinal", "0959"}, {"BtnTodas", "Buscar por Fechas"}})

        Assert.Contains(">700110<", html)
        Assert.DoesNotContain(">700120<", html)
        html = Pulsar(b, "2")
        Assert.Contains(">700120<", html)
        ' Ultima Media Hora keeps 700121 and drops the 2008 movements.
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnMediaHora", "Ultima Media Hora"}})
        Assert.Contains(">700121<", html)
        Assert.DoesNotContain(">700110<", html)
        ' Cancelar in the 700121 row opens that movement: type 0 shows as Abono, with its $5.00.
        html = Pulsar(b, "Cancelar", ">700121<")
        Assert.Contains(">Abono<", html)
        Assert.Contains(">$5.00<", html)
    End Sub
End Class
