' modifica_conductores (drivers' register) and modifica_conductor (a vehicle's driver).
Public Class ConductoresTest

    ''' <summary>
    ''' Pairs the arguments as name, value, name, value. A repeated name keeps the later value, and
    ''' an odd count throws on pares(i + 1). For example, Datos("a", "1", "b", "2") gives {a: 1, b:
    ''' 2}.
    ''' </summary>
    Private Shared Function Datos(ParamArray pares() As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i = 0 To pares.Length - 1 Step 2
            d(pares(i)) = pares(i + 1)
        Next
        Return d
    End Function

    ' The list sends the id encoded (1001 → 6556) and gets the login back encoded (u1001 → h6556).
    <Fact>
    Public Sub CargaElConductorYLoGuardaEnMayusculas()
        Ejecutar("Delete From Conductores Where id_conductor = '1001'")
        Ejecutar("Insert Into Conductores (id_conductor, nombre, observaciones, activo) Values ('1001', 'Juan Lopez', 'nota', 0)")
        Dim b As New Navegador()
        ' The page reads the login from the session, so the browser gets one before the page is
        ' opened.
        Sesion.Poner(b, "login=u1001")
        b.Abrir("/privivan/conductores/modifica_conductores.aspx?id_conductor=6556")
        ' The id is rendered disabled, so the post below sends no id_conductor, just as a browser
        ' would not.
        Assert.Contains("value=""1001"" name=""id_conductor"" disabled=""disabled""", b.Html)
        Assert.Contains("value=""Juan Lopez"" name=""nombre""", b.Html)
        Assert.Contains("value=""nota"" name=""observaciones""", b.Html)
        ' activo is 0, so the CheckActivo box must not be ticked.
        Assert.DoesNotContain("checked", b.Html)
        ' The name is posted with spaces and in lower case and is expected back trimmed and
        ' upper-cased. "on" is what a ticked checkbox posts, and it must set activo to 1.
        b.Enviar(Datos("nombre", " pedro perez ", "observaciones", "sin multas", "CheckActivo", "on", "btnActualizar", "Actualizar"))
        Assert.EndsWith("/privivan/conductores/Conductores.aspx?id_conductor=h6556", b.Redirecciones(0))
        Dim fila = Tabla("Select nombre, observaciones, activo From Conductores Where id_conductor = '1001'").Rows(0)
        Assert.Equal("PEDRO PEREZ", fila("nombre"))
        Assert.Equal("SIN MULTAS", fila("observaciones"))
        Assert.Equal(1, CInt(fila("activo")))
    End Sub

    <Fact>
    Public Sub SinSesionAvisaYMandaAlLogin()
        Dim b As New Navegador()
        b.Abrir("/privivan/conductores/modifica_conductores.aspx?id_conductor=6556")
        Assert.Contains("alert('Sesión inválida');location.href='/privivan/login.aspx';", b.Html)
    End Sub

    ' The session ends while the page is open (the form is posted without it): nothing is written.
    <Fact>
    Public Sub ActualizarSinSesionNoGuarda()
        Ejecutar("Delete From Conductores Where id_conductor = '1004'")
        Ejecutar("Insert Into Conductores (id_conductor, nombre, observaciones, activo) Values ('1004', 'Luis', '', 1)")
        Dim b As New Navegador()
        Sesion.Poner(b, "login=u1004")
        b.Abrir("/privivan/conductores/modifica_conductores.aspx?id_conductor=6559")
        ' The second Navegador takes over only the page's HTML and URL, not the session, so its
        ' post arrives as if the session had expired.
        Dim sinSesion As New Navegador() With {.Html = b.Html, .Url = b.Url}
        sinSesion.Enviar(Datos("nombre", "Otro", "btnActualizar", "Actualizar"))
        Assert.Contains("alert('Sesión inválida');", sinSesion.Html)
        ' The stored name is unchanged, so nothing was written.
        Assert.Equal("Luis", Valor("Select nombre From Conductores Where id_conductor = '1004'"))
    End Sub

    ' The driver is deleted while the page is open: nothing is written and the page says so.
    <Fact>
    Public Sub UnaActualizacionFallidaMuestraElMensaje()
        Ejecutar("Delete From Conductores Where id_conductor = '1002'")
        Ejecutar("Insert Into Conductores (id_conductor, nombre, observaciones, activo) Values ('1002', 'Ana', '', 1)")
        Dim b As New Navegador()
        Sesion.Poner(b, "login=u1002")
        b.Abrir("/privivan/conductores/modifica_conductores.aspx?id_conductor=6557")
        ' Deleting the row between opening the page and posting makes the update match no driver.
        Ejecutar("Delete From Conductores Where id_conductor = '1002'")
        b.Enviar(Datos("nombre", "Ana Ruiz", "btnActualizar", "Actualizar"))
        ' On failure the page does not redirect; it stays and shows the alert.
        Assert.Empty(b.Redirecciones)
        Assert.Contains("alert('Ocurrio un error al intentar actualizar el Conductor');", b.Html)
        ' The count stays 0, so the failed update did not re-create the row.
        Assert.Equal(0, CInt(Valor("Select count(*) From Conductores Where id_conductor = '1002'")))
    End Sub

    <Fact>
    Public Sub ModificaLaLicenciaYExamenesDelConductor()
        ' FechaRevision is set here but never posted, so it must survive the update unchanged.
        Ejecutar("Delete From TConductores Where NumConductor = 1001")
        Ejecutar("Insert Into TConductores (NumConductor, SobreNombre, FechaRevision) Values (1001, 'JL', '2024-05-01')")
        Dim b As New Navegador()
        ' la_session picks the page's mode, and vehiculo is the vehicle the driver is attached to;
        ' it is checked below as NumVehiculo 1003.
        Sesion.Poner(b, "la_session=modifica_conductor&vehiculo=1003")
        b.Abrir("/privivan/conductores/modifica_conductor.aspx")
        ' In modify mode the cancel button is rendered but hidden.
        Assert.Matches("name=""BtnCancelar""[^>]*style=""display:none""", b.Html)
        ' Dates are posted day first, so "31/12/2026" must be stored as 31 December 2026.
        b.Enviar(Datos("IDConductor", "1001", "Nombre", "JUAN LOPEZ", "ABTipo", "B", "FechaVigenciaABI", "31/12/2026",
                       "FechaVigenciaChofer", "30/06/2026", "FechaVigenciaPermiso", "15/01/2027", "NoPsicometrico", "PS-7",
                       "FechaPsicometrico", "02/03/2025", "NoExamenMedico", "EM-9", "FechaExamenMedico", "04/03/2025",
                       "BtnModificaConductor", "Modificar"))
        Assert.EndsWith("/privivan/conductores/modifica_conductor.aspx?Val=OK_1", b.Redirecciones(0))
        Assert.Contains("CONDUCTOR MODIFICADO SATISFACTORIAMENTE", b.Html)
        Dim fila = Tabla("Select * From TConductores Where NumConductor = 1001").Rows(0)
        Assert.Equal(1003, CInt(fila("NumVehiculo")))
        ' The posted ABTipo "B" is stored as the number 1.
        Assert.Equal(1, CInt(fila("ABTipo")))
        Assert.Equal("JUAN LOPEZ", fila("Nombre"))
        Assert.Equal(New Date(2026, 12, 31), fila("FechaVigenciaABI"))
        Assert.Equal(New Date(2025, 3, 4), fila("FechaExamenMedico"))
        Assert.Equal("PS-7", fila("NoPsicometrico"))
        Assert.Equal(New Date(2024, 5, 1), fila("FechaRevision"))
    End Sub

    <Fact>
    Public Sub UnConductorQueNoExisteNoSeModifica()
        ' Removing 1099 guarantees the modification matches no row.
        Ejecutar("Delete From TConductores Where NumConductor = 1099")
        Dim b As New Navegador()
        Sesion.Poner(b, "la_session=modifica_conductor&vehiculo=1003")
        b.Abrir("/privivan/conductores/modifica_conductor.aspx")
        b.Enviar(Datos("IDConductor", "1099", "Nombre", "NADIE", "BtnModificaConductor", "Modificar"))
        Assert.EndsWith("/privivan/conductores/modifica_conductor.aspx?Val=FAIL_1", b.Redirecciones(0))
        Assert.Contains("ERROR: EL CONDUCTOR  NO FUE MODIFICADO", b.Html)
    End Sub

    ' With no mode in the session (it expired) the page only shows the driver.
    <Fact>
    Public Sub SinSesionSoloMuestraElConductor()
        ' Opened with no session at all, the page shows the driver label without the modify
        ' button.
        Dim html = New Navegador().Abrir("/privivan/conductores/modifica_conductor.aspx")
        Assert.Contains("id=""Label2""", html)
        Assert.DoesNotContain("name=""BtnModificaConductor""", html)
    End Sub

    <Fact>
    Public Sub CancelarVaALaPaginaDeLimpieza()
        Dim b As New Navegador()
        ' In "consulta" mode the modify button is hidden, but posting BtnCancelar still leads to
        ' limpia.aspx.
        Sesion.Poner(b, "la_session=consulta")
        b.Abrir("/privivan/conductores/modifica_conductor.aspx")
        Assert.Matches("name=""BtnModificaConductor""[^>]*style=""display:none""", b.Html)
        b.Enviar(Datos("BtnCancelar", "Cancelar"))
        Assert.EndsWith("/privivan/limpia.aspx", b.Redirecciones(0))
    End Sub
End Class
