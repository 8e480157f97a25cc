Imports System.Data.SqlClient
Public Class devoluciones_productos
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents idenvalidar As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents idenvalidar2 As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents adaptador As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents opcion As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents CNumUsuario As System.Web.UI.WebControls.TextBox
    Protected WithEvents CNumEs As System.Web.UI.WebControls.TextBox
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents CProducto As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LFecha As System.Web.UI.WebControls.Label
    Protected WithEvents CCantidad As System.Web.UI.WebControls.TextBox
    Protected WithEvents RCreditoMaximo As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents VCreditoMaximo As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents CDescripcion As System.Web.UI.WebControls.TextBox
    Protected WithEvents RRazonSocial As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents VRazonSocial As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents BtnAceptar As System.Web.UI.WebControls.Button
    Protected WithEvents BtnCancelar As System.Web.UI.WebControls.Button
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included: it refreshes the session identifiers, checks
    ''' permission 69 and fills the user fields. On the first load only, it also loads the station
    ''' number, the product list and the date label.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Each step stores its result in Session first. The next call reads Session
            ' "idenvalidar" back together with the posted "idenvalidar2" hidden value, so the
            ' order of these lines matters.
            Session.Item("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            Session.Item("idenvalidar") = Identificador.ObtenerIdentificador(Application.Item("Conexion"), Session.Item("IDSession"), Session.Item("idenvalidar"), Request.Item("idenvalidar2"), 1)
            ' The result is echoed into the hidden field so that the next postback can send it
            ' back as the value read through Request.Item.
            idenvalidar.Value = Session.Item("idenvalidar")
        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' The workstation key ("adaptador") is simply the session's IDSession. The station
            ' lookups later match it against TEstacionesTrabajo.Identificador.
            Session.Item("adaptador") = Session.Item("IDSession")
            adaptador.Value = Session.Item("adaptador")
        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'Permiso
        Dim Acceso As ClassSelvoto
        Acceso = New ClassSelvoto()
        ' Permission check for option 69. A result of 0 goes to the error page with database and
        ' server details, -1 means no privilege, 1 means granted and 2 means the user is
        ' suspended. Any other value falls through with the user fields left empty.
        Select Case Acceso.Permiso(Application.Item("Conexion"), Session.Item("idenvalidar"), 69)
            Case 0
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application.Item("BD") + ", Servidor: " + Application.Item("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session.Item("mensaje1") = "Usuario no tiene Privilegios"
                Session.Item("mensaje2") = "Privilegio Denegado: Devolucion de Producto"
                Session.Item("mensaje3") = "Opcion: Manejo de Productos"
                ' Both denial cases leave their texts in Session "mensaje1" to "mensaje3" (and
                ' "mensaje4" for suspension) and send the user to selvoto.aspx with mensaje=1.
                Response.Redirect("/privivan/selvoto.aspx?mensaje=1")
                'El caso 1 es cuando el usuario cuenta con el permiso.
            Case 1
                ' Only the granted case fills the nickname label and the user number. That number
                ' is later written as @NumUsuario.
                LUsuario.Text = Acceso.SobreNombre
                CNumUsuario.Text = Acceso.NumUsuario
            Case 2
                Session.Item("mensaje1") = "Usuario Suspendido"
                Session.Item("mensaje2") = "Pongase en Contacto con"
                Session.Item("mensaje3") = "el Administrador del Sistema"
                Session.Item("mensaje4") = ""
                Response.Redirect("/privivan/selvoto.aspx?mensaje=1")
        End Select

        If Not Me.Page.IsPostBack Then
            Dim SQL As String
            Dim comando As SqlCommand
            Dim conn As SqlConnection = Nothing
            comando = New SqlCommand
            Dim dr As SqlDataReader = Nothing
            Dim conexion As String
            SQL = ""
            conexion = Application.Item("Conexion")
            Try
                conn = New SqlConnection(conexion)
                conn.Open()
                comando.Connection = conn
            Catch
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application.Item("BD") + ", Servidor: " + Application.Item("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try
            Try
                ' Finds the station whose number is linked to this session's workstation
                ' identifier. If no row matches, Read returns False, reading the column throws,
                ' and the Catch sends the user to the error page.
                SQL = "Select NumEs, RazonSocial From TEstaciones " & "Where NumEs = (Select NumEs From TEstacionesTrabajo Where Identificador = @Identificador )"
                comando.CommandText = SQL
                comando.Parameters.AddWithValue("@Identificador", CStr(Session.Item("adaptador")))
                dr = comando.ExecuteReader()
                dr.Read()
                CNumEs.Text = dr.Item("NumEs")
                dr.Close()
            Catch
                conn.Close()
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
            End Try
            Try
                SQL = "Select Producto, Descripcion From TProductos Where Producto > 0 and Tipo = 0 Order By Descripcion "
                comando.CommandText = SQL
                ' The same command object is reused, so the @Identificador parameter from the
                ' previous query must be cleared first.
                comando.Parameters.Clear()
                dr = comando.ExecuteReader()
                CProducto.DataValueField = "Producto"
                CProducto.DataTextField = "Descripcion"
                ' The reader is bound directly, so it must stay open until DataBind has run. It is
                ' closed only in the Finally block.
                CProducto.DataSource = dr
                CProducto.DataBind()
            Catch
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&ref=&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
            Finally
                dr.Close()
                conn.Close()
                conn = Nothing
            End Try

            LFecha.Text = FechaHora(CStr(Now()))
        End If
    End Sub

    ''' <summary>
    ''' Records a product return inside one transaction. It finds the open shift, reads the stock
    ''' before the return, writes a TEntradasSalidas movement of type 4 and, when a shift exists,
    ''' inserts or updates that shift's stock row. It then commits and clears the quantity and
    ''' description.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        Dim comando As SqlCommand
        Dim SQL As String
        Dim conn As SqlConnection = Nothing
        Dim trans As SqlTransaction = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim Fecha As String
        Dim NumCorteTurno As Integer
        Dim conexion As String
        Dim Existencia, ExistenciaA As Double
        Dim ExistenciaRealizada As Boolean
        comando = New SqlCommand
        SQL = ""
        conexion = Application.Item("Conexion")
        ExistenciaRealizada = False
        Try
            conn = New SqlConnection(conexion)
            conn.Open()
            ' Every command below runs on this transaction. A failure at any step rolls back the
            ' whole return, so no movement is saved without its matching stock change.
            trans = conn.BeginTransaction()
            comando.Connection = conn
            comando.Transaction = trans
        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application.Item("BD") + ", Servidor: " + Application.Item("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'Corte
        Try
            ' Picks the oldest shift still open (CorteCerrado = 0), with its date moved back one
            ' minute. For example, a shift dated 10/05/2023 08:00 yields 10/05/2023 07:59. "Set
            ' Dateformat dmy" makes SQL Server read the day first when the date string is written
            ' back later.
            SQL = "Set Dateformat dmy Select Top 1 NumCorteTurno, Fecha = DateAdd(minute, -1, Fecha) From TCortesTurnoPC Where CorteCerrado = 0 Order By Fecha"
            comando.CommandText = SQL
            dr = comando.ExecuteReader()
            dr.Read()
            NumCorteTurno = dr.Item("NumCorteTurno")
            Fecha = FechaHora(CStr(dr.Item("Fecha")))
        Catch
            ' When no shift is open, reading from the empty reader throws. NumCorteTurno then
            ' becomes 0 and Fecha stays empty, which selects the insert without shift data further
            ' down.
            NumCorteTurno = 0
            Fecha = ""
        Finally
            If Not dr Is Nothing Then dr.Close()
        End Try
        'Verificar capacidad
        If CInt(CCantidad.Text) > 0 Then
            Try
                ' Reloads the station number inside the transaction, because the insert below
                ' takes @NumEs from CNumEs.
                SQL = "Select NumEs, RazonSocial From TEstaciones " & "Where NumEs = (Select NumEs From TEstacionesTrabajo Where Identificador = @Identificador )"
                comando.CommandText = SQL
                comando.Parameters.Clear()
                comando.Parameters.AddWithValue("@Identificador", CStr(Session.Item("adaptador")))
                dr = comando.ExecuteReader()
                dr.Read()
                CNumEs.Text = dr.Item("NumEs")
                dr.Close()
            Catch
                If Not dr Is Nothing Then dr.Close()
                trans.Rollback()
                conn.Close()
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
            End Try
            Try
                ' Existencia is the product's final stock in the current shift, or -1000000 when
                ' that shift has no row for it. ExistenciaA is the final stock in the latest shift
                ' dated before the current one, or before now when NumCorteTurno matches no shift.
                SQL = "Select " + vbTab + "Existencia = isnull(" +
                        "(" + vbTab + "Select InventarioFinal From TCortesTurnoExistencias " +
                            "Where " + vbTab + "NumCorteTurno = " + NumCorteTurno.ToString() +
                                " and Producto = @Producto" +
                        "), -1000000), " +
                        "ExistenciaA=" +
                        "(" + vbTab + "Select InventarioFinal From TCortesTurnoExistencias " +
                            "Where " +
                                "NumCorteTurno = (Select Top 1 NumCorteTurno From TCortesTurnoPC Where Fecha < isnull((Select Fecha From TCortesTurnoPC Where " + vbTab +
                                                            "NumCorteTurno = " + NumCorteTurno.ToString() + "), GetDate()) Order By Fecha Desc) and Producto = @Producto" +
                        ")"
                comando.CommandText = SQL
                comando.Parameters.Clear()
                comando.Parameters.AddWithValue("@Producto", CProducto.SelectedItem.Value)
                dr = comando.ExecuteReader()
                dr.Read()
                ' With the -1000000 marker, the stock is based on the previous shift and a new
                ' shift row must be inserted (ExistenciaRealizada True). Otherwise it is based on
                ' the current row, which is then updated. For example, a previous final of 50 and
                ' a return of 5 give ExistenciaA 50 and Existencia 45. If neither shift has a row,
                ' ExistenciaA is DBNull and the conversion throws into the rollback below.
                If dr.Item("Existencia") = -1000000 Then
                    ExistenciaA = dr.Item("ExistenciaA")
                    Existencia = ExistenciaA - CCantidad.Text
                    ExistenciaRealizada = True
                Else
                    ExistenciaA = dr.Item("Existencia")
                    Existencia = ExistenciaA - CCantidad.Text
                    ExistenciaRealizada = False
                End If
                dr.Close()
            Catch
                dr.Close()
                trans.Rollback()
                conn.Close()
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
            End Try
            'InventariosEntradasSalidas
            Try
                ' ExistenciaA and Existencia go in the movement as InventarioInicial and
                ' InventarioFinal. Without a shift, only the movement is written, without
                ' NumCorteTurno or Fecha.
                If NumCorteTurno = 0 Then
                    SQL = "Insert Into TEntradasSalidas (NumEs, NumExhibidorProductos, Producto, Cantidad, " +
                        "InventarioInicial, InventarioFinal, NumUsuario, " +
                        "TipoEntradaSalida, Descripcion) Values (@NumEs, 1, @Producto, @Cantidad, " +
                        ExistenciaA.ToString() + ", " + Existencia.ToString() + ", @NumUsuario, 4, " +
                        "@Descripcion) "
                Else
                    SQL = "Set DateFormat dmy Insert Into TEntradasSalidas (NumEs, NumExhibidorProductos, Producto, Cantidad, " +
                        "InventarioInicial, InventarioFinal, NumUsuario, " +
                        "TipoEntradaSalida, Descripcion, NumCorteTurno, Fecha) Values (@NumEs, 1, @Producto, @Cantidad, " +
                        ExistenciaA.ToString() + ", " + Existencia.ToString() + ", @NumUsuario, 4, " +
                        "@Descripcion, " + NumCorteTurno.ToString() + ", '" + Fecha + "') "
                    ' The extra statement runs in the same batch as the insert. It creates the
                    ' shift row with Devoluciones set to the quantity, or it raises Devoluciones
                    ' and lowers InventarioFinal by the same amount. Both paths leave the row's
                    ' final stock equal to Existencia.
                    If ExistenciaRealizada Then
                        SQL += " Insert Into TCortesTurnoExistencias (NumCorteTurno, Producto, InventarioInicial, Devoluciones, InventarioFinal) " +
                            "Values (" + NumCorteTurno.ToString() + ", @Producto, " + ExistenciaA.ToString() + ", @Cantidad, " + Existencia.ToString() + ")"
                    Else
                        SQL += " Update TCortesTurnoExistencias Set Devoluciones = Devoluciones + @Cantidad, InventarioFinal = InventarioFinal - @Cantidad" +
                        " Where Producto = @Producto and NumCorteTurno = " + NumCorteTurno.ToString()
                    End If
                End If
                ' One set of parameters serves every statement in the batch. @Cantidad is sent as
                ' a Double, so the SQL arithmetic on Devoluciones and InventarioFinal is numeric.
                comando.CommandText = SQL
                comando.Parameters.Clear()
                comando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                comando.Parameters.AddWithValue("@Producto", CProducto.SelectedItem.Value)
                comando.Parameters.AddWithValue("@Cantidad", CDbl(CCantidad.Text))
                comando.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
                comando.Parameters.AddWithValue("@Descripcion", CDescripcion.Text)
                comando.ExecuteNonQuery()
            Catch
                trans.Rollback()
                conn.Close()
                Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
            End Try
            ' Appends the new stock to Session "MensajeInventario" in the form "1: 45" for the
            ' example above. The "\n" is a literal backslash and n, not a line break, because
            ' Visual Basic strings have no escapes.
            Session.Item("MensajeInventario") = Session.Item("MensajeInventario") + "1: " + Existencia.ToString() + "\n"
        End If
        Try
            ' Commit makes the movement and the shift stock change permanent together. On failure,
            ' the rollback runs and the error page is opened without the back parameter.
            trans.Commit()
        Catch
            trans.Rollback()
            Response.Redirect(Application.Item("PaginaError") + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, SQL))
        Finally
            conn.Close()
            conn = Nothing
        End Try
        ' Clears the quantity and description for the next return. The station, user and product
        ' selection stay as they are.
        CCantidad.Text = "0"
        CDescripcion.Text = ""
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Leaves without touching the database. Nothing was opened for this page that needs
        ' closing.
        Response.Redirect("/privivan/selvoto.aspx")
    End Sub
End Class
