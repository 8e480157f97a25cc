Imports System.Web.UI.WebControls

Partial Class compras_productos
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'NOTA: el Diseñador de Web Forms requiere el siguiente método de marcador de posición
        'No lo modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request: it refreshes the validation identifier in the session and the hidden
    ''' field, then checks privilege 69 through ClassSelvoto.Permiso. Only on the first load does it
    ''' fill CNumEs with the workstation's station number and bind the product grid.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página
        Try
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            ' The new identifier comes from the stored session value plus the posted idenvalidar2
            ' form value. Any exception sends the user to the error page with err 1100 and the
            ' error description stripped of line breaks.
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)

            ' The identifier is copied into the hidden field so the next postback posts it back as
            ' part of the form.
            idenvalidar.Value = Session("idenvalidar")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The session ID becomes the adaptador value, which the first-load query uses as
            ' @Identificador to find this workstation's station.
            Session("adaptador") = Session("IDSession")
            adaptador.Value = Session("adaptador")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim Acceso = New ClassSelvoto

        ' Permiso returns a code. 0 sends the user to the database error page, -1 means no
        ' privilege, 1 grants access and shows the user's nickname and number, and 2 means
        ' suspended. Any other value falls through with no redirect and no labels filled.
        Select Case Acceso.Permiso(Application("Conexion"), Session("idenvalidar"), 69)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Compras de Productos"
                Session("mensaje3") = "Opcion: Manejo de Productos"
                ' Setting mensaje4 to an empty string overwrites anything left there by an earlier
                ' redirect.
                Session("mensaje4") = ""

                Response.Redirect("/privivan/selvoto.aspx?mensaje=1")
            Case 1
                LUsuario.Text = Acceso.SobreNombre
                ' CNumUsuario is later sent as @NumUsuario on every movement row that
                ' BtnAceptar_Click inserts.
                CNumUsuario.Text = Acceso.NumUsuario
            Case 2
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                Session("mensaje4") = ""

                Response.Redirect("/privivan/selvoto.aspx?mensaje=1")
        End Select

        ' BtnAceptar_Click reads the grid rows and CNumEs filled here, so they are loaded only
        ' once and not rebound on postback.
        If Not Page.IsPostBack Then
            Dim Cmd As SqlClient.SqlCommand
            Dim SqlConn As SqlClient.SqlConnection = Nothing

            Cmd = New SqlClient.SqlCommand
            Dim lrsAux As SqlClient.SqlDataReader = Nothing
            Dim lsqlAux As String = ""
            Dim Cadena As String = Application("Conexion")
            'Se intenta abrir la base de datos
            Try
                ' Response.Redirect ends the response, so a failed connection stops the page
                ' before the queries run.
                SqlConn = New SqlClient.SqlConnection(Cadena)
                SqlConn.Open()
                Cmd.Connection = SqlConn
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                ' The nested select must yield at most one station. If it yields more, SQL Server
                ' raises an error, which is caught and redirected with err -1 and the SQL text.
                lsqlAux = "Select NumEs, RazonSocial From TEstaciones " & _
                "Where NumEs = (Select NumEs From TEstacionesTrabajo " & _
                "Where Identificador = @Identificador )"

                Cmd.CommandText = lsqlAux
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@Identificador", CStr(Session("adaptador")) & "")
                lrsAux = Cmd.ExecuteReader
                ' When the workstation is unknown, Read returns False and reading NumEs throws,
                ' which leads to the Catch.
                lrsAux.Read()
                ' The station number shown here becomes @NumEs for every insert in
                ' BtnAceptar_Click.
                CNumEs.Text = lrsAux("NumEs")
                lrsAux.Close()
            Catch
                SqlConn.Close()
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, lsqlAux))
            End Try

            Try
                ' Only products with Producto > 0, Tipo other than 1 and ManejoInventario = 1 are
                ' listed, ordered by code. BtnAceptar_Click reads Cells(0) of each row as the
                ' product number.
                lsqlAux = "	Select Producto, Codigo, Descripcion From 	" & _
                "TProductos " & _
                "Where 	Producto > 0 and TProductos.Tipo <> 1 and " & _
                "TProductos.ManejoInventario = 1 " & _
                " Order By TProductos.Codigo"

                Cmd.CommandText = lsqlAux
                Cmd.Parameters.Clear()
                lrsAux = Cmd.ExecuteReader
                DatosProductos.DataSource = lrsAux
                DatosProductos.DataBind()
                lrsAux.Close()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, lsqlAux))
            Finally
                ' The Finally block closes the reader and the connection whether or not binding
                ' succeeded.
                lrsAux.Close()
                SqlConn.Close()
                SqlConn = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Records one purchase movement for each grid row with a positive quantity, and keeps
    ''' per-shift stock rows in step. All of this runs inside one transaction, which is committed
    ''' before returning to selvoto.aspx.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        Dim Cmd As SqlClient.SqlCommand
        Dim SqlConn As SqlClient.SqlConnection = Nothing

        Cmd = New SqlClient.SqlCommand
        Dim lrsAux As SqlClient.SqlDataReader = Nothing
        Dim lsqlAux As String = ""
        Dim Cadena As String = Application("Conexion")
        'Se intenta abrir la base de datos
        Dim ExistenciaRealizada As Boolean = False
        Dim Tran As SqlClient.SqlTransaction = Nothing

        Try
            SqlConn = New SqlClient.SqlConnection(Cadena)
            SqlConn.Open()
            ' Every insert and update runs under this transaction, so a failure on any product
            ' rolls back the rows already written for earlier products.
            Tran = SqlConn.BeginTransaction
            Cmd.Connection = SqlConn
            Cmd.Transaction = Tran
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim Item As Integer
        Dim FechaActual As String
        Dim NumCorteTurno As Integer
        'Buscamos Ultimo corte de turno que no cerre
        Try

            ' Picks the oldest shift cut still open (CorteCerrado = 0) and moves its date back one
            ' minute. FechaActual later goes into the insert as a quoted literal, and the dmy
            ' setting makes it parse as day-month-year.
            lsqlAux = "Set Dateformat dmy " & _
            "Select Top 1 NumCorteTurno, " & _
            "Fecha = DateAdd(minute, -1, Fecha) From TCortesTurnoPC " & _
            "Where CorteCerrado = 0 " & _
            "Order By Fecha"

            Cmd.CommandText = lsqlAux
            lrsAux = Cmd.ExecuteReader
            lrsAux.Read()
            NumCorteTurno = CInt(lrsAux("NumCorteTurno"))
            FechaActual = Fechas.FechaHora(CStr(lrsAux("Fecha")))
        Catch
            ' With no open cut, or any read error, the cut number is 0. That chooses the plain
            ' insert with no cut number, date or stock row.
            NumCorteTurno = 0
            FechaActual = ""
        Finally
            If Not lrsAux Is Nothing Then lrsAux.Close()
        End Try

        ' Rows whose quantity is not greater than zero are skipped.
        For Item = 0 To DatosProductos.Items.Count - 1
            If CType(DatosProductos.Items(Item).FindControl("CCantidad"), TextBox).Text > 0 Then
                Dim Existencia, ExistenciaA As Double
                Try
                    ' Existencia is the product's final inventory in the open cut, or the sentinel
                    ' -1000000 when it has no row there. ExistenciaA is its final inventory in the
                    ' latest cut dated before the open cut, or before now when the cut number is
                    ' 0; when that has no row, ExistenciaA is 0.
                    lsqlAux = "Select " & _
                    "	Existencia = isnull((" & _
                    "	Select InventarioFinal From TCortesTurnoExistencias " & _
                    "Where 	NumCorteTurno = " & NumCorteTurno.ToString & " and " & _
                    "Producto = @Producto), -1000000), " & _
                    "ExistenciaA=isnull((" & _
                    "	Select InventarioFinal From TCortesTurnoExistencias " & _
                    "Where NumCorteTurno = " & _
                    "(Select Top 1 NumCorteTurno From TCortesTurnoPC Where Fecha < " & _
                    "isnull((Select Fecha From TCortesTurnoPC Where " & _
                    "	NumCorteTurno = " & NumCorteTurno.ToString & "), GetDate()) " & _
                    "Order By Fecha Desc) and Producto = @Producto), 0)"

                    Cmd.CommandText = lsqlAux
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@Producto", DatosProductos.Items(Item).Cells(0).Text)
                    lrsAux = Cmd.ExecuteReader
                    lrsAux.Read()

                    ' With the sentinel, the product has no row in the open cut yet. Stock starts
                    ' from the previous cut's final amount and the flag asks for a new row. For
                    ' example, a previous final of 40 and a quantity of 10 give an initial of 40
                    ' and a final of 50.
                    If lrsAux("Existencia") = -1000000 Then
                        ExistenciaA = lrsAux("ExistenciaA")
                        Existencia = ExistenciaA + CType(DatosProductos.Items(Item).FindControl("CCantidad"), TextBox).Text
                        ExistenciaRealizada = True
                    Else
                        ' When the open cut already has a row, its final amount becomes the
                        ' initial amount. For example, 50 plus a quantity of 5 gives 55, and the
                        ' False flag chooses the update.
                        ExistenciaA = lrsAux("Existencia")
                        Existencia = ExistenciaA + CType(DatosProductos.Items(Item).FindControl("CCantidad"), TextBox).Text
                        ExistenciaRealizada = False
                    End If

                    lrsAux.Close()
                Catch
                    lrsAux.Close()
                    ' The transaction is rolled back and the connection closed here because the
                    ' redirect ends the request before any later cleanup.
                    Tran.Rollback()
                    SqlConn.Close()
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, lsqlAux))
                Finally
                    lrsAux.Close()
                End Try
                Try
                    ' Without an open cut, only a type 3 movement is written, with no cut number
                    ' or date.
                    If NumCorteTurno = 0 Then
                        lsqlAux = "Insert Into TEntradasSalidas " & _
                            "(NumEs, NumExhibidorProductos, Producto, Cantidad, InventarioInicial, " & _
                            "InventarioFinal, NumUsuario, TipoEntradaSalida, Descripcion) Values (@NumEs, 1, " & _
                            "@Producto, " & _
                            "@Cantidad, " & _
                            ExistenciaA.ToString & ", " & _
                            Existencia.ToString & ", " & _
                            "@NumUsuario, " & "3, @Descripcion) "
                    Else
                        ' With an open cut, the movement carries the cut number and FechaActual. A
                        ' second statement in the same batch then inserts or updates the product's
                        ' TCortesTurnoExistencias row.
                        lsqlAux = "Set DateFormat dmy " & _
                            "Insert Into TEntradasSalidas " & _
                            "(NumEs, NumExhibidorProductos, Producto, Cantidad, InventarioInicial, " & _
                            "InventarioFinal, NumUsuario, TipoEntradaSalida, Descripcion, NumCorteTurno, " & _
                            "Fecha) Values (@NumEs, 1, " & _
                            "@Producto, " & _
                            "@Cantidad, " & _
                            ExistenciaA.ToString & ", " & _
                            Existencia.ToString & ", " & _
                            "@NumUsuario, " & "3, @Descripcion, " & _
                            NumCorteTurno.ToString & ", '" & FechaActual & "') "

                        If ExistenciaRealizada = True Then
                            lsqlAux = lsqlAux & " Insert Into TCortesTurnoExistencias " & _
                            "(NumCorteTurno, Producto, InventarioInicial, Compras, " & _
                            "InventarioFinal) Values (" & _
                            NumCorteTurno.ToString & ", " & _
                            "@Producto, " & _
                            ExistenciaA.ToString & ", " & _
                            "@Cantidad, " & _
                            Existencia.ToString & ")"
                        Else
                            ' The update adds the quantity to both Compras and InventarioFinal of
                            ' the existing row, leaving InventarioInicial unchanged.
                            lsqlAux = lsqlAux & " Update TCortesTurnoExistencias " & _
                            "Set Compras = Compras + " & _
                            "@Cantidad, " & _
                            "InventarioFinal = InventarioFinal + " & _
                            "@Cantidad Where " & _
                            "Producto = @Producto and NumCorteTurno = " & _
                            NumCorteTurno.ToString
                        End If

                    End If

                    Cmd.CommandText = lsqlAux
                    ' Cmd is reused for every row, so its parameters are cleared and added again
                    ' each time. @Cantidad is converted with CDbl.
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                    Cmd.Parameters.AddWithValue("@Producto", DatosProductos.Items(Item).Cells(0).Text)
                    Cmd.Parameters.AddWithValue("@Cantidad", CDbl(CType(DatosProductos.Items(Item).FindControl("CCantidad"), TextBox).Text))
                    Cmd.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
                    Cmd.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
                    Cmd.ExecuteNonQuery()
                Catch
                    ' Any failed statement rolls back the purchases for all products and redirects
                    ' with the SQL text that failed.
                    Tran.Rollback()
                    SqlConn.Close()
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, lsqlAux))
                End Try
            End If
        Next

        Try
            ' The commit is reached only when the loop finished without a redirect, so all rows
            ' are kept together or none are.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") & "?err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, lsqlAux))
        Finally
            SqlConn.Close()
            SqlConn = Nothing
        End Try

        ' After a successful commit the user returns to selvoto.aspx.
        Response.Redirect("/privivan/selvoto.aspx")
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Cancel returns to selvoto.aspx without writing anything, so quantities typed into the
        ' grid are discarded.
        Response.Redirect("/privivan/selvoto.aspx")
    End Sub
End Class
