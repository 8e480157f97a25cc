Imports System.Diagnostics

' The error pages of both applications, coves' logout and its event viewer, privivan's budget voucher.
Public Class PaginasComunesTest

    <Fact>
    Public Sub PaginaDeErrorDePrivivanMuestraLaDepuracionYRegresa()
        Dim b As New Navegador()
        Dim html = b.Abrir("/privivan/comunes/error.aspx?back=-1&err=-1&ref=a1&ref2=b2&ref3=c3&error=x4&sql=y5")
        ' back=-1 with err=-1 shows the debug block with each ref, error and sql value, plus a
        ' script that steps back in history.
        For Each texto In {"Pagina Debug", ">a1<", ">b2<", ">c3<", ">x4<", ">y5<", "history.go(-1)"}
            Assert.Contains(texto, html)
        Next
        ' err=0 gives the connection message: ref is shown but sql is not, and back=0 sends the
        ' window to the privivan menu.
        html = b.Abrir("/privivan/comunes/error.aspx?back=0&err=0&ref=r6&sql=z7")
        Assert.Contains("No se pudo Conectar a la Base de Datos", html)
        Assert.Contains(">r6<", html)
        Assert.DoesNotContain(">z7<", html)
        Assert.Contains("location='/privivan/selvoto.aspx';", html)
    End Sub

    <Fact>
    Public Sub PaginaDeErrorDeCovesMuestraLosMismosTextos()
        Dim b As New Navegador()
        Dim html = b.Abrir("/coves/comunes/error.aspx?err=-1&ref=a1&ref2=b2&ref3=c3&error=x4&sql=y5")
        For Each texto In {"Pagina Debug", ">a1<", ">b2<", ">c3<", ">x4<", ">y5<"}
            Assert.Contains(texto, html)
        Next
        html = b.Abrir("/coves/comunes/error.aspx?err=0&ref=r6&sql=z7")
        Assert.Contains("No se pudo Conectar a la Base de Datos", html)
        Assert.DoesNotContain(">z7<", html)
    End Sub

    <Fact>
    Public Sub SalirCierraLaVentana()
        Dim html = New Navegador().Abrir("/coves/comunes/salir.aspx")
        Assert.Contains("window.close();", html)
    End Sub

    <Fact>
    Public Sub ComprobanteDePresupuestoSeImprimeYRegresa()
        Dim html = New Navegador().Abrir("/privivan/comunes/comprobante_presupuesto.aspx")
        Assert.Contains("<body onload=""imprimir();"">", html)
        Assert.Contains("window.print();", html)
        Assert.Contains("location = ''", html)
    End Sub

    <Fact>
    Public Sub VisorDeSucesosRecorreElRegistroDeAplicacion()
        Dim origen = "PruebaSelvoto"
        ' Registering an event source needs administrative rights on the machine running the test.
        If Not EventLog.SourceExists(origen) Then EventLog.CreateEventSource(origen, "Application")
        ' A fresh 32-digit marker makes the two messages this run's own.
        Dim marca = Guid.NewGuid().ToString("N")
        EventLog.WriteEntry(origen, "primero " & marca, EventLogEntryType.Warning, 41)
        EventLog.WriteEntry(origen, "ultimo " & marca, EventLogEntryType.Error, 42)
        Dim registro As New EventLog("Application")
        ' Index of the newest Application entry, taken as the second write; ultimo - 1 is then the
        ' Warning with id 41.
        Dim ultimo = registro.Entries(registro.Entries.Count - 1).Index

        Dim b As New Navegador()
        Dim html = b.Abrir("/coves/comunes/suceso.aspx?TipoSuceso=1&IDSuceso=" & (ultimo - 1))
        For Each texto In {"primero " & marca, "Warning", origen, ">41<", "Advertencia.gif"}
            Assert.Contains(texto, html)
        Next
        ' Campos leaves image inputs out, so the click coordinates are posted by hand; Arriba
        ' steps to the newer entry.
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnArriba.x", "1"}, {"BtnArriba.y", "1"}})
        Assert.Contains("ultimo " & marca, html)
        Assert.Contains("Error.gif", html)
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnArriba.x", "1"}, {"BtnArriba.y", "1"}})
        ' Past the newest entry there is nothing more, and the page says so.
        Assert.Contains("No se encontro el Suceso Siguiente", html)
        html = b.Enviar(New Dictionary(Of String, String) From {{"BtnAbajo.x", "1"}, {"BtnAbajo.y", "1"}})
        ' Abajo from there gives the first entry, so the failed step left the viewer on the last
        ' one.
        Assert.Contains("primero " & marca, html)
    End Sub
End Class
