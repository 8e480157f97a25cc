Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace privivan

    ' Code-behind of cancelar_movimientos.aspx: finds a movement by folio, or by company and period,
    ' shows it with the balance it affects, and cancels it.
    Public Class cancelar_movimientos
        Inherits System.Web.UI.Page
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' idenvalidar gets the identifier that Page_Load obtains on every request. The browser
        ''' posts it back, and Page_Load reads the posted value under the name idenvalidar2 to get
        ''' the next identifier. That identifier is also the key for the user lookup.
        ''' </summary>
        Protected WithEvents idenvalidar, idenvalidar2, adaptador, opcion As HtmlInputHidden
        ''' <summary>
        ''' BtnCancelarNota_Click passes CNumMov.Text as the second argument of ShowConfirmation.
        ''' Mensaje_YesChoosed then treats the Key it receives as that movement number.
        ''' </summary>
        Protected WithEvents Mensaje As Global.MsgBox.MsgBox
        Protected WithEvents forma As HtmlForm
        Protected WithEvents Titulo, LUsuario, CRazonSocial, CSiglas, CRFC, LNumMov, CFolioCR, LVolumen, LFecha, LProducto, LPrecio, LMonto, _
            LAfectado, LAfectadoNombre, LConn1, LAfectadoNombre2, LConn2, LSaldoAnt1, LMonto1, LSaldo1, LSaldoAnt2, LMonto2, LSaldo2, LTipoMov, LMensaje As Label
        ''' <summary>
        ''' Several of these text boxes carry state between postbacks instead of user input.
        ''' CNumEmpresa holds the company picked in DatosEmpresa. CNumEmpresa2, CTipoMov,
        ''' CNumFactura and CCanceladoX are filled by MostrarNota and tested by
        ''' BtnCancelarNota_Click and Mensaje_YesChoosed.
        ''' </summary>
        Protected WithEvents CNumEmpresa, CNumEmpresa2, CNumEs, CTickets, CNumUsuario, CNumMov, CMensaje, CTipoMov, CNumKioscoSelvoto, CNumMovFact, _
            CNumFactura, CNumSerie, CFechaFact, CNumPosCarga, CNumDepto, BanderaEmpresa, CCanceladoX, CProducto, CNumCentro, CNumCentro2, _
            CIPClientes, CIPClientes2, CCodigo, CTipo, CNumMovNuevo, CDescripcion, CFolios, CBusqueda, CHoraInicial, CHoraFinal As TextBox
        ''' <summary>
        ''' These hold dates as dd-MM-yyyy text. BtnTodas_Click joins them with CHoraInicial and
        ''' CHoraFinal before parsing.
        ''' </summary>
        Protected WithEvents CFechaInicial, CFechaFinal As HtmlInputText
        Protected WithEvents RadioTipoBusqueda As RadioButtonList
        Protected WithEvents RegularExpressionValidator1, REHoraInicial, REHoraFinal As RegularExpressionValidator
        Protected WithEvents VFechaInicial, VHoraInicial, VFechaFinal, VHoraFinal As RequiredFieldValidator
        Protected WithEvents REFechaInicial, REFechaFinal As CompareValidator
        Protected WithEvents BtnFolios, BtnBuscar, BtnRegresar1, BtnRegresar2, BtnTodas, BtnMediaHora, Btn5Minutos, BtnCancelarNota, BtnSalir As Button
        ''' <summary>
        ''' The panels step the user through the search: folio search or company search, then the
        ''' company list or its period, and finally the movement note.
        ''' </summary>
        Protected WithEvents PanelTipoBusqueda, PanelBusquedaFolio, PanelBusquedaRapida, PanelBusquedaEmpresas, PanelEmpresa, PanelFechas, PanelAfectado2, PanelNota As Panel
        Protected WithEvents DatosEmpresa, DatosTickets As DataGrid
        Protected WithEvents Table2, Table3 As HtmlTable

        ' The generated class runs the page in ASP compatibility mode, which Mono does not implement.
        Protected Shadows Function AspCompatBeginProcessRequest(ByVal context As HttpContext, ByVal cb As AsyncCallback, ByVal extraData As Object) As IAsyncResult
            ' Hands the start of request processing to CompatibilidadAsp.Procesar, passing the
            ' page itself. The request then runs through that method instead of the base class's
            ' compatibility path.
            Return CompatibilidadAsp.Procesar(Me, context, cb, extraData)
        End Function

        ''' <summary>
        ''' The end step does no work.
        ''' </summary>
        Protected Shadows Sub AspCompatEndProcessRequest(ByVal result As IAsyncResult)
        End Sub

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            Try
                ' Runs on every request, postbacks included. It combines the session key set in
                ' Session_Start, the identifier already in the session and the posted idenvalidar2
                ' value.
                Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), _
                                    Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
                idenvalidar.Value = Session("idenvalidar")
            Catch ex As Exception
                ' Any failure sends the user to the error page with code 1100 and the exception
                ' text, with its line breaks removed. The redirect ends the request, so nothing
                ' below runs.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            ' forma's onsubmit calls subm(), which the page's missing markup text defined; __doPostBack calls it too.
            ClientScript.RegisterClientScriptBlock(GetType(cancelar_movimientos), "subm", "function subm() { return true; }", True)

            ' The user is looked up only on the first load; view state keeps LUsuario and
            ' CNumUsuario afterwards. If no row matches the identifier, both stay empty.
            If Not Page.IsPostBack Then
                Dim Usuario As DataTable = Consulta("Select NumUsuario, SobreNombre From TUsuarios Where Identificador = @Identificador", _
                                                    "@Identificador", Session("idenvalidar"))
                If Usuario.Rows.Count > 0 Then
                    LUsuario.Text = Usuario.Rows(0)("SobreNombre")
                    CNumUsuario.Text = Usuario.Rows(0)("NumUsuario")
                End If
            End If
        End Sub

        ' Runs a query with its parameters (name, value, name, value...); a database error goes to the error page.
        Private Function Consulta(ByVal Sql As String, ByVal ParamArray Parametros() As Object) As DataTable
            ' Parametros alternates names and values. For example, ("@NumEmpresa", 5, "@Minutos",
            ' -30) binds two parameters at k = 0 and k = 2. With no parameters, the loop runs 0 To
            ' -2 and adds nothing, and a trailing name without a value is ignored.
            Dim Tabla As New DataTable
            Dim Descripcion As String = ""
            Try
                Using Conn As New SqlConnection(Application("Conexion")), Cmd As New SqlCommand(Sql, Conn)
                    For k As Integer = 0 To Parametros.Length - 2 Step 2
                        Cmd.Parameters.AddWithValue(Parametros(k), Parametros(k + 1))
                    Next
                    Conn.Open()
                    ' Load reads every row before the Using block closes the reader's connection,
                    ' so the returned table no longer needs the database.
                    Tabla.Load(Cmd.ExecuteReader())
                End Using
            Catch ex As Exception
                ' Nothing marks the failure. The redirect below then sends the error message and
                ' the SQL text to the error page and ends the request, so callers never receive
                ' Nothing.
                Tabla = Nothing
                Descripcion = ex.Message
            End Try
            If Tabla Is Nothing Then
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Descripcion, Sql))
            End If
            Return Tabla
        End Function

        Private Sub RadioTipoBusqueda_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioTipoBusqueda.SelectedIndexChanged
            ' Value "1" shows the folio search and "2" the company search; any other value hides
            ' both panels.
            PanelBusquedaFolio.Visible = (RadioTipoBusqueda.SelectedValue = "1")
            PanelBusquedaEmpresas.Visible = (RadioTipoBusqueda.SelectedValue = "2")
        End Sub

        Private Sub BtnFolios_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFolios.Click
            ' And evaluates both tests. IsNumeric accepts decimals, which CInt rounds half to
            ' even, so "12.5" looks up folio 12. A number outside the Integer range makes CInt
            ' throw.
            If Page.IsValid And IsNumeric(CFolios.Text) Then MostrarNota(CInt(CFolios.Text))
        End Sub

        '-----------------------------------------
        '   Empresas
        '-----------------------------------------
        Private Sub BtnBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnBuscar.Click
            ' Returns to the first page, because a new search may have fewer pages than the
            ' current index.
            DatosEmpresa.CurrentPageIndex = 0
            ListarEmpresas()
        End Sub

        Private Sub ListarEmpresas()
            ' The search text is trimmed and wrapped in %, so it matches anywhere in RazonSocial
            ' or Siglas. Empty text lists every company except those named 'BORRADO.'.
            ' DatosEmpresa_EditCommand reads the grid cells by position, so column order matters.
            DatosEmpresa.DataSource = Consulta("Select NumEmpresa, EstadoOper, Siglas, RazonSocial, RFC, Saldo, " & _
                "TipoEmpresa = isnull((Select Descripcion From TTipoEmpresa Where TTipoEmpresa.TipoEmpresa = TEmpresas.TipoEmpresa), ''), NumDepto = 0 " & _
                "From TEmpresas Where (RazonSocial like @Busqueda or Siglas like @Busqueda) and RazonSocial <> 'BORRADO.' Order By RazonSocial", _
                "@Busqueda", "%" & CBusqueda.Text.Trim() & "%")
            DatosEmpresa.DataBind()
        End Sub

        Private Sub DatosEmpresa_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles DatosEmpresa.PageIndexChanged
            ' The grid keeps no data between postbacks, so every page change queries and binds
            ' again.
            DatosEmpresa.CurrentPageIndex = e.NewPageIndex
            ListarEmpresas()
        End Sub

        Private Sub DatosEmpresa_EditCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles DatosEmpresa.EditCommand
            ' The cells are read by position: 0 NumEmpresa, 2 Siglas, 3 RazonSocial, 4 RFC.
            CNumEmpresa.Text = e.Item.Cells(0).Text
            CSiglas.Text = e.Item.Cells(2).Text
            CRazonSocial.Text = e.Item.Cells(3).Text
            CRFC.Text = e.Item.Cells(4).Text
            ' The period defaults to today, from 0000 to 2359. Hours are four digits without a
            ' colon; BtnTodas_Click passes them through Fechas.Hora5.
            CFechaInicial.Value = Format(Now, "dd-MM-yyyy")
            CFechaFinal.Value = Format(Now, "dd-MM-yyyy")
            CHoraInicial.Text = "0000"
            CHoraFinal.Text = "2359"
            PanelEmpresa.Visible = False
            PanelFechas.Visible = True
        End Sub

        Private Sub BtnRegresar1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRegresar1.Click
            ' Returns to the folio search without clearing the company fields.
            RadioTipoBusqueda.SelectedValue = "1"
            PanelBusquedaFolio.Visible = True
            PanelBusquedaEmpresas.Visible = False
        End Sub

        Private Sub BtnRegresar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRegresar2.Click
            PanelFechas.Visible = False
            PanelEmpresa.Visible = True
        End Sub

        '-----------------------------------------
        '   Movimientos de la empresa
        '-----------------------------------------
        Private Sub BtnTodas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnTodas.Click
            ' Validates before the dates are parsed, because CDate throws on text it cannot read.
            ' A Minutos of 0 makes ListarMovimientos use Desde and Hasta.
            Page.Validate()
            If Not Page.IsValid Then Exit Sub
            ViewState("Minutos") = 0
            ' CDate parses the combined text with the server's culture. The resulting dates stay
            ' in view state, so paging reuses the same period.
            ViewState("Desde") = CDate(CFechaInicial.Value & " " & Fechas.Hora5(CHoraInicial.Text))
            ViewState("Hasta") = CDate(CFechaFinal.Value & " " & Fechas.Hora5(CHoraFinal.Text))
            DatosTickets.CurrentPageIndex = 0
            ListarMovimientos()
        End Sub

        Private Sub BtnMediaHora_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMediaHora.Click
            ' Lists the last 30 minutes ending at the database server's clock. The period kept in
            ' Desde and Hasta is left untouched for a later BtnTodas_Click.
            ViewState("Minutos") = 30
            DatosTickets.CurrentPageIndex = 0
            ListarMovimientos()
        End Sub

        Private Sub Btn5Minutos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn5Minutos.Click
            ' Same as BtnMediaHora_Click, with a 5-minute window.
            ViewState("Minutos") = 5
            DatosTickets.CurrentPageIndex = 0
            ListarMovimientos()
        End Sub

        ' The company's movements of the chosen period (ViewState Desde/Hasta) or of the last minutes.
        Private Sub ListarMovimientos()
            ' DatosTickets_DeleteCommand reads NumMov from the second cell, matching the second
            ' column selected here.
            Dim Sql As String = "Select NumEs, NumMov, DescripcionProducto = isnull((Select Descripcion From TProductos Where TProductos.Producto = TMovs.Producto), ''), " & _
                "Volumen, Monto, NumFactura, Despachador = isnull((Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), ''), " & _
                "Fecha, TipoMov, NumPosCarga From TMovs Where NumEmpresa = @NumEmpresa and "
            ' A positive Minutos is negated so that DateAdd reaches back. For example, 5 becomes
            ' DateAdd(minute, -5, GetDate()). Between includes both ends of the period.
            If ViewState("Minutos") > 0 Then
                DatosTickets.DataSource = Consulta(Sql & "Fecha >= DateAdd(minute, @Minutos, GetDate()) Order By Fecha Desc", _
                    "@NumEmpresa", CInt(CNumEmpresa.Text), "@Minutos", -ViewState("Minutos"))
            Else
                DatosTickets.DataSource = Consulta(Sql & "Fecha Between @Desde and @Hasta Order By Fecha Desc", _
                    "@NumEmpresa", CInt(CNumEmpresa.Text), "@Desde", ViewState("Desde"), "@Hasta", ViewState("Hasta"))
            End If
            DatosTickets.DataBind()
        End Sub

        Private Sub DatosTickets_PageIndexChanged(ByVal source As Object, ByVal e As DataGridPageChangedEventArgs) Handles DatosTickets.PageIndexChanged
            ' Like the company grid, each page change queries again with the values kept in view
            ' state.
            DatosTickets.CurrentPageIndex = e.NewPageIndex
            ListarMovimientos()
        End Sub

        Private Sub DatosTickets_DeleteCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles DatosTickets.DeleteCommand
            ' The grid's Delete command only opens the movement's note; nothing is deleted here.
            MostrarNota(CInt(e.Item.Cells(1).Text))
        End Sub

        '-----------------------------------------
        '   Nota
        '-----------------------------------------
        ' What a movement type did to the company's balance: abonos (0, 7, 11) added to it, cargos (1, 8, 12)
        ' and sales (2, 3, 4) took from it; the others did not touch it.
        Private Function Efecto(ByVal TipoMov As Integer) As Integer
            ' MostrarNota uses this sign to reverse a movement. For example, an abono of type 0
            ' returns 1, so cancelling it takes its amount back off the balance.
            Select Case TipoMov
                Case 0, 7, 11 : Return 1
                Case 1, 2, 3, 4, 8, 12 : Return -1
                Case Else : Return 0
            End Select
        End Function

        Private Sub MostrarNota(ByVal NumMov As Integer)
            ' A single query returns the movement together with its company's current balance.
            ' When NumEmpresa matches no company, the subqueries yield an empty name and a balance
            ' of 0.
            Dim Tabla As DataTable = Consulta("Select NumMov, SecDespacho, Volumen, Fecha, Precio, Monto, TipoMov, NumEmpresa, NumFactura, Cancelado, " & _
                "Producto = isnull((Select Descripcion From TProductos Where TProductos.Producto = TMovs.Producto), ''), " & _
                "TipoDescripcion = isnull((Select Descripcion From TTipoMov Where TTipoMov.TipoMov = TMovs.TipoMov), ''), " & _
                "RazonSocial = isnull((Select RazonSocial From TEmpresas Where TEmpresas.NumEmpresa = TMovs.NumEmpresa), ''), " & _
                "SaldoEmpresa = isnull((Select Saldo From TEmpresas Where TEmpresas.NumEmpresa = TMovs.NumEmpresa), 0), " & _
                "Despachador = isnull((Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), '') " & _
                "From TMovs Where NumMov = @NumMov", "@NumMov", NumMov)
            ' An unknown folio only shows a message; the panels stay as they were.
            If Tabla.Rows.Count = 0 Then
                Mensaje.ShowMessage("No existe el Folio " & NumMov.ToString)
                Exit Sub
            End If
            Dim Mov As DataRow = Tabla.Rows(0)
            ' These copies keep the movement's state as it was when shown. NumFactura and
            ' Cancelado are later compared as the text "0".
            CNumMov.Text = Mov("NumMov")
            CNumEmpresa2.Text = Mov("NumEmpresa")
            CTipoMov.Text = Mov("TipoMov")
            CNumFactura.Text = Mov("NumFactura")
            CCanceladoX.Text = Mov("Cancelado")
            LNumMov.Text = Mov("NumMov")
            CFolioCR.Text = Mov("SecDespacho")
            LVolumen.Text = FormatNumber(Mov("Volumen"), 2)
            LFecha.Text = Fechas.FechaHora(Mov("Fecha"))
            LProducto.Text = Mov("Producto")
            LPrecio.Text = FormatCurrency(Mov("Precio"))
            LMonto.Text = FormatCurrency(Mov("Monto"))
            LTipoMov.Text = Mov("TipoDescripcion")
            LMensaje.Text = ""
            ' Movements with NumEmpresa 0 or less are shown as belonging to the dispatcher.
            If Mov("NumEmpresa") > 0 Then
                LAfectado.Text = "Empresa"
                LAfectadoNombre.Text = Mov("RazonSocial")
            Else
                LAfectado.Text = "Despachador"
                LAfectadoNombre.Text = Mov("Despachador")
            End If
            Dim Cambio As Double = 0
            ' Cambio is what cancelling would add to the balance. For example, a cargo of type 1
            ' with Monto 250 and Saldo 1000 gives Cambio = -(-1) × 250 = 250, so the shown new
            ' balance is 1250. Without a company, or when already cancelled, Cambio stays 0.
            If Mov("NumEmpresa") > 0 And Mov("Cancelado") = 0 Then Cambio = -Efecto(Mov("TipoMov")) * Mov("Monto")
            LSaldoAnt1.Text = FormatCurrency(Mov("SaldoEmpresa"))
            LMonto1.Text = FormatCurrency(Cambio)
            LSaldo1.Text = FormatCurrency(Mov("SaldoEmpresa") + Cambio)
            ' Mensaje_YesChoosed applies this stored amount without recomputing it. It therefore
            ' reflects the movement as read by this call.
            ViewState("Cambio") = Cambio
            PanelBusquedaRapida.Visible = False
            PanelNota.Visible = True
        End Sub

        Private Sub BtnCancelarNota_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancelarNota.Click
            ' These checks use the values MostrarNota stored. The update in Mensaje_YesChoosed
            ' repeats both conditions against the database.
            If CCanceladoX.Text <> "0" Then
                LMensaje.Text = "El movimiento " & CNumMov.Text & " ya esta cancelado"
            ElseIf CNumFactura.Text <> "0" Then
                LMensaje.Text = "El movimiento " & CNumMov.Text & " ya esta facturado (factura " & CNumFactura.Text & "), no se puede cancelar"
            Else
                Mensaje.ShowConfirmation("¿Desea cancelar el movimiento " & CNumMov.Text & "?", CNumMov.Text, True, True)
            End If
        End Sub

        ' Confirmed: marks the movement cancelled and undoes its effect on the company's balance, in one transaction.
        Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
            Dim Sql As String = ""
            Dim Falla As String = ""
            Dim Cancelado As Integer = 0
            Dim Conn As New SqlConnection(Application("Conexion"))
            Dim Tran As SqlTransaction = Nothing
            Try
                Conn.Open()
                Tran = Conn.BeginTransaction()
                Dim Cmd As New SqlCommand("", Conn, Tran)
                ' The update repeats the conditions Cancelado = 0 and NumFactura = 0. If the
                ' movement was cancelled or invoiced after the note was shown, no row changes, the
                ' count is 0 and the balance is left alone.
                Sql = "Update TMovs Set Cancelado = 1 Where NumMov = @NumMov and Cancelado = 0 and NumFactura = 0"
                Cmd.CommandText = Sql
                Cmd.Parameters.AddWithValue("@NumMov", CInt(Key))
                Cancelado = Cmd.ExecuteNonQuery()
                ' The balance changes only when this update changed exactly one row and the
                ' movement belongs to a company.
                If Cancelado = 1 And CInt(CNumEmpresa2.Text) > 0 Then
                    Sql = "Update TEmpresas Set Saldo = Saldo + @Cambio Where NumEmpresa = @NumEmpresa"
                    Cmd.CommandText = Sql
                    ' The same command is reused inside the transaction, so @NumMov is cleared
                    ' before the balance parameters are bound.
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@Cambio", ViewState("Cambio"))
                    Cmd.Parameters.AddWithValue("@NumEmpresa", CInt(CNumEmpresa2.Text))
                    Cmd.ExecuteNonQuery()
                End If
                ' Both updates commit together. A failure in either one rolls both back, sets
                ' Cancelado to -1, and keeps the failing statement in Sql for the error page.
                Tran.Commit()
                Conn.Close()
            Catch ex As Exception
                If Tran IsNot Nothing Then Tran.Rollback()
                Conn.Close()
                Cancelado = -1
                Falla = ex.Message
            End Try
            If Cancelado = -1 Then
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=No se pudo cancelar el movimiento&error=" + _
                    Codificar.QuitarCambioDeLinea(Falla, Sql))
            End If
            If Cancelado = 1 Then
                ' Marking CCanceladoX lets a second click on BtnCancelarNota report the
                ' cancellation without reaching the database. The balance labels keep the values
                ' shown before.
                CCanceladoX.Text = "1"
                LMensaje.Text = "Movimiento " & Key & " cancelado"
            Else
                ' Reloads the note to show the movement's current state. The message is set
                ' afterwards because MostrarNota clears LMensaje.
                MostrarNota(CInt(Key))
                LMensaje.Text = "El movimiento " & Key & " ya esta cancelado o facturado, no se puede cancelar"
            End If
        End Sub

        Private Sub BtnSalir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSalir.Click
            ' Leaves the page without changing anything.
            Response.Redirect("/privivan/selvoto_operacion.aspx")
        End Sub
    End Class
End Namespace
