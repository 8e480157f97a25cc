Imports System.Web.UI.WebControls

' 027 Empresas: importing companies from a ListBox (no page calls it).
Public Class ImportarEmpresasTest

    <Fact>
    Public Sub ImportaLasEmpresasYDiceCualesFallaron()
        Ejecutar("Delete From TEmpresas Where RazonSocial like 'IMPORTADA 8%'")
        Dim lista As New ListBox()
        lista.Items.Add(New ListItem("IMPORTADA 801#Calle 1#Centro#Guadalajara#Jalisco#3331234567#44100#IMP1#IMP801010AAA"))
        lista.Items.Add(New ListItem("IMPORTADA 802#Calle 2#Norte#Leon#11#4771112222#37000#IMP2#IMP802020BBB"))
        lista.Items.Add(New ListItem("IMPORTADA 803#sin mas campos"))
        Assert.Equal("ERROR al Insertar la Empresa IMPORTADA 803", privivan.Empresas.ImportarEmpresasX(Conexion, lista))
        Dim t = Tabla("Select RazonSocial, Estado, Telefono, CodigoPostal, RFC, TipoEmpresa From TEmpresas Where RazonSocial like 'IMPORTADA 8%' Order By RazonSocial")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(14, CInt(t.Rows(0)("Estado")))
        Assert.Equal("3331234567", t.Rows(0)("Telefono"))
        Assert.Equal("44100", t.Rows(0)("CodigoPostal"))
        Assert.Equal(3, CInt(t.Rows(0)("TipoEmpresa")))
        Assert.Equal(11, CInt(t.Rows(1)("Estado")))
        Assert.Equal("IMP802020BBB", t.Rows(1)("RFC"))
    End Sub
End Class
