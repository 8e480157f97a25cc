Imports System.Diagnostics
Imports System.IO

' clean.aspx: releases a station's self-service pump claims.
Public Class LimpiezaTest

    <Fact>
    Public Sub LiberaLasBombasDeLaEstacionYVuelveAlMenu()
        Ejecutar("Delete From TPosCarga Where NumEs in (901, 902)")
        ' Stations 901 and 902 both have claimed pumps; only 901 is cleaned, so 902 serves as a
        ' control.
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, IdPrePago) Values (901, 1, 'D1'), (901, 2, 'D1'), (902, 1, 'D2')")
        Dim b As New Navegador()
        b.Abrir("/privivan/comunes/clean.aspx?NumEs=901&idenvalidar=K7")
        Assert.Equal("http://127.0.0.1:" & New Uri(Navegador.Base).Port & "/privivan/selvoto_operacion.aspx?idenvalidar=K7", b.Redirecciones(0))
        ' `<> ''` counts only non-empty claims, so this passes whether a claim is emptied or set
        ' to null.
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 901 and IdPrePago <> ''")))
        Assert.Equal("D2", Valor("Select IdPrePago From TPosCarga Where NumEs = 902"))
    End Sub

    <Fact>
    Public Sub UnaEstacionQueNoEsNumeroNoCambiaNadaYVaALaPaginaDeError()
        Ejecutar("Delete From TPosCarga Where NumEs = 903")
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, IdPrePago) Values (903, 1, 'D3')")
        Dim b As New Navegador()
        b.Abrir("/privivan/comunes/clean.aspx?NumEs=abc&idenvalidar=K8")
        ' A non-numeric NumEs leads to error.aspx with err=-1, and the station 903 claim below is
        ' left as it was.
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&error=", b.Redirecciones(0))
        Assert.Equal("D3", Valor("Select IdPrePago From TPosCarga Where NumEs = 903"))
    End Sub

    <Fact>
    Public Sub SinBaseDeDatosVaALaPaginaDeError()
        ' The database stand-in, paused, answers no one: the page's connection times out in its login.
        Dim carpeta = If(Environment.GetEnvironmentVariable("RUN_DIR"), Path.Combine(Sitio("privivan"), "../../.run"))
        Dim pid = File.ReadAllText(Path.Combine(carpeta, "sqlserver.pid")).Trim()
        Dim b As New Navegador()
        ' SIGSTOP freezes the database server process without closing its socket, so connecting
        ' waits until the login times out.
        Process.Start("kill", "-STOP " & pid).WaitForExit()
        Try
            b.Abrir("/privivan/comunes/clean.aspx?NumEs=1&idenvalidar=K9")
        Finally
            ' Resuming in Finally keeps the server running for later tests even if Abrir throws.
            Process.Start("kill", "-CONT " & pid).WaitForExit()
        End Try
        ' err=0 is expected, and ref names the database and server that could not be reached.
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=0&ref=Base Datos: selvoto, Servidor: 127.0.0.1&error=", b.Redirecciones(0))
        Assert.Contains("No se pudo Conectar a la Base de Datos", b.Html)
    End Sub
End Class
