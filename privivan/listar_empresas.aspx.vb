Imports MsgBox
Imports System.Data.SqlClient
Imports System.Drawing
Partial Class listar_empresas
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' InitializeComponent has an empty body, so this Init step adds no state before Page_Load
    ''' runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included: it refreshes the identifier, checks the
    ''' permission for the option in the query key opcion, and then sets the title and the
    ''' TipoEmpresa list. The search query is built and run only on the first load. The option
    ''' branch must run on postbacks too, because MensajeBaja and MensajeSusp are bound here and
    ''' their YesChoosed handlers fire only on a later postback.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Put user code to initialize the page here

        Try
            ' Session("idenvalidar") is recomputed from its previous value and the posted
            ' idenvalidar2, then copied into the idenvalidar field so the redirects built later
            ' (EditCommand, BtnAlta) carry it.
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables.Item("REMOTE_ADDR"))
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            idenvalidar.Value = Session("idenvalidar")
        Catch
            ' Any failure while getting either identifier sends the user to the error page, with
            ' the exception text stripped of line breaks so it fits in the query string.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' selecc holds the comma list of TipoEmpresa values that is placed inside the query's "in
        ' (...)" clause; it stays empty if opcion matches no case below.
        Dim selecc As String
        Dim Permiso As New ClassSelvoto()
        selecc = ""


        ' The permission code chooses the branch: 0 goes to the error page with database and
        ' server names, -1 denies this option, 1 grants it, and 2 means the user is suspended.
        Select Case Permiso.Permiso(Application("Conexion"), Session("idenvalidar"), Request("opcion"))
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=" & 0 & "&ref=" & "Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & _
                "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
            ' Each denied option fills mensaje2 and mensaje3 with its own text before redirecting
            ' to selvoto.asp; an opcion outside 11 to 15 gets no redirect here and falls through
            ' to the listing code.
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje4") = ""
                Select Case Request("opcion")
                    Case 11
                        Session("mensaje2") = "Privilegio Denegado: Baja Empresa"
                        Session("mensaje3") = "Opcion: Eliminar Empresa"
                        Response.Redirect("/privivan/selvoto.asp?mensaje=1")
                    Case 15
                        Session("mensaje2") = "Privilegio Denegado: Consulta Empresa"
                        Session("mensaje3") = "Opcion: Consultar Empresa"
                        Response.Redirect("/privivan/selvoto.asp?mensaje=1")
                    Case 12
                        Session("mensaje2") = "Privilegio Denegado: Modificar Empresa"
                        Session("mensaje3") = "Opcion: Editar Empresa"
                        Response.Redirect("/privivan/selvoto.asp?mensaje=1")
                    Case 14
                        Session("mensaje2") = "Privilegio Denegado: Suspender/Activar Empresa"
                        Session("mensaje3") = "Opcion: Suspender Empresa"
                        Response.Redirect("/privivan/selvoto.asp?mensaje=1")
                    Case 13
                        Session("mensaje2") = "Privilegio Denegado: Abono/Cargo Empresa"
                        Session("mensaje3") = "Opcion: Cargo y Abono a Empresa"
                        Response.Redirect("/privivan/selvoto.asp?mensaje=1")
                End Select
            ' CNumUsuario.Text is more than a display value: both YesChoosed handlers write it to
            ' TBitacora as @NumUsuario.
            Case 1
                LUsuario.Text = Permiso.SobreNombre
                CNumUsuario.Text = Permiso.NumUsuario
                Select Case Request("opcion")
                    Case 11
                        Titulo.Text = "Selección de Empresas para Baja"
                        ' Creating a new MsgBox and then assigning Mensaje rebinds the event
                        ' field, so Mensaje's YesChoosed reaches MensajeBaja_YesChoosed. Only
                        ' option 11 makes this binding, and it is remade on every load.
                        MensajeBaja = New MsgBox.MsgBox
                        MensajeBaja = Mensaje
                        ' Options 11, 12, 14 and 15 list TipoEmpresa 0, 1 and 2; option 13
                        ' (cargo/abono) leaves out 0.
                        selecc = "0,1,2"
                    Case 15
                        Titulo.Text = "Selección de Empresas para Consulta"
                        selecc = "0,1,2"
                    Case 12
                        Titulo.Text = "Selección de Empresas para Modificacion"
                        selecc = "0,1,2"
                    Case 14
                        Titulo.Text = "Selección de Empresas para Susp/Activar"
                        ' As with option 11, this binds Mensaje to MensajeSusp, so confirmations
                        ' for option 14 reach MensajeSusp_YesChoosed.
                        MensajeSusp = New MsgBox.MsgBox
                        MensajeSusp = Mensaje
                        selecc = "0,1,2"
                    Case 13
                        Titulo.Text = "Selección de Empresas para Cargo/Abono"
                        selecc = "1,2"
                End Select
            Case 2
                ' A suspended user gets a fixed four-line message and is redirected, whatever the
                ' option.
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                Session("mensaje4") = ""
                Response.Redirect("/privivan/selvoto.asp?mensaje=1")
        End Select

        'Some code to prevent the database from being read 
        'everytime that a page is refreshed. 

        If Not (Page.IsPostBack) Then

            ' The query is built only on the first load; paging and the action handlers reuse the
            ' copy kept in Session("Sql").
            Dim sql As String
            ' Single quotes are doubled so the text can sit inside the quoted LIKE patterns; for
            ' example O'Neil becomes O''Neil. An empty session value gives '%%', which matches any
            ' non-null column.
            Dim busqueda As String = Replace(CStr(Session("CBusqueda")), "'", "''")
            sql = ""
            ' "Set DateFormat dmy" makes the fixed fallback date literal read day first. The
            ' isnull fallbacks give FechaUltCargo and FechaUltAbono a date even when they are
            ' null, so DoDataBind's CDate checks get parseable text. At most 100 rows come back,
            ' and rows with NumEmpresa 0 or RazonSocial 'BORRADO.' are excluded.
            sql = "Set DateFormat dmy " & _
            "Select top 100 NumEmpresa, Siglas, RazonSocial, RFC, Round(Saldo,2) as Saldo, EstadoOper, " & _
            "FechaUltCargo=isnull(FechaUltCargo,'01-01-2003'), FechaUltAbono=isnull(FechaUltAbono,'01-01-2003'), " & _
            "TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa), " & _
            "NumVehiculos=(Select Count(*) From TVehiculos Where NumEmpresa = TEmpresas.NumEmpresa), " & _
            "NumConductores=(Select Count(*) From TConductores Where NumEmpresa = TEmpresas.NumEmpresa) " & _
            "From TEmpresas " & _
            "Where TipoEmpresa in (" & selecc & ") and " & _
            "NumEmpresa > 0 and " & _
            "RazonSocial <> 'BORRADO.' and " & _
            "(RazonSocial Like '%" & busqueda & "%' or " & _
            "Siglas Like '%" & busqueda & "%' or " & _
            "RFC Like '%" & busqueda & "%' or " & _
            "NumeroCuenta Like '%" & busqueda & "%') " & _
            "Order By RazonSocial"

            ' The last query is kept so that paging, deletion and suspension can rebind exactly
            ' the same list.
            Session("Sql") = sql

            Call DoDataBind(sql)

            ' Puts the saved search text back into the box so the user sees which filter produced
            ' the list.
            If Session("CBusqueda") <> "" Then CBusqueda.Text = Session("CBusqueda")

            ' Each keypress in the search box calls the client function submitbuscar with the
            ' button's id.
            CBusqueda.Attributes.Add("onkeypress", "javascript: submitbuscar('BtnBuscar');")

        End If

        ' Avance becomes "1" after a deletion or suspension completes, and the action cells reset
        ' it to 0 on click; when it is "1", focus returns to the search box.
        If Avance.Value = "1" Then Javascript.SetFocusControl("CBusqueda", Page)

    End Sub
    ''' <summary>
    ''' Runs the given statement, binds the result to DatosEmpresa, and then walks the rows of the
    ''' grid's current page to colour them by state. For option 11 it also disables the action cell
    ''' of rows that must not be deleted, and for options 11 and 14 it adds the click script.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)
        Dim ObjConexion As SqlConnection
        Dim adp As SqlDataAdapter
        Dim ds As DataSet

        Dim cCon As String = Application("Conexion")
        ObjConexion = Nothing
        adp = Nothing
        ds = Nothing

        'Open successful
        Try
            ObjConexion = New SqlConnection(cCon)
            ' If opening fails, the redirect ends the request before the query block is reached.
            ObjConexion.Open()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & 0 & "&ref=" & "Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & _
            "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            adp = New SqlDataAdapter(Sql, ObjConexion)
            ds = New DataSet()

            ' The table is named TEmpresas, and that name is what the DataSource line looks up.
            adp.Fill(ds, "TEmpresas")

            DatosEmpresa.DataSource = ds.Tables("TEmpresas").DefaultView

            DatosEmpresa.DataBind()

            Dim i As Integer
            ' Items holds only the rows of the current grid page, so the colours and disabled
            ' cells are recomputed on every bind; this is why paging must rebind rather than reuse
            ' the previous output.
            For i = 0 To DatosEmpresa.Items.Count - 1
                ' Cell 1 carries the operating state that MensajeSusp_YesChoosed sets to 0 or 1. A
                ' value of "0" shows red on white-text, "2" shows red text on white, and any other
                ' value keeps the grid's default colours.
                If DatosEmpresa.Items(i).Cells(1).Text = "0" Then
                    DatosEmpresa.Items(i).BackColor = Color.Red
                    DatosEmpresa.Items(i).ForeColor = Color.White
                ElseIf DatosEmpresa.Items(i).Cells(1).Text = "2" Then
                    DatosEmpresa.Items(i).BackColor = Color.White
                    DatosEmpresa.Items(i).ForeColor = Color.Red
                End If

                ' For deletion only, the action cell is disabled when cells 9 or 10 are above
                ' zero, when cell 6 is not exactly "$0.00", or when the date in cell 11 or 12 is
                ' later than one month before now. For example, a row whose last abono was 20 days
                ' ago stays disabled. Text that CInt or CDate cannot convert throws and goes to
                ' the Catch.
                If (Request("opcion") = 11 And (CInt(DatosEmpresa.Items(i).Cells(9).Text) > 0 Or CInt(DatosEmpresa.Items(i).Cells(10).Text) > 0 Or DatosEmpresa.Items(i).Cells(6).Text <> "$0.00" Or CDate(DatosEmpresa.Items(i).Cells(11).Text) > DateAdd(DateInterval.Month, -1, Now) Or CDate(DatosEmpresa.Items(i).Cells(12).Text) > DateAdd(DateInterval.Month, -1, Now))) Then
                    DatosEmpresa.Items(i).Cells(8).Enabled = False
                End If

                If Request("opcion") = 11 Or Request("opcion") = 14 Then
                    ' Clicking the action cell sets Avance to 0 first, so the confirmation
                    ' postback does not pull focus back to the search box.
                    DatosEmpresa.Items(i).Cells(8).Attributes("onclick") = "document.forma.Avance.value=0"
                End If
            Next
        Catch
            ' On any failure, the exception text and the Sql statement are both passed to
            ' QuitarCambioDeLinea before the redirect.
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            ' The connection is closed in Finally, so it is released even after an error during
            ' the query.
            ObjConexion.Close()
            ObjConexion = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' The new page index only takes effect when the grid is rebound, and the rebind uses the query
    ''' kept in Session("Sql") because the grid's data does not persist across postbacks.
    ''' </summary>
    Private Sub DatosEmpresa_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosEmpresa.PageIndexChanged

        DatosEmpresa.CurrentPageIndex = e.NewPageIndex

        DoDataBind(Session("Sql"))

    End Sub
    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click
        ' Searching always goes through BuscarEmpresas, which rebuilds the query from the current
        ' text box and checkbox.
        BuscarEmpresas()
    End Sub
    ''' <summary>
    ''' Builds the same statement as Page_Load but recomputes the TipoEmpresa list from the
    ''' Esporadicos checkbox. Outside option 13 a checked box adds type 3; option 13 always lists 1
    ''' and 2.
    ''' </summary>
    Protected Sub BuscarEmpresas()
        Dim selecc As String
        Dim sql As String
        Dim busqueda As String

        sql = ""
        selecc = "0, 1, 2"

        ' The search text is saved to the session first; Page_Load reads it back on a fresh load
        ' and puts it in the box.
        Session("CBusqueda") = CBusqueda.Text
        If Request("opcion") <> "13" Then
            If Esporadicos.Checked Then selecc = "0, 1, 2, 3"
        Else
            selecc = "1,2"
        End If

        busqueda = Replace(CStr(Session("CBusqueda")), "'", "''")

        sql = "Set DateFormat dmy " & _
            "Select top 100 NumEmpresa, Siglas, RazonSocial, RFC, Round(Saldo,2) as Saldo, EstadoOper, " & _
            "FechaUltCargo=isnull(FechaUltCargo,'01-01-2003'), FechaUltAbono=isnull(FechaUltAbono,'01-01-2003'), " & _
            "TipoEmpresa=(Select left(Descripcion,2) From TTipoEmpresa Where TipoEmpresa = TEmpresas.TipoEmpresa), " & _
            "NumVehiculos=(Select Count(*) From TVehiculos Where NumEmpresa = TEmpresas.NumEmpresa), " & _
            "NumConductores=(Select Count(*) From TConductores Where NumEmpresa = TEmpresas.NumEmpresa) " & _
            "From TEmpresas " & _
            "Where TipoEmpresa in (" & selecc & ") and " & _
            "NumEmpresa > 0 and " & _
            "RazonSocial <> 'BORRADO.' and " & _
            "(RazonSocial Like '%" & busqueda & "%' or " & _
            "Siglas Like '%" & busqueda & "%' or " & _
            "RFC Like '%" & busqueda & "%' or " & _
            "NumeroCuenta Like '%" & busqueda & "%') " & _
            "Order By RazonSocial"

        Session("Sql") = sql

        ' Resetting to page 0 keeps a shorter result from leaving the grid on a page index past
        ' its last page.
        DatosEmpresa.CurrentPageIndex = 0

        Call DoDataBind(sql)
    End Sub
    Private Sub DatosEmpresa_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEmpresa.EditCommand
        ' The company number is compared as text: "5" and "10" are greater than "0", while "0", an
        ' empty cell or "-1" are not, so those rows trigger no action.
        If e.Item.Cells(0).Text > "0" Then
            Select Case Request("opcion")
                Case 11
                    ' The company number is passed as the confirmation key; choosing Yes raises
                    ' MensajeBaja_YesChoosed with that number as Key.
                    MensajeBaja.ShowConfirmation("La eliminación de este registro, incluye eliminar todos los movimientos que dependen de él. Esta seguro que desea eliminarlo ?", e.Item.Cells(0).Text, True, False)
                Case 15
                    Response.Redirect("/privivan/empresas/consulta_empresa.aspx?NumEmpresa=" & e.Item.Cells(0).Text & "&idenvalidar=" & idenvalidar.Value)
                Case 12
                    Response.Redirect("/privivan/empresas/modifica_empresa.aspx?NumEmpresa=" & e.Item.Cells(0).Text & "&idenvalidar=" & idenvalidar.Value)
                Case 14
                    ' Here the key can only carry "suspender" or "activar", so the company number
                    ' and name are kept in these controls for MensajeSusp_YesChoosed to read.
                    CNumEmpresa.Text = e.Item.Cells(0).Text
                    CRazonSocial.Text = e.Item.Cells(3).Text
                    ' A state of 1 offers suspension; any other state offers activation.
                    If e.Item.Cells(1).Text = 1 Then
                        MensajeSusp.ShowConfirmation("Seguro que quiere Suspender a " & Trim(e.Item.Cells(3).Text), "suspender", True, False)
                    Else
                        MensajeSusp.ShowConfirmation("Seguro que quiere Activar a " & Trim(e.Item.Cells(3).Text), "activar", True, False)
                    End If
                Case 13
                    Response.Redirect("/privivan/empresas/abono_cargo_empresa.aspx?NumEmpresa=" & e.Item.Cells(0).Text & "&idenvalidar=" & idenvalidar.Value)
            End Select
        End If
    End Sub

    Private Sub DatosEmpresa_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosEmpresa.DeleteCommand
        If e.Item.Cells(0).Text > "0" Then
            ' The delete command of the grid opens the company report page with RM=1; it does not
            ' delete anything here.
            Response.Redirect("/privivan/reportes/repempresas/reporte_empresa.aspx?RM=1&NumEmpresa=" & e.Item.Cells(0).Text)
        End If
    End Sub
    ''' <summary>
    ''' Runs three steps on one transaction: it reads the company's name, siglas and RFC, deletes
    ''' the row, and writes a log entry. Each failing step rolls back, closes the connection and
    ''' redirects, so Commit is reached only after all three succeed. The list is then rebound and
    ''' focus returns to the search box.
    ''' </summary>
    Private Sub MensajeBaja_YesChoosed(ByVal sender As System.Object, ByVal Key As String) Handles MensajeBaja.YesChoosed
        Dim ObjConexion As SqlConnection
        Dim cmd As New SqlCommand()
        Dim dr As SqlDataReader
        Dim sql As String
        Dim cCon As String = Application("Conexion")

        Dim RS As String
        Dim Siglas As String
        Dim RFC As String
        Dim S As String

        Dim tx As SqlTransaction = Nothing

        ObjConexion = Nothing
        dr = Nothing
        sql = ""

        RS = ""
        Siglas = ""
        RFC = ""
        S = ""

        Try
            ObjConexion = New SqlConnection(cCon)
            ObjConexion.Open()

            ' One command object is reused for every statement, so its parameters accumulate: the
            ' @NumEmpresa added for the select also serves the delete and the log insert.
            tx = ObjConexion.BeginTransaction("BajaEmpresa")
            cmd.Connection = ObjConexion
            cmd.Transaction = tx
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & 0 & "&ref=" & "Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & _
            "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Busca los datos de la empresa antes de eliminarla, para guardarlos en la bitácora...
            sql = "Select RazonSocial, Siglas, RFC From TEmpresas Where NumEmpresa = @NumEmpresa"
            cmd.Parameters.AddWithValue("@NumEmpresa", Key)
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The result of Read is not checked; if no row exists, reading the fields throws and
            ' the Catch redirects with Key as ref.
            dr.Read()
            RS = dr("RazonSocial")
            Siglas = dr("Siglas")
            RFC = dr("RFC")
            ' The reader must be closed before the same connection can run the next command.
            dr.Close()
        Catch
            If Not dr Is Nothing Then dr.Close()
            tx.Rollback()
            ObjConexion.Close()
            Response.Redirect(Application("PaginaError") & "?err=" & "160" & "&ref=" & Key)
        End Try

        Try
            ' Elimina la empresa...
            sql = "Delete From TEmpresas Where NumEmpresa = @NumEmpresa"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch
            tx.Rollback()
            ObjConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, sql))
        End Try

        Try
            ' Inserta en la Bitácora el numero de usuario y el numero de empresa afectados para que puedan ser referidos en la consulta de bitácora
            sql = "Insert Into TBitacora (NumUsuario, NumEmpresa, Descripcion) Values (@NumUsuario, @NumEmpresa, @Descripcion)"
            cmd.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
            ' Left keeps at most 43 characters of the name after the "Baja de Empresa: " prefix.
            cmd.Parameters.AddWithValue("@Descripcion", "Baja de Empresa: " & Left(RS, 43))
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch
            tx.Rollback()
            ObjConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=" & "118" & "&ref=" & "Baja de Empresa: " & RS & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, sql))
        End Try

        Try
            ' Da por terminada la transacción...
            tx.Commit()
        Catch
            tx.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-2&err=" & "220" & "&ref=" & Key & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, sql))
        Finally
            ObjConexion.Close()
            ObjConexion = Nothing
        End Try

        ' After the commit the list is rebound from Session("Sql"), so the deleted company
        ' disappears from it.
        DoDataBind(Session("Sql"))

        Avance.Value = "1"

    End Sub
    ''' <summary>
    ''' The key "suspender" or "activar" selects the EstadoOper value (0 or 1), the log text, the
    ''' error-code base punto and the message to show. The update and the log insert then run in one
    ''' transaction, and the grid is rebound.
    ''' </summary>
    Private Sub MensajeSusp_YesChoosed(ByVal sender As System.Object, ByVal Key As String) Handles MensajeSusp.YesChoosed
        Dim ObjConexion As SqlConnection
        Dim cmd As New SqlCommand()

        Dim SqlSusp As String
        Dim SqlBit As String
        Dim Bitacora As String
        Dim Descripcion As String
        Dim punto As Integer
        Dim cCon As String = Application("Conexion")

        Dim tx As SqlTransaction = Nothing

        ObjConexion = Nothing
        SqlSusp = ""
        SqlBit = ""
        Bitacora = ""
        Descripcion = ""

        Try
            ObjConexion = New SqlConnection(cCon)
            ObjConexion.Open()

            tx = ObjConexion.BeginTransaction()
            cmd.Connection = ObjConexion
            cmd.Transaction = tx
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & 0 & "&ref=" & "Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & _
            "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try


        Select Case Key
            Case "suspender"
                SqlSusp = "Update TEmpresas " & _
                      "Set EstadoOper = 0 " & _
                      "Where NumEmpresa = @NumEmpresa"

                SqlBit = "Insert Into TBitacora (NumUsuario, NumEmpresa, Descripcion) Values (@NumUsuario, @NumEmpresa, @Descripcion)"
                Descripcion = "Susp de Empresa: " & Left(CRazonSocial.Text, 43)
                ' punto is the error code for a failed update; a failed commit reports punto + 2,
                ' which is 272 for suspension and 273 for activation.
                punto = 270
                Bitacora = "Empresa Suspendida"
            Case "activar"
                SqlSusp = "Update TEmpresas " & _
                          "Set EstadoOper = 1 " & _
                          "Where NumEmpresa = @NumEmpresa"

                SqlBit = "Insert Into TBitacora (NumUsuario, NumEmpresa, Descripcion) Values (@NumUsuario, @NumEmpresa, @Descripcion)"
                Descripcion = "Activar Empresa: " & Left(CRazonSocial.Text, 43)
                punto = 271
                Bitacora = "Empresa Activada"
        End Select

        ' All three parameters are added once and shared by the update and the insert; the number
        ' and name come from the controls set in DatosEmpresa_EditCommand.
        cmd.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
        cmd.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
        cmd.Parameters.AddWithValue("@Descripcion", Descripcion)

        Try
            cmd.CommandText = SqlSusp
            cmd.ExecuteNonQuery()
            ' The message is requested right after the update, before the log insert and the
            ' commit.
            MensajeSusp.ShowMessage(Bitacora)
        Catch
            tx.Rollback()
            ObjConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & punto.ToString & "&ref=" & CNumEmpresa.Text & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, SqlSusp))
        End Try

        Try
            cmd.CommandText = SqlBit
            cmd.ExecuteNonQuery()
        Catch
            tx.Rollback()
            ObjConexion.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & "118" & "&ref=" & "Suspender o Activar de Empresa: " & CRazonSocial.Text & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, SqlBit))
        End Try

        Try
            tx.Commit()
        Catch
            tx.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=" & (punto + 2).ToString & "&ref=" & CNumEmpresa.Text & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, SqlSusp))
        Finally
            ObjConexion.Close()
            ObjConexion = Nothing

            ' Session keys are not case-sensitive, so "sql" reads the same entry stored as "Sql".
            DoDataBind(Session("sql"))
        End Try

        Avance.Value = "1"
    End Sub

    Private Sub BtnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlta.Click
        ' The current identifier is forwarded to the creation page, as in the other redirects.
        Response.Redirect("/privivan/empresas/alta_empresa.aspx?idenvalidar=" & idenvalidar.Value)
    End Sub

End Class
