' Runs the self-service screen for one station's load positions, meaning the TPosCarga rows with
' ModoOperacion = 3. Page_Load stores identifiers in Session and in controls, checks a permission
' code, and finds the station number (CNumEs) for the session's work-station identifier. On first
' load it also decides which dispatcher holds self-service before calling DoDataBind. DoDataBind
' fills the DatosPosCarga grid and writes CIdPrePago to all of the station's self-service
' positions, so the handlers that change prepayments call it again. Every handler opens and closes
' its own connection and relies on Page_Load having refreshed CNumEs earlier in the same request.
Imports System.Web.UI.WebControls

Public Class autoservicio
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada al método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, before any grid or button handler. Any failing
    ''' step redirects to the page in Application("PaginaError") with an error code and the error
    ''' text. Response.Redirect(url) ends the request, so nothing after a failed step runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Obtiene el Identificador
        Try
            'Cadena para obtener la casilla de verificación del administrador
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            ' Selector 1 takes the current Session value and the posted idenvalidar2 field, and
            ' its result replaces Session("idenvalidar"). The value is mirrored into the
            ' idenvalidar control so it is posted back on the next request.
            Session("idenvalidar") = Identificador.ObtenerIdentificador(CType(Application("Conexion"), String), CType(Session("IDSession"), String), CType(Session("idenvalidar"), String), Request("idenvalidar2"), 1)
            idenvalidar.Value = CType(Session("idenvalidar"), String)
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            ' Selector 2 receives Session("idenvalidar") as already replaced by the previous call,
            ' so these two calls must stay in this order.
            Session("idenvalidar2") = Identificador.ObtenerIdentificador(CType(Application("Conexion"), String), CType(Session("IDSession"), String), CType(Session("idenvalidar"), String), Request("idenvalidar2"), 2)
            idenvalidar2.Value = CType(Session("idenvalidar2"), String)
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            ' The session ID is used as the work-station key in TEstacionesTrabajo by the station
            ' query below.
            Session("adaptador") = Session("IDSession")
            adaptador.Value = CStr(Session("adaptador"))
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        'Inicializa variables segun  
        Dim clasePermiso As ClassSelvoto = New ClassSelvoto()
        ' The permission check uses the freshly validated identifier. Code 1 shows the user's
        ' nickname and continues. Codes -1 and 2 leave three message lines in Session and go to
        ' selvoto_operacion.aspx with mensaje=1. Code 0 goes to the error page. Any other value
        ' falls through without action.
        Select Case clasePermiso.Permiso(CType(Application("Conexion"), String), CStr(Session("idenvalidar")), 67)
            Case 0
                conn.Close()
                'Abre la Pagina de Error
                Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Autoservicio"
                Session("mensaje3") = "Opcion: Operar modo Autoservicio"
                conn.Close()
                'Abre la Pagina de Error
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
            Case 1
                LUsuario.Text = clasePermiso.SobreNombre
            Case 2
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                conn.Close()
                'Abre la Pagina de Error
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
        End Select

        Try
            ' The subquery maps the work-station identifier to its NumEs. If nothing matches, Read
            ' returns False and the column access throws, so the catch sends err=19 with the
            ' identifier as ref.
            s = "Select NumEs, RazonSocial From TEstaciones Where NumEs = (Select NumEs From TEstacionesTrabajo Where Identificador = @Identificador )"
            cm.CommandText = s
            cm.Parameters.Clear()
            cm.Parameters.AddWithValue("@Identificador", Session("adaptador").ToString())
            DStmp = cm.ExecuteReader()
            DStmp.Read()
            ' CNumEs is the station key that every later query and handler filters by, and it is
            ' rebuilt on every load.
            CNumEs.Value = CType(DStmp("NumEs"), String)
            CRazonSocialES.Text = Trim(CStr(DStmp("RazonSocial")))
            DStmp.Close()
        Catch
            conn.Close()
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=19&ref=" + Session("adaptador") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        End Try

        ' Only the first load picks the dispatcher and binds the grid. On postbacks the handlers
        ' rebind after their own changes.
        If (Not Page.IsPostBack) Then
            ' There are three outcomes. ABIERTO means a self-service position already holds a
            ' non-blank IdPrePago. CERRADO means that value is blank. NOHAYAUTOSERVICIO means the
            ' query threw: for example, the station has no ModoOperacion = 3 rows, so Read is
            ' False, or IdPrePago is NULL and the String conversion fails.
            Dim ModoAutoServicio As String = "CERRADO"

            ' The check is skipped only when the parameter is exactly "0". An absent parameter is
            ' Nothing, which VB compares as an empty string, so Nothing <> "0" is True and the
            ' check runs.
            If Request("VerificaDespachador") <> "0" Then
                Try
                    s = "Select IdPrePago From TPosCarga Where 	NumEs = @NumEs and ModoOperacion = 3 "
                    cm.CommandText = s
                    cm.Parameters.Clear()
                    cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
                    DStmp = cm.ExecuteReader()
                    ' Only the first row returned is read. If positions 3 and 4 are both
                    ' self-service, whichever comes back first decides the mode.
                    DStmp.Read()
                    CIdPrePago.Text = Trim(CType(DStmp("IdPrePago"), String))
                    If CIdPrePago.Text <> "" Then
                        ModoAutoServicio = "ABIERTO"
                    Else
                        ModoAutoServicio = "CERRADO"
                    End If
                Catch
                    ModoAutoServicio = "NOHAYAUTOSERVICIO"
                Finally
                    ' The reader is closed whichever branch ran, before the command is reused
                    ' below.
                    DStmp.Close()
                End Try

                Select Case ModoAutoServicio
                    ' Self-service is already held, so the stored dispatcher identifier is kept
                    ' and only its nickname is shown. An identifier unknown in TDespachadores goes
                    ' to the error page.
                    Case "ABIERTO"
                        Try
                            s = "Select NumDesp, SobreNombre From TDespachadores Where Identificador=@Identificador"
                            cm.CommandText = s
                            cm.Parameters.Clear()
                            cm.Parameters.AddWithValue("@Identificador", CIdPrePago.Text)
                            DStmp = cm.ExecuteReader()
                            DStmp.Read()
                            LDespachador.Text = CType(DStmp("SobreNombre"), String)
                            DStmp.Close()
                        Catch
                            conn.Close()
                            'Abre la Pagina de Error
                            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
                        End Try
                    ' Self-service is free, so the identifier from Session("idenvalidar2") becomes
                    ' the dispatcher. DoDataBind then writes it into IdPrePago on every
                    ' self-service position. If it does not match a dispatcher, the user is sent
                    ' to the message page instead.
                    Case "CERRADO"
                        Try
                            CIdPrePago.Text = CType(Session("idenvalidar2"), String)
                            s = "Select NumDesp, SobreNombre From TDespachadores Where Identificador=@Identificador"
                            cm.CommandText = s
                            cm.Parameters.Clear()
                            cm.Parameters.AddWithValue("@Identificador", CIdPrePago.Text)
                            DStmp = cm.ExecuteReader()
                            DStmp.Read()
                            LDespachador.Text = CType(DStmp("SobreNombre"), String)
                            DStmp.Close()
                        Catch
                            Session("mensaje1") = "Despachador no Valido"
                            Session("mensaje2") = "Conecte un Identificador"
                            Session("mensaje3") = "que pertenezca a un Despachador"
                            conn.Close()
                            'Abre la Pagina de Error
                            Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
                        End Try
                    ' Nothing is looked up here. CIdPrePago keeps its current text, and DoDataBind
                    ' still writes that text back.
                    Case "NOHAYAUTOSERVICIO"
                End Select
            End If
            ' DoDataBind opens a second connection while this one is still open. This connection
            ' is closed at the end of Page_Load.
            DoDataBind()
            ' The Actualizar button's client click sets document.forma.cerrar to 1 before posting
            ' back, which assumes a form named forma with a cerrar field.
            BtnActualizar.Attributes.Add("onclick", "document.forma.cerrar.value = 1;")
        End If

        conn.Close()
        conn = Nothing
        Exit Sub

    End Sub 'Page_Load

    ''' <summary>
    ''' Rebinds the grid from the database and then stamps CIdPrePago onto the station's
    ''' self-service positions. Page_Load, paging, the refresh button and the prepayment handlers
    ''' all end by calling it, so the grid always shows stored values after a change.
    ''' </summary>
    Protected Sub DoDataBind()
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim da As SqlClient.SqlDataAdapter = Nothing
        Dim dsEmpresa As DataSet
        Dim MyrowsCount As Integer
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            'Consigue los datos de la dbGrid para llenarlo
            s = "Select NumPosCarga, Descripcion, Monto, PrePago, EstadoActual=(Select Descripcion From TTEstadoPC Where EstadoPC = TPosCarga.EstadoActual), 	Siglas=(Select Siglas From TEmpresas Where NumEmpresa = TPosCarga.NumEmpresa) From TPosCarga Where ModoOperacion = 3 and NumEs = @NumEs Order by Descripcion"
            da = New SqlClient.SqlDataAdapter(s, conn)
            da.SelectCommand.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            dsEmpresa = New DataSet()
            da.Fill(dsEmpresa, "TCambiosDePrecio")
            DatosPosCarga.DataSource = dsEmpresa.Tables("TCambiosDePrecio").DefaultView
            DatosPosCarga.DataBind()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        End Try

        ' Items holds only the rows of the current grid page. The cell numbers follow the grid's
        ' column layout, so moving a column in the markup shifts these indexes.
        For MyrowsCount = 0 To DatosPosCarga.Items.Count - 1
            DatosPosCarga.Items(MyrowsCount).Cells(1).Attributes.Add("onclick", "cambio(" + DatosPosCarga.Items(MyrowsCount).Cells(5).Text + ", " + DatosPosCarga.Items(MyrowsCount).Cells(0).Text + ")")
            DatosPosCarga.Items(MyrowsCount).Cells(7).Attributes.Add("onclick", "document.forma.cerrar.value = 1")
            ' Cell 5 is shown as currency with two decimals in the server's culture, after its raw
            ' value has been used above.
            DatosPosCarga.Items(MyrowsCount).Cells(5).Text = FormatCurrency(DatosPosCarga.Items(MyrowsCount).Cells(5).Text, 2)
        Next MyrowsCount

        Try
            'Actualiza la base de datos, si la posicion esta Activa
            s = "Update TPosCarga set IdPrePago = @IdPrePago Where ModoOperacion = 3 and NumEs = @NumEs"
            cm.CommandText = s
            ' cm is new in this method, so its parameter collection starts empty and needs no
            ' Clear.
            cm.Parameters.AddWithValue("@IdPrePago", CIdPrePago.Text)
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            cm.ExecuteNonQuery()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        Finally
            conn.Close()
            conn = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The grid does not page itself: the new index is stored and the data is bound again.
    ''' </summary>
    Private Sub DatosPosCarga_PageIndexChanged(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosPosCarga.PageIndexChanged
        DatosPosCarga.CurrentPageIndex = e.NewPageIndex
        DoDataBind()
    End Sub

    ''' <summary>
    ''' The grid's Edit command adds the amount typed in that row's Cantidad text box to the
    ''' position's stored PrePago.
    ''' </summary>
    Private Sub DatosPosCarga_EditCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.EditCommand
        Dim Cantidad As TextBox
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        If (e.Item.Cells(0).Text > "0") Then
            Cantidad = CType(e.Item.FindControl("Cantidad"), TextBox)
            ' IsNumeric guards CDbl, so text input shows a message instead of throwing. A negative
            ' number passes the check and lowers PrePago.
            If IsNumeric(Cantidad.Text) Then
                s = ""
                'Abre conexion a la Base de datos
                Try
                    conn = New SqlClient.SqlConnection(MyConn)
                    conn.Open()
                    cm.Connection = conn
                Catch
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
                End Try

                Try
                    'Obtener los datos del nuevo Prepago y Actualizarlo en TPosCarga
                    s = "Update TPosCarga set PrePago = PrePago + @Cantidad Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                    cm.CommandText = s
                    cm.Parameters.AddWithValue("@Cantidad", CDbl(Cantidad.Text))
                    cm.Parameters.AddWithValue("@NumPosCarga", e.Item.Cells(0).Text)
                    cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
                    cm.ExecuteNonQuery()
                Catch
                    Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
                Finally
                    conn.Close()
                    conn = Nothing
                End Try
                ' Rebinding shows the new total and reapplies the row scripts.
                DoDataBind()
            Else
                Mensaje.ShowMessage("Intoduce una Cantidad para el PrePago")
            End If
        End If
    End Sub 'DatosPosCarga_EditCommand


    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        ' Leaves the page, passing the station number and the current identifier to clean.aspx.
        Response.Redirect("/privivan/comunes/clean.aspx?NumEs=" + CNumEs.Value + "&idenvalidar=" + CType(Session("idenvalidar"), String))
    End Sub

    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        ' Only rebinds, which also rewrites IdPrePago through DoDataBind.
        DoDataBind()
    End Sub 'BtnActualizar_Click

    ''' <summary>
    ''' The Delete command does not zero anything itself. It reads the position's current PrePago to
    ''' show in a confirmation, and the reset happens in Mensaje_YesChoosed if the user confirms.
    ''' </summary>
    Private Sub DatosPosCarga_DeleteCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.DeleteCommand
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            'Obtener los datos del PrePago
            s = "Select PrePago From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            cm.CommandText = s
            cm.Parameters.AddWithValue("@NumPosCarga", e.Item.Cells(0).Text)
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            DStmp = cm.ExecuteReader()
            DStmp.Read()
            CPrePago.Text = CType(DStmp("PrePago"), String)
            DStmp.Close()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        Finally
            conn.Close()
            conn = Nothing
        End Try

        ' The position number is passed as the confirmation key, and Mensaje_YesChoosed later
        ' receives it as Key and uses it as NumPosCarga.
        Mensaje.ShowConfirmation("¿Estás Seguro que deseas devolver " + CPrePago.Text + " de cambio a la Posición " + e.Item.Cells(0).Text, e.Item.Cells(0).Text, True, False)

        DoDataBind()
    End Sub


    ''' <summary>
    ''' Runs on the postback where the confirmation is accepted. It sets PrePago to 0 for the
    ''' position named by Key within this station, then rebinds.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            'Actualizar al PrePago a cero
            s = "Update TPosCarga set PrePago = 0 Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            cm.CommandText = s
            cm.Parameters.AddWithValue("@NumPosCarga", Key)
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            cm.ExecuteNonQuery()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        Finally
            conn.Close()
            conn = Nothing
        End Try

        DoDataBind()
    End Sub


    ''' <summary>
    ''' The Cancel command queues a ticket print. It reads the station's self-service printer, then
    ''' the position's NumMov and that movement's amount, and inserts a TImpresionesPend row.
    ''' </summary>
    Private Sub DatosPosCarga_CancelCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.CancelCommand
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim Monto As Double
        Dim NumImp As Integer
        Dim NumMov As Integer
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            'Obtener la impresora para autoservicio
            s = "Select NumImpAutoServicio From TEstaciones Where NumEs = @NumEs"
            cm.CommandText = s
            cm.Parameters.Clear()
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            DStmp = cm.ExecuteReader()
            DStmp.Read()
            NumImp = CType(DStmp("NumImpAutoServicio"), Integer)
            DStmp.Close()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        End Try

        Try
            'Obtener datos del Motivo de Cambio
            s = "Select NumEs, NumMov, Monto=(Select Monto From TMovs Where NumMov = TPosCarga.NumMov) From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            cm.CommandText = s
            cm.Parameters.Clear()
            cm.Parameters.AddWithValue("@NumPosCarga", e.Item.Cells(0).Text)
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            DStmp = cm.ExecuteReader()
            DStmp.Read()
            NumMov = CType(DStmp("NumMov"), Integer)
            Monto = CType(DStmp("Monto"), Double)
            DStmp.Close()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        End Try

        Try
            'Poner en la cola de impresión el movimiento
            s = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (@NumEs, @NumMov, @NumImpresora, @Monto)"
            cm.CommandText = s
            cm.Parameters.Clear()
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            cm.Parameters.AddWithValue("@NumMov", NumMov)
            cm.Parameters.AddWithValue("@NumImpresora", NumImp)
            cm.Parameters.AddWithValue("@Monto", Monto)
            cm.ExecuteNonQuery()
        Catch
            ' Any failure of the insert, not only a duplicate, shows this message instead of the
            ' error page.
            Mensaje.ShowMessage("Esta Venta ya esta en la Cola de Impresion")
        Finally
            conn.Close()
            conn = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' The Update command looks up the NumMov of the position's sale and sends it to the invoicing
    ''' list with opcion=5.
    ''' </summary>
    Private Sub DatosPosCarga_UpdateCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.UpdateCommand
        Dim conn As SqlClient.SqlConnection
        Dim cm As New SqlClient.SqlCommand
        Dim NumMov As Integer
        Dim DStmp As SqlClient.SqlDataReader = Nothing
        Dim s As String
        Dim MyConn As String = CType(Application("Conexion"), String)

        s = ""
        'Abre conexion a la Base de datos
        Try
            conn = New SqlClient.SqlConnection(MyConn)
            conn.Open()
            cm.Connection = conn
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""), String))
        End Try

        Try
            'Obtener el NumMov de la venta que se esta editando
            s = "Select NumEs, NumMov From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            cm.CommandText = s
            cm.Parameters.AddWithValue("@NumPosCarga", e.Item.Cells(0).Text)
            cm.Parameters.AddWithValue("@NumEs", CNumEs.Value)
            DStmp = cm.ExecuteReader()
            DStmp.Read()
            NumMov = CType(DStmp("NumMov"), Integer)
            DStmp.Close()
        Catch
            Response.Redirect(CType(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, s), String))
        Finally
            conn.Close()
            conn = Nothing
        End Try

        ' The connection has already been closed in the Finally block before this redirect leaves
        ' the page.
        Response.Redirect("/privivan/facturacion/listar_empresas_factura.aspx?opcion=5&NumMov=" + NumMov.ToString)
    End Sub
End Class
