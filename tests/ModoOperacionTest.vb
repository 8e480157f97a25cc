' listar_modo_operacion / modo_operacion: a coves user changes pumps' operation modes.
Public Class ModoOperacionTest
    Private Const Lista As String = "/coves/gasolinera/modooperacion/listar_modo_operacion.aspx"

    ' Station 510 with coves users u510 (option 71) and u511 (none), pumps 510 (hoses 11, 12) and 511 (hose 21).
    Public Shared Sub Estacion(ByVal numEs As Integer)
        ' Clears every table these tests write for the station, so a test can be repeated.
        For Each t In {"TPosCarga", "TEstadosDispensarios", "TBitacoraCoves", "TEstaciones", "TUsuariosCoves", "TImpresionesPend"}
            Ejecutar("Delete From " & t & " Where NumEs = @p0", numEs)
        Next
        ' Options are keyed by user, not station, so both users' rows (numEs and numEs + 1) are
        ' deleted by number.
        Ejecutar("Delete From TOpcionesCoves Where NumUsuarioCoves in (@p0, @p1)", numEs, numEs + 1)
        Ejecutar("Insert Into TEstaciones (NumEs, RazonSocial, NumImpAutoServicio) Values (@p0, @p1, 3)", numEs, "Estacion " & numEs)
        ' Both users share the key 'c'; only numEs gets option 71 (next line), so numEs + 1 can
        ' log in but not change modes.
        Ejecutar("Insert Into TUsuariosCoves (NumUsuarioCoves, SobreNombre, Clave, NumEs) Values (@p0, @p1, 'c', @p0), (@p2, @p3, 'c', @p0)", numEs, "u" & numEs, numEs + 1, "u" & (numEs + 1))
        Ejecutar("Insert Into TOpcionesCoves (NumUsuarioCoves, Opcion) Values (@p0, 71)", numEs)
    End Sub

    Public Shared Function Entrar(ByVal b As Navegador, ByVal usuario As Integer, ByVal numEs As Integer) As String
        ' Bandera=1 with nickname, key and station logs the user in from the query string.
        Return b.Abrir(Lista & "?Bandera=1&CSobreNombre=u" & usuario & "&CClave=c&NumEs=" & numEs)
    End Function

    Private Sub Bombas()
        Estacion(510)
        ' Pump 510 has two hoses in mode 2. Pump 511 has one hose, with ModoOperacion 3 but
        ' ModoActual 2.
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario, NumManguera1, NumManguera2, ModoOperacion, ModoActual) " & _
                 "Values (510, 510, 'Bomba 510', 5, 11, 12, 2, 2), (510, 511, 'Bomba 511', 5, 21, NULL, 3, 2)")
    End Sub

    <Fact>
    Public Sub ListaLasBombasYCambiaElModoDeUnaAFueraDeServicio()
        Bombas()
        Dim b As New Navegador()
        Dim html = Entrar(b, 510, 510)
        Assert.Contains("Estacion 510", html)
        ' Each option value is "pump-mode"; pump 510 is offered mode 4, Fuera de Servicio.
        Assert.Contains("<option value=""510-4"">Fuera de Servicio</option>", html)
        Assert.Contains("<option value=""511-2"">Normal</option>", html)
        Assert.Contains("<td style=""color:Red;"">Autoservicio</td>", html)
        ' The select's onchange builds the modo_operacion URL from the chosen "pump-mode" value.
        Assert.Contains("modo_operacion.aspx?PosCargaModo=&#39;+this.options[this.selectedIndex].value+&#39;&amp;Descripcion=Bomba 510", html)

        b.Abrir("/coves/gasolinera/modooperacion/modo_operacion.aspx?PosCargaModo=510-4&Descripcion=Bomba%20510")
        Assert.EndsWith(Lista, b.Redirecciones(0))
        ' A change sets both ModoOperacion and ModoActual.
        Assert.Equal(1, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 510 and NumPosCarga = 510 and ModoOperacion = 4 and ModoActual = 4")))
        ' Each of the pump's hoses (11 and 12) gets its own dispensary-state row marked FUERA
        ' SERV.
        Assert.Equal(2, CInt(Valor("Select count(*) From TEstadosDispensarios Where NumEs = 510 and NumPosCarga = 510 and NumManguera in (11, 12) and ModoOperacion = 4 and Descripcion = 'FUERA SERV'")))
        ' The log names the old and new modes: 2 is Normal, 4 is Fuera de Servicio.
        Assert.Equal("Cambio Modo Operacion: Normal-Fuera de Servicio", Valor("Select Descripcion From TBitacoraCoves Where NumEs = 510 and NumPosCarga = 510 and NumUsuarioCoves = 510"))
        Assert.Equal(3, CInt(Valor("Select ModoOperacion From TPosCarga Where NumEs = 510 and NumPosCarga = 511")))
    End Sub

    <Fact>
    Public Sub DetieneYReactivaLaEstacionTrasConfirmar()
        Bombas()
        Dim b As New Navegador()
        Entrar(b, 510, 510)
        ' The first click only returns a confirm script; nothing is changed until Mensaje posts
        ' back.
        Assert.Contains("confirm('Estas Seguro de DETENER Toda la Estacion de Servicio')", b.Enviar(New Dictionary(Of String, String) From {{"BtnDetenerEstacion", "Detener Estacion"}}))
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 510 and ModoOperacion <> 4")))
        b.PostBack("Mensaje", "Desactivar")
        Assert.EndsWith(Lista, b.Redirecciones(0))
        ' Confirming with Desactivar puts both pumps in mode 4.
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 510 and ModoOperacion = 4 and ModoActual = 4")))
        ' Three hose rows in all: 11 and 12 of pump 510, and 21 of pump 511.
        Assert.Equal(3, CInt(Valor("Select count(*) From TEstadosDispensarios Where NumEs = 510 and Descripcion = 'FUERA SERV'")))

        b.Enviar(New Dictionary(Of String, String) From {{"BtnReactivarEstacion", "Reactivar Estacion"}})
        b.PostBack("Mensaje", "Activar")
        ' Reactivating sets both pumps to 2, pump 511 included, though it was in 3 before.
        Assert.Equal(2, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 510 and ModoOperacion = 2")))
        Assert.Equal(2, CInt(Valor("Select count(*) From TBitacoraCoves Where NumEs = 510 and NumUsuarioCoves = 510 and Descripcion in ('Desactivacion de Estacion de Servicio', 'Activacion de Estacion de Servicio')")))
    End Sub

    <Fact>
    Public Sub SinUsuarioValidoOSinLaOpcion71NoCambiaNada()
        Bombas()
        Dim b As New Navegador()
        b.Abrir(Lista & "?Bandera=1&CSobreNombre=u510&CClave=mala&NumEs=510")
        ' A wrong key sends the user to coves.aspx with session=1.
        Assert.EndsWith("/coves/coves.aspx?session=1", b.Redirecciones(0))
        ' u511 has a valid key but lacks option 71, so it is sent away with mensaje=1.
        b.Abrir("/coves/gasolinera/modooperacion/modo_operacion.aspx?Bandera=1&CSobreNombre=u511&CClave=c&NumEs=510&PosCargaModo=510-4")
        Assert.EndsWith("/coves/coves.aspx?mensaje=1", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 510 and ModoOperacion = 4")))
    End Sub

    <Fact>
    Public Sub UnaBombaQueNoEstaVaAlErrorYCierraLaConexion()
        Bombas()
        Dim b As New Navegador()
        Entrar(b, 510, 510)
        SinConexionesDeMas(10, Sub(k)
            b.Abrir("/coves/gasolinera/modooperacion/modo_operacion.aspx?PosCargaModo=519-4&Descripcion=Bomba%20519")
            ' An unknown pump (519) leads to the error page, with the attempted change as ref.
            Assert.Contains("/coves/comunes/error.aspx?back=-1&err=-1&ref=Cambio Modo Operacion: Bomba 519", b.Redirecciones(0))
        End Sub)
        ' The failed change writes no log row.
        Assert.Equal(0, CInt(Valor("Select count(*) From TBitacoraCoves Where NumEs = 510")))
    End Sub
End Class
