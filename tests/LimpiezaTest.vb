Imports System.IO

' 001 clean.aspx: releases a station's self-service pump claims.
Public Class LimpiezaTest

    <Fact>
    Public Sub LiberaLasBombasDeLaEstacionYVuelveAlMenu()
        Ejecutar("Delete From TPosCarga Where NumEs in (901, 902)")
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, IdPrePago) Values (901, 1, 'D1'), (901, 2, 'D1'), (902, 1, 'D2')")
        Dim b As New Navegador()
        b.Abrir("/privivan/comunes/clean.aspx?NumEs=901&idenvalidar=K7")
        Assert.Equal("http://127.0.0.1:" & New Uri(Navegador.Base).Port & "/privivan/selvoto_operacion.aspx?idenvalidar=K7", b.Redirecciones(0))
        Assert.Equal(0, CInt(Valor("Select count(*) From TPosCarga Where NumEs = 901 and IdPrePago <> ''")))
        Assert.Equal("D2", Valor("Select IdPrePago From TPosCarga Where NumEs = 902"))
    End Sub

    <Fact>
    Public Sub UnaEstacionQueNoEsNumeroNoCambiaNadaYVuelveAlMenu()
        Ejecutar("Delete From TPosCarga Where NumEs = 903")
        Ejecutar("Insert Into TPosCarga (NumEs, NumPosCarga, IdPrePago) Values (903, 1, 'D3')")
        Dim b As New Navegador()
        b.Abrir("/privivan/comunes/clean.aspx?NumEs=abc&idenvalidar=K8")
        Assert.EndsWith("/privivan/selvoto_operacion.aspx?idenvalidar=K8", b.Redirecciones(0))
        Assert.Equal("D3", Valor("Select IdPrePago From TPosCarga Where NumEs = 903"))
    End Sub

    <Fact>
    Public Sub SinBaseDeDatosVaALaPaginaDeError()
        Dim config = Path.Combine(Sitio("privivan"), "web.config")
        Dim original = File.ReadAllText(config)
        Dim b As New Navegador()
        Try
            File.WriteAllText(config, Text.RegularExpressions.Regex.Replace(original, "Data Source=127\.0\.0\.1,\d+", "Data Source=127.0.0.1,9;Connect Timeout=2"))
            Assert.True(Esperar(b, "error.aspx"))
            Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=0&ref=Base Datos: selvoto, Servidor: 127.0.0.1&error=", b.Redirecciones(0))
            Assert.Contains("No se pudo Conectar a la Base de Datos", b.Html)
        Finally
            File.WriteAllText(config, original)
            Esperar(New Navegador(), "selvoto_operacion.aspx")
        End Try
    End Sub

    ' The application restarts when its web.config changes: asks clean.aspx until it redirects
    ' where expected.
    Private Shared Function Esperar(ByVal b As Navegador, ByVal destino As String) As Boolean
        For intento = 1 To 60
            Try
                b.Abrir("/privivan/comunes/clean.aspx?NumEs=0&idenvalidar=K9")
                If b.Redirecciones.Count > 0 AndAlso b.Redirecciones(0).Contains(destino) Then Return True
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(500)
        Next
        Return False
    End Function
End Class
