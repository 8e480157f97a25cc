Imports System.Text.RegularExpressions

' The company list, company edit (C#), company statement, charge/credit ticket.
Public Class EmpresasTest
    Private Const Lista As String = "/privivan/empresas/listar_empresas.aspx"
    Private Const Modifica As String = "/privivan/empresas/modifica_empresa.aspx"
    Private Const Reporte As String = "/privivan/reportes/repempresas/reporte_empresa.aspx"

    ' u901 holds options 11-15, u902 none; station 901 (ws901); companies "Z9 ...": 901 free,
    ' 902 with a vehicle, 903 credit company owing 300 with an open invoice (150 unpaid) and an
    ' uninvoiced sale, 904 with a balance.
    Public Sub New()
        Ejecutar("Delete From TUsuarios Where NumUsuario in (901, 902)")
        Ejecutar("Delete From TOpcionesAut Where NumUsuario in (901, 902)")
        ' Both users have EstadoOper 1; the two differ only in their options.
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador, EstadoOper) Values (901, 'Nueve', 'u901', 1), (902, 'Otro', 'u902', 1)")
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (901, 11), (901, 12), (901, 13), (901, 14), (901, 15)")
        Ejecutar("Delete From TEstaciones Where NumEs = 901")
        Ejecutar("Insert Into TEstaciones (NumEs, RazonSocial, RFC) Values (901, 'Estacion 901', 'EST901')")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws901'")
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs) Values ('ws901', 901)")
        Ejecutar("Delete From TEmpresas Where NumEmpresa between 901 and 904")
        Ejecutar("Insert Into TEmpresas (NumEmpresa, RazonSocial, Siglas, RFC, Estado, TipoEmpresa, Saldo) Values " &
                 "(901, 'Z9 Libre', 'ZL', 'RFC901', 1, 1, 0), (902, 'Z9 Con Vehiculo', 'ZV', 'RFC902', 1, 1, 0), " &
                 "(903, 'Z9 Credito', 'ZC', 'RFC903', 1, 2, -300), (904, 'Z9 Con Saldo', 'ZS', 'RFC904', 1, 1, 10)")
        Ejecutar("Delete From TVehiculos Where NumVehiculo = 902")
        Ejecutar("Insert Into TVehiculos (NumVehiculo, Placas, NumEmpresa) Values (902, 'PL902', 902)")
        Ejecutar("Delete From TBitacora Where NumEmpresa between 901 and 904")
        ' Movements are also removed by NumMov range, so the fixed numbers inserted below are free
        ' even if a row with them belongs to another company.
        Ejecutar("Delete From TMovs Where NumEmpresa between 901 and 904 or NumMov between 900000 and 900999")
        ' Invoices go before their series so no invoice of series 901 is left without it.
        Ejecutar("Delete From TFacturas Where NumSerie = 901")
        Ejecutar("Delete From TSeriesFact Where NumSerie = 901")
        Ejecutar("Insert Into TSeriesFact (NumSerie, Descripcion) Values (901, 'S901')")
        ' Invoice 1 of company 903 is 200 with 50 paid, leaving the 150 unpaid that the type
        ' change must settle.
        Ejecutar("Insert Into TFacturas (NumSerie, NumFactura, NumEmpresa, Monto, MontoPagado, Cancelada) Values (901, 1, 903, 200, 50, 0)")
        ' 903's sale takes its balance from -250 to -300. Company 901 goes 0 → 100 (Abono) → 70
        ' (Consumo 30) → 50 (Cargo 20), which the statement test reads back.
        Ejecutar("Insert Into TMovs (NumMov, TipoMov, Fecha, NumEs, NumEmpresa, Descripcion, Monto, SaldoAnt, Saldo) Values " &
                 "(900001, 3, '02/01/2024 10:00', 901, 903, 'Venta', 50, -250, -300), " &
                 "(900010, 0, '02/01/2024 10:00', 901, 901, 'Abono', 100, 0, 100), " &
                 "(900011, 3, '03/01/2024 10:00', 901, 901, 'Consumo', 30, 100, 70), " &
                 "(900012, 1, '05/01/2024 10:00', 901, 901, 'Cargo', 20, 70, 50)")
    End Sub

    ' Lists the companies found, then opens the company chosen in the row (opcion 11 or 14).
    Private Shared Function Buscar(ByVal opcion As String, Optional ByVal usuario As String = "u901") As Navegador
        ' Every seeded company name starts with "Z9 ", so the search lists all four. The Navegador
        ' is returned on the results page so the caller can press its buttons.
        Dim b As New Navegador()
        b.Abrir(Lista & "?opcion=" & opcion & "&idenvalidar2=" & usuario & "&adaptador=ws901")
        b.Enviar(New Dictionary(Of String, String) From {{"CBusqueda", "Z9 "}, {"BtnBuscar", "Buscar"}})
        Return b
    End Function

    Private Shared Function Boton(ByVal html As String, ByVal empresa As String, ByVal columna As String) As String
        ' Finds the first __doPostBack target whose control id ends in columna after the cell
        ' holding the company number. The quotes are HTML-encoded as &#39;, Singleline lets .*?
        ' cross lines, and the lazy match keeps it to the first such button after that cell. It
        ' returns an empty string when nothing matches.
        Return Regex.Match(html, "<td>" & empresa & "</td>.*?__doPostBack\(&#39;(DatosEmpresa\$ctl\d+\$" & columna & ")&#39;", RegexOptions.Singleline).Groups(1).Value
    End Function

    <Fact>
    Public Sub BorraLaEmpresaTrasLaConfirmacionYLoAnotaEnLaBitacora()
        Dim b = Buscar("11")
        Assert.Contains("<span id=""Titulo"">Selección de Empresas para Baja</span>", b.Html)
        ' Pressing Seleccionar does not delete yet; it returns a script that posts back Mensaje
        ' with the company number.
        b.PostBack(Boton(b.Html, "901", "ctl01"), "")
        Assert.Contains("__doPostBack('Mensaje','901')", b.Html)
        ' Posting Mensaje with the number stands in for accepting that confirmation.
        b.PostBack("Mensaje", "901")
        Assert.Equal(0, CInt(Valor("Select count(*) From TEmpresas Where NumEmpresa = 901")))
        ' str(NumUsuario,3) pads to three characters, which 901 fills exactly, so no spaces appear
        ' before the "|".
        Assert.Equal("901|Baja de Empresa: Z9 Libre", CStr(Valor("Select str(NumUsuario,3) + '|' + Descripcion From TBitacora Where NumEmpresa = 901")))
        Assert.DoesNotContain("<td>901</td>", b.Html)
    End Sub

    <Fact>
    Public Sub NoDejaBorrarLaEmpresaConVehiculosOSaldo()
        Dim b = Buscar("11")
        ' (?:(?!</tr>).)* keeps each match inside the company's own row. 902 has a vehicle and 904
        ' a balance of 10, and both must show a disabled Seleccionar.
        Assert.Matches("<td>902</td>(?:(?!</tr>).)*<a class=""aspNetDisabled"">Seleccionar</a>", b.Html)
        Assert.Matches("<td>904</td>(?:(?!</tr>).)*\$10.00(?:(?!</tr>).)*<a class=""aspNetDisabled"">Seleccionar</a>", b.Html)
    End Sub

    <Fact>
    Public Sub SuspendeLaEmpresaTrasLaConfirmacion()
        Dim b = Buscar("14")
        b.PostBack(Boton(b.Html, "901", "ctl01"), "")
        Assert.Contains("__doPostBack('Mensaje','suspender')", b.Html)
        b.PostBack("Mensaje", "suspender")
        Assert.Contains("alert('Empresa Suspendida')", b.Html)
        ' EstadoOper goes from 1 to 0.
        Assert.Equal(0, CInt(Valor("Select EstadoOper From TEmpresas Where NumEmpresa = 901")))
        Assert.Equal("Susp de Empresa: Z9 Libre", CStr(Valor("Select Descripcion From TBitacora Where NumEmpresa = 901")))
        Assert.Matches("<tr style=""background-color:Red;color:White;"">\s*<td>901</td>", b.Html)
    End Sub

    <Fact>
    Public Sub LasOpcionesYElReporteVanASusPaginas()
        Dim b = Buscar("12")
        ' The report button's id is read from this result page; after the first postback leaves
        ' the list, Buscar is called again to get a fresh page before using it.
        Dim botonReporte = Boton(b.Html, "901", "ctl00")
        b.PostBack(Boton(b.Html, "901", "ctl01"), "")
        ' Under option 12 the ctl01 button opens the modify page for the company and carries the
        ' user along.
        Assert.EndsWith("/privivan/empresas/modifica_empresa.aspx?NumEmpresa=901&idenvalidar=u901", b.Redirecciones(0))
        b = Buscar("12")
        b.PostBack(botonReporte, "")
        Assert.EndsWith(Reporte & "?RM=1&NumEmpresa=901", b.Redirecciones(0))
        Assert.Contains("<span id=""LRazonSocial"" style=""font-weight:bold;"">Z9 Libre</span>", b.Html)
        b = Buscar("12")
        b.Enviar(New Dictionary(Of String, String) From {{"BtnAlta", "Alta"}})
        Assert.EndsWith("/privivan/empresas/alta_empresa.aspx?idenvalidar=u901", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub SinElPermisoVaAlMenu()
        Dim b As New Navegador()
        b.Abrir(Lista & "?opcion=11&idenvalidar2=u902&adaptador=ws901")
        Assert.EndsWith("/privivan/selvoto.asp?mensaje=1", b.Redirecciones(0))
        ' The modify page applies the same permission check as the list.
        b.Abrir(Modifica & "?NumEmpresa=901&idenvalidar2=u902&adaptador=ws901")
        Assert.EndsWith("/privivan/selvoto.asp?mensaje=1", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub ModificaLosDatosDeLaEmpresaYCancelarVuelveALaLista()
        Dim b As New Navegador()
        b.Abrir(Modifica & "?NumEmpresa=901&idenvalidar2=u901&adaptador=ws901")
        Assert.Equal("Z9 Libre", b.Campos()("CRazonSocial"))
        Assert.Equal("RFC901", b.Campos()("CRFC"))
        Assert.Equal("1", b.Campos()("CTipoEmpresa"))
        b.Enviar(New Dictionary(Of String, String) From {{"BtnCancelar", "Cancelar"}})
        ' Cancel returns to the list with option 12.
        Assert.EndsWith(Lista & "?opcion=12&idenvalidar=u901", b.Redirecciones(0))
        ' No user is sent this time; the same Navegador is reused, and the redirect still names
        ' u901.
        b.Abrir(Modifica & "?NumEmpresa=901")
        ' TipoEmpresa is not posted and must remain 1.
        b.Enviar(New Dictionary(Of String, String) From {{"CRazonSocial", "Z9 Nueva"}, {"CTelefono", "555"}, {"CEstado", "14"}, {"BtnAceptar", "Aceptar"}})
        Assert.EndsWith(Lista & "?opcion=12&idenvalidar=u901", b.Redirecciones(0))
        Dim t = Tabla("Select RazonSocial, Telefono, Estado, TipoEmpresa From TEmpresas Where NumEmpresa = 901")
        Assert.Equal({"Z9 Nueva", "555", "14", "1"}, t.Rows(0).ItemArray.Select(Function(v) CStr(v)).ToArray())
    End Sub

    <Fact>
    Public Sub ElCambioDeTipoSaldaLaFacturaElSaldoYCierraLosMovimientos()
        Dim b As New Navegador()
        b.Abrir(Modifica & "?NumEmpresa=903&idenvalidar2=u901&adaptador=ws901")
        ' Changing 903 from type 2 to 1 asks for two confirmations, and nothing is written before
        ' them.
        b.Enviar(New Dictionary(Of String, String) From {{"CTipoEmpresa", "1"}, {"BtnAceptar", "Aceptar"}})
        Assert.Contains("__doPostBack('Mensaje','Primero')", b.Html)
        Assert.Equal(2, CInt(Valor("Select TipoEmpresa From TEmpresas Where NumEmpresa = 903")))
        b.PostBack("Mensaje", "Primero")
        Assert.Contains("Estas Realmente Seguro", b.Html)
        ' The empty argument is the second, final confirmation.
        b.PostBack("Mensaje", "")
        Assert.EndsWith(Lista & "?opcion=12&idenvalidar=u901", b.Redirecciones(0))
        ' The invoice is now paid in full: 50 + 150 = 200.
        Assert.Equal(200D, CDec(Valor("Select MontoPagado From TFacturas Where NumSerie = 901 and NumFactura = 1")))
        Dim t = Tabla("Select TipoMov, Monto, SaldoAnt, Saldo, NumFactura, NumUsuario From TMovs Where NumEmpresa = 903 Order By NumMov")
        ' Every column goes through CDec, so each must be numeric and not null; "0.##" drops
        ' trailing zeros.
        Dim filas = t.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CDec(v).ToString("0.##")))).ToArray()
        ' The old sale is untouched. A TipoMov 7 row of 150 pays invoice 1 and takes the balance
        ' from -300 to -150, then a TipoMov 0 row of 150 brings it from -150 to 0.
        Assert.Equal({"3 50 -250 -300 -10 0", "7 150 -300 -150 1 901", "0 150 -150 0 -10 901"}, filas)
        t = Tabla("Select TipoEmpresa, Saldo From TEmpresas Where NumEmpresa = 903")
        Assert.Equal(1, CInt(t.Rows(0)(0)))
        Assert.Equal(0D, CDec(t.Rows(0)(1)))
    End Sub

    <Fact>
    Public Sub ElCambioDeTipoCierraSusConexiones()
        Dim b As New Navegador()
        ' Odd k sets type 2 and even k sets type 1, so every pass is a real change that goes
        ' through both confirmations.
        SinConexionesDeMas(6, Sub(k)
            b.Abrir(Modifica & "?NumEmpresa=901&idenvalidar2=u901&adaptador=ws901")
            b.Enviar(New Dictionary(Of String, String) From {{"CTipoEmpresa", If(k Mod 2 = 1, "2", "1")}, {"BtnAceptar", "Aceptar"}})
            b.PostBack("Mensaje", "Primero")
            b.PostBack("Mensaje", "")
            Assert.EndsWith(Lista & "?opcion=12&idenvalidar=u901", b.Redirecciones(0))
        End Sub)
    End Sub

    <Fact>
    Public Sub ElEstadoDeCuentaMuestraSaldosTotalesYMovimientos()
        Dim b As New Navegador()
        b.Abrir(Reporte & "?RM=1&NumEmpresa=901&FechaInicial=01/01/2024&FechaFinal=31/01/2024")
        ' The expected totals follow the 901 movements: the closing balance is 0 + 100 - 30 - 20 =
        ' 50, LTConsumos is the 20 charge, LTVentas the 30 consumption, and LTConsumosT is 20 + 30
        ' = 50.
        For Each par In {"LPeriodo|01/01/2024 al 31/01/2024", "LRazonSocial|Z9 Libre", "LSaldoIni|$0.00", "LTAbonos|$100.00",
                         "LTMovimientos|$50.00", "LSaldoFin|$50.00", "LTConsumos|$20.00", "LTConsumosT|$50.00", "LTVentas|$30.00"}
            ' Each entry splits at "|" into an element id and its text. The text is escaped
            ' because of "$" and ".".
            Assert.Matches("id=""" & par.Split("|"c)(0) & """[^>]*>" & Regex.Escape(par.Split("|"c)(1)) & "<", b.Html)
        Next
        ' The last two money cells of a row are the amount and the balance after it.
        Assert.Matches(">900010</td><td[^>]*>02/01/2024 10:00(?:(?!</tr>).)*>Abono</td><td[^>]*>Abono</td>(?:(?!</tr>).)*>\$100.00</td><td[^>]*>\$100.00</td>", b.Html)
        Assert.Matches(">900012</td>(?:(?!</tr>).)*>Cargo</td><td[^>]*>Cargo</td>(?:(?!</tr>).)*>\$20.00</td><td[^>]*>\$50.00</td>", b.Html)
        ' With RM=1 the page builds its own table and no Crystal viewer.
        Assert.DoesNotContain("id=""CrystalReportViewer1""", b.Html)
    End Sub

    <Fact>
    Public Sub SinRMMuestraElReporteCrystalConSusParametros()
        Dim b As New Navegador()
        b.Abrir(Reporte & "?NumEmpresa=901&FechaInicial=01/01/2024&FechaFinal=31/01/2024")
        ' Without RM the page renders the Crystal report, listing its parameters as rows.
        Assert.Contains("<div class=""reporte"">repempresas/reporte_empresa.rpt</div>", b.Html)
        Assert.Contains("<tr><td>NumEmpresa</td><td>901</td></tr>", b.Html)
        Assert.Contains("<tr><td>SaldoFinal</td><td>$50.00</td></tr>", b.Html)
        Assert.DoesNotContain("id=""ReporteASPX""", b.Html)
    End Sub

    <Fact>
    Public Sub ElTicketMuestraElCargo()
        Dim b As New Navegador()
        b.Abrir("/privivan/comunes/comprobante_cargo_abono_ticket.aspx?NumMov=900012")
        ' Each entry holds the rest of the id, the closing quote and ">", so together with the
        ' surrounding text Contains matches the exact span and its exact content.
        For Each par In {"LRazonSocialES"">Estacion 901", "LRFCES"">EST901", "LRazonSocial"">Z9 Libre", "LRFC"">RFC901", "LTipoMov"">Cargo",
                         "LNumMov"">900012", "LFecha"">05/01/2024 10:00:00", "LDescripcion"">Cargo", "LMonto"">$20.00"}
            Assert.Contains("<span id=""" & par & "</span>", b.Html)
        Next
    End Sub
End Class
