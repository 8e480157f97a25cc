Imports System.Text.RegularExpressions

' Purchases and returns of shop products, gated by option 69.
Public Class ProductosTest
    Private Const Compras As String = "/privivan/gasolinera/administracion/productos/compras_productos.aspx"
    Private Const Devoluciones As String = "/privivan/gasolinera/administracion/productos/devoluciones_productos.aspx"

    ' Station 401 at workstation ws401; u401 holds option 69, u402 holds nothing, u403 is suspended;
    ' products 401 and 402; cut 400 closed (product 401: 10 in stock), cut 401 open (product 402: 20).
    Public Sub New()
        ' xUnit builds a new instance for each test, so this reset runs before every test rather
        ' than once.
        Ejecutar("Delete From TUsuarios Where NumUsuario in (401, 402, 403)")
        Ejecutar("Delete From TOpcionesAut Where NumUsuario in (401, 402, 403)")
        Ejecutar("Insert Into TUsuarios (NumUsuario, SobreNombre, Identificador, EstadoOper) Values (401, 'Ana', 'u401', 1), (402, 'Beto', 'u402', 1), (403, 'Caro', 'u403', 0)")
        ' u401 and the suspended u403 both hold option 69. u402 holds none and is active, so its
        ' refusal comes from the missing option alone.
        Ejecutar("Insert Into TOpcionesAut (NumUsuario, opcion) Values (401, 69), (403, 69)")
        Ejecutar("Delete From TEstaciones Where NumEs = 401")
        Ejecutar("Insert Into TEstaciones (NumEs, RazonSocial) Values (401, 'Estacion 401')")
        Ejecutar("Delete From TEstacionesTrabajo Where Identificador = 'ws401'")
        ' ws401 is the adaptador value that maps to station 401; any other name, such as ws499
        ' below, has no row here.
        Ejecutar("Insert Into TEstacionesTrabajo (Identificador, NumEs) Values ('ws401', 401)")
        Ejecutar("Delete From TProductos Where Producto in (401, 402)")
        Ejecutar("Insert Into TProductos (Producto, Codigo, Descripcion, Tipo, ManejoInventario) Values (401, 'P401', 'Aceite 401', 0, 1), (402, 'P402', 'Aditivo 402', 0, 1)")
        ' Clearing station 401's entries lets the tests count exactly the rows they produce.
        Ejecutar("Delete From TEntradasSalidas Where NumEs = 401")
        Ejecutar("Delete From TCortesTurnoExistencias Where NumCorteTurno in (400, 401)")
        Ejecutar("Delete From TCortesTurnoPC Where NumCorteTurno in (400, 401)")
        Ejecutar("Insert Into TCortesTurnoPC (NumCorteTurno, Fecha, CorteCerrado) Values (400, '31/12/1999 12:00', 1), (401, '01/01/2000 12:00', 0)")
        ' Product 401 has stock only in closed cut 400, and product 402 only in open cut 401.
        Ejecutar("Insert Into TCortesTurnoExistencias (NumCorteTurno, Producto, InventarioInicial, InventarioFinal) Values (400, 401, 10, 10), (401, 402, 20, 20)")
    End Sub

    <Fact>
    Public Sub ConElPermisoVeLaEstacionYSusProductos()
        Dim b As New Navegador()
        b.Abrir(Compras & "?idenvalidar2=u401&adaptador=ws401")
        Assert.Empty(b.Redirecciones)
        Assert.Contains("<span id=""LUsuario"">Ana</span>", b.Html)
        ' CNumEs is read back from the form as the station bound to ws401.
        Assert.Equal("401", b.Campos()("CNumEs"))
        Assert.Matches("<td>401</td><td>P401</td><td>Aceite 401</td>", b.Html)
        Assert.Matches("<td>402</td><td>P402</td><td>Aditivo 402</td>", b.Html)
    End Sub

    <Fact>
    Public Sub SinElPermisoVaAlMenuConElMensaje()
        Dim b As New Navegador()
        b.Abrir(Compras & "?idenvalidar2=u402&adaptador=ws401")
        Assert.EndsWith("/privivan/selvoto.aspx?mensaje=1", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub UnUsuarioSuspendidoVaAlMenuConElMensaje()
        Dim b As New Navegador()
        b.Abrir(Devoluciones & "?idenvalidar2=u403&adaptador=ws401")
        Assert.EndsWith("/privivan/selvoto.aspx?mensaje=1", b.Redirecciones(0))
        ' The menu shows the session's message; the configuration menu shows it the same way.
        Dim html = b.Abrir("/privivan/selvoto_configuracion.aspx?mensaje=1")
        ' Reusing b keeps the session cookie, which is how the message reaches this second page.
        Assert.Contains("mensaje1=Usuario Suspendido&mensaje2=Pongase en Contacto con&mensaje3=el Administrador del Sistema", html)
    End Sub

    <Fact>
    Public Sub SinClaveVaALaPaginaDeError()
        Dim b As New Navegador()
        b.Abrir(Compras & "?adaptador=ws401")
        ' With no idenvalidar2 the page goes to error.aspx with err=1100; Contains is used because
        ' error text follows.
        Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=1100&error=", b.Redirecciones(0))
    End Sub

    <Fact>
    Public Sub LaCompraEntraAlInventarioDelCorteAbierto()
        Dim b As New Navegador()
        b.Abrir(Compras & "?idenvalidar2=u401&adaptador=ws401")
        ' The grid's quantity boxes have generated names, which Cantidad finds per product row: 5
        ' of product 401 and 2 of product 402.
        b.Enviar(New Dictionary(Of String, String) From {
            {Cantidad(b.Html, "401"), "5"}, {Cantidad(b.Html, "402"), "2"},
            {"CDescripcion", "Compra 401"}, {"BtnAceptar", "Aceptar"}})
        Assert.EndsWith("/privivan/selvoto.aspx", b.Redirecciones(0))
        Dim t = Tabla("Select Producto, Cantidad, InventarioInicial, InventarioFinal, NumUsuario, TipoEntradaSalida, Descripcion, NumCorteTurno, Fecha From TEntradasSalidas Where NumEs = 401 Order By Producto")
        Assert.Equal(2, t.Rows.Count)
        ' Purchases are type 3, dated 01/01/2000 11:59 (one minute before open cut 401) and booked
        ' to that cut. Product 401 starts from the 10 of closed cut 400, so 10 + 5 = 15; product
        ' 402 starts from 20, so 20 + 2 = 22.
        Assert.Equal({"401", "5", "10", "15", "401", "3", "Compra 401", "401", "01/01/2000 11:59"}, Fila(t.Rows(0)))
        Assert.Equal({"402", "2", "20", "22", "401", "3", "Compra 401", "401", "01/01/2000 11:59"}, Fila(t.Rows(1)))
        t = Tabla("Select Producto, InventarioInicial, Compras, InventarioFinal From TCortesTurnoExistencias Where NumCorteTurno = 401 Order By Producto")
        ' Cut 401 gains a row for product 401, which only cut 400 had, with Compras holding the
        ' quantity bought.
        Assert.Equal({"401", "10", "5", "15"}, Fila(t.Rows(0)))
        Assert.Equal({"402", "20", "2", "22"}, Fila(t.Rows(1)))
    End Sub

    <Fact>
    Public Sub LaDevolucionBajaElInventarioYLimpiaLaForma()
        Dim b As New Navegador()
        b.Abrir(Devoluciones & "?idenvalidar2=u401&adaptador=ws401")
        b.Enviar(New Dictionary(Of String, String) From {
            {"CProducto", "402"}, {"CCantidad", "3"}, {"CDescripcion", "Devolucion 401"}, {"BtnAceptar", "Aceptar"}})
        ' A return stays on its page with no redirect, and resets the quantity to 0 and the
        ' description to empty.
        Assert.Empty(b.Redirecciones)
        Assert.Equal("0", b.Campos()("CCantidad"))
        Assert.Equal("", b.Campos()("CDescripcion"))
        Dim t = Tabla("Select Producto, Cantidad, InventarioInicial, InventarioFinal, TipoEntradaSalida, NumCorteTurno From TEntradasSalidas Where NumEs = 401")
        Assert.Equal(1, t.Rows.Count)
        ' Returns are type 4 and subtract: 20 - 3 = 17 in cut 401.
        Assert.Equal({"402", "3", "20", "17", "4", "401"}, Fila(t.Rows(0)))
        t = Tabla("Select Devoluciones, InventarioFinal From TCortesTurnoExistencias Where NumCorteTurno = 401 and Producto = 402")
        Assert.Equal({"3", "17"}, Fila(t.Rows(0)))
    End Sub

    <Fact>
    Public Sub UnaEstacionDeTrabajoDesconocidaNoDejaConexionesAbiertas()
        Dim b As New Navegador()
        ' The lambda ignores k; each call opens the page with unknown workstation ws499 and
        ' expects error.aspx with err=-1.
        SinConexionesDeMas(20, Sub(k)
            b.Abrir(Devoluciones & "?idenvalidar2=u401&adaptador=ws499")
            Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&error=", b.Redirecciones(0))
        End Sub)
    End Sub

    ' Product 403 was never stocked: its return fails and goes to the error page.
    <Fact>
    Public Sub UnaDevolucionQueFallaNoDejaConexionesAbiertas()
        Ejecutar("Delete From TProductos Where Producto = 403")
        Ejecutar("Insert Into TProductos (Producto, Codigo, Descripcion, Tipo, ManejoInventario) Values (403, 'P403', 'Grasa 403', 0, 1)")
        Dim b As New Navegador()
        SinConexionesDeMas(20, Sub(k)
            b.Abrir(Devoluciones & "?idenvalidar2=u401&adaptador=ws401")
            b.Enviar(New Dictionary(Of String, String) From {
                {"CProducto", "403"}, {"CCantidad", "1"}, {"CDescripcion", "Devolucion 403"}, {"BtnAceptar", "Aceptar"}})
            Assert.Contains("/privivan/comunes/error.aspx?back=-1&err=-1&error=", b.Redirecciones(0))
        End Sub)
        ' After all the failed returns, no entry exists for station 401.
        Assert.Equal(0, CInt(Valor("Select count(*) From TEntradasSalidas Where NumEs = 401")))
    End Sub

    ' The name of the quantity box in the grid row of a product.
    Private Shared Function Cantidad(ByVal html As String, ByVal producto As String) As String
        ' Singleline lets .*? cross lines, and because it is lazy it stops at the first name
        ' ending in CCantidad after the product's cell; with no match it returns an empty string.
        Return Regex.Match(html, "<td>" & producto & "</td>.*?name=""([^""]*CCantidad)""", RegexOptions.Singleline).Groups(1).Value
    End Function

    Private Shared Function Fila(ByVal r As DataRow) As String()
        ' Dates become dd/MM/yyyy HH:mm, and decimals become invariant text with up to four places
        ' and no trailing zeros, so 15.0000 reads 15 and 12.50 reads 12.5. Every other value goes
        ' through CStr.
        Return r.ItemArray.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("dd/MM/yyyy HH:mm"), If(TypeOf v Is Decimal, CDec(v).ToString("0.####", Globalization.CultureInfo.InvariantCulture), CStr(v)))).ToArray()
    End Function
End Class
