Imports System.Web.UI.WebControls

' Empresas: importing companies from a ListBox (no page calls it).
Public Class ImportarEmpresasTest

    <Fact>
    Public Sub ImportaLasEmpresasYDiceCualesFallaron()
        ' Removes companies left by an earlier run, so the row count below counts only this
        ' import.
        Ejecutar("Delete From TEmpresas Where RazonSocial like 'IMPORTADA 8%'")
        Dim lista As New ListBox()
        ' Each item is one company with fields split by '#': name, street, colonia, city, state,
        ' phone, postal code, siglas, RFC. Here the state is given by name.
        lista.Items.Add(New ListItem("IMPORTADA 801#Calle 1#Centro#Guadalajara#Jalisco#3331234567#44100#IMP1#IMP801010AAA"))
        lista.Items.Add(New ListItem("IMPORTADA 802#Calle 2#Norte#Leon#11#4771112222#37000#IMP2#IMP802020BBB"))
        ' Too few fields: only this company fails, and the others are still inserted.
        lista.Items.Add(New ListItem("IMPORTADA 803#sin mas campos"))
        ' The returned text names the failed company. An empty text means no failure (see the
        ' tests below).
        Assert.Equal("ERROR al Insertar la Empresa IMPORTADA 803", privivan.Empresas.ImportarEmpresasX(Conexion, lista))
        Dim t = Tabla("Select RazonSocial, Estado, Telefono, CodigoPostal, RFC, TipoEmpresa From TEmpresas Where RazonSocial like 'IMPORTADA 8%' Order By RazonSocial")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(14, CInt(t.Rows(0)("Estado")))
        Assert.Equal("3331234567", t.Rows(0)("Telefono"))
        Assert.Equal("44100", t.Rows(0)("CodigoPostal"))
        ' Imported companies get TipoEmpresa 3.
        Assert.Equal(3, CInt(t.Rows(0)("TipoEmpresa")))
        Assert.Equal(11, CInt(t.Rows(1)("Estado")))
        Assert.Equal("IMP802020BBB", t.Rows(1)("RFC"))
    End Sub

    <Fact>
    Public Sub UnNombreRepetidoLlevaLasSiglasDelNombreCorto()
        Ejecutar("Delete From TEmpresas Where RazonSocial like 'IMPORTADA 81%' or Siglas in ('IMP11', 'IMP12')")
        ' An existing company with the same name forces the import down the repeated-name path.
        Ejecutar("Insert Into TEmpresas (RazonSocial, RFC) Values ('IMPORTADA 811', 'IMP811010AAA')")
        Dim lista As New ListBox()
        lista.Items.Add(New ListItem("IMPORTADA 811#Calle 1#Centro#Toluca#15#7221234567#50000#IMP11#IMP811020BBB"))
        Assert.Equal("", privivan.Empresas.ImportarEmpresasX(Conexion, lista))
        ' The repeated name gets the siglas appended ("IMPORTADA 811" + "IMP11"), and the siglas
        ' column keeps IMP11.
        Assert.Equal("IMP11", Valor("Select Siglas From TEmpresas Where RazonSocial = 'IMPORTADA 811IMP11'"))
    End Sub

    <Fact>
    Public Sub UnNombreRepetidoEnLaMismaListaTambien()
        Ejecutar("Delete From TEmpresas Where RazonSocial like 'IMPORTADA 82%' or Siglas in ('IMP21', 'IMP22')")
        Dim lista As New ListBox()
        lista.Items.Add(New ListItem("IMPORTADA 821#Calle 1#Centro#Toluca#15#7221234567#50000#IMP21#IMP821010AAA"))
        ' The second item repeats the first one's name and RFC within the same list.
        lista.Items.Add(New ListItem("IMPORTADA 821#Calle 2#Centro#Toluca#15#7221234568#50000#IMP22#IMP821010AAA"))
        Assert.Equal("", privivan.Empresas.ImportarEmpresasX(Conexion, lista))
        Dim t = Tabla("Select RazonSocial, RFC From TEmpresas Where RazonSocial like 'IMPORTADA 82%' Order By NumEmpresa")
        ' Ordered by NumEmpresa: the first item keeps its name, and the second gets its siglas
        ' appended.
        Assert.Equal({"IMPORTADA 821", "IMPORTADA 821IMP22"}, t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
        ' The RFC of the repeated entry is also suffixed with the siglas.
        Assert.Equal("IMP821010AAAIMP22", t.Rows(1)(1))
    End Sub

    <Fact>
    Public Sub BuscarUnRFCQueYaExisteCierraLaConexion()
        Ejecutar("Delete From TEmpresas Where RFC like 'IMP83%'")
        ' IMP831010AAA belongs to one company, while IMP832010AAA is shared by two.
        Ejecutar("Insert Into TEmpresas (RazonSocial, RFC) Values ('IMPORTADA 831', 'IMP831010AAA'), ('IMPORTADA 832', 'IMP832010AAA'), ('IMPORTADA 833', 'IMP832010AAA')")
        SinConexionesDeMas(10, Sub(k)
            Assert.True(privivan.Empresas.VerificaEmpresaRFC(Conexion, "IMP831010AAA"))
            ' Two companies share this one: the lookup fails and its error reaches the caller.
            Assert.ThrowsAny(Of Exception)(Sub() privivan.Empresas.VerificaEmpresaRFC(Conexion, "IMP832010AAA"))
        End Sub)
    End Sub
End Class
