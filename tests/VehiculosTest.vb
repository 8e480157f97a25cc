' modifica_vehiculo and alta_vehiculo.
Public Class VehiculosTest

    ' Cancelar runs only the script the page gives it, on the first request and after a postback.
    <Fact>
    Public Sub CancelarRecargaLaPagina()
        Dim b As New Navegador()
        b.Abrir("/privivan/vehiculos/modifica_vehiculo.aspx")
        Assert.Matches("name=""BtnCancelar""[^>]*type=""button""[^>]*onClick=""window.location.href=&#39;&#39;""", b.Html)
        b.Enviar(New Dictionary(Of String, String))
        Assert.Matches("name=""BtnCancelar""[^>]*onClick=""window.location.href=&#39;&#39;""", b.Html)
    End Sub

    <Fact>
    Public Sub AltaDeVehiculoAbreConSuFormulario()
        Dim b As New Navegador()
        b.Abrir("/privivan/vehiculos/alta_vehiculo.aspx")
        Assert.Matches("<form [^>]*action=""alta_vehiculo.aspx""[^>]*id=""forma""", b.Html)
        b.Enviar(New Dictionary(Of String, String))
        Assert.Matches("<form [^>]*id=""forma""", b.Html)
    End Sub
End Class
