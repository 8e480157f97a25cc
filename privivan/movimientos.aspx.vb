Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Class movimientos_visual
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTA: el Diseñador de Web Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Web Forms. 
    'No lo modifique con el editor de código.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, first loads and postbacks alike, and in the page life cycle it runs
    ''' before any button or paging handler. So the session identifier refresh and the permission
    ''' check below always happen before a click handler calls DoDataBind. Only the block guarded by
    ''' IsPostBack is limited to the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both results are kept in Session and used by later requests. The second call
            ' receives the current session id, the value already in Session("idenvalidar") and the
            ' idenvalidar2 request field, and its result replaces the session value.
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), _
                                Session("IDSession"), _
                                Session("idenvalidar"), Request("idenvalidar2"), 1)
            ' Copies the value just stored in Session into the idenvalidar control, so the
            ' rendered page carries the same value the session now holds.
            idenvalidar.Value = Session("idenvalidar")
        Catch ex As Exception
            ' A failure in either call above sends the browser to the error page named in
            ' Application state, with err=1100. The message goes through QuitarCambioDeLinea
            ' before it is put in the query string. Response.Redirect ends the current response,
            ' so the rest of Page_Load does not run.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim NumEmpresa As Integer = Request("NumEmpresa")

        '-----------------------------------------------------------------------------------------
        'Esta Pagina es Solo Para Consultar No Para Modificar
        '-----------------------------------------------------------------------------------------
        Dim Permiso As New ClassSelvoto
        ' Permiso returns an integer status for the user in Session("idenvalidar") and the option
        ' number 101. The Cases map status 0 to an error redirect, -1 and 2 to denial pages, and 1
        ' to the normal path that continues into the page.
        Select Case Permiso.Permiso(Application("Conexion"), Session("idenvalidar"), 101)
            Case 0
                ' Status 0 goes to the error page with back=-1 and err=0. The ref parameter
                ' carries the database and server names taken from Application state.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 ' Sin privilegio de lectura
                ' On the denial path, three message lines are written to Session before
                ' redirecting to selvoto_operacion.aspx with mensaje=1. Status 2 uses the same
                ' target and the same three keys with different text.
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: ReImpresion Tickets"
                Session("mensaje3") = "Opcion: ReImpresión Tickets"
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
            Case 1
                ' Only the allowed status reaches this line, because both denial branches end the
                ' response with their redirect. It shows Permiso.SobreNombre in LUsuario.
                LUsuario.Text = Permiso.SobreNombre
            Case 2 ' Usuario suspendido
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
        End Select


        ' Runs only on the first GET. It rebuilds the query table, fills the grid, presets the
        ' date and time fields and loads the three filter lists. On postbacks, the click and
        ' paging handlers call DoDataBind themselves instead.
        If Not Page.IsPostBack Then

            '-----------------------------------------
            '   Creando TMovsConsulta
            '-----------------------------------------
            Dim Sql As String
            ' Sql starts empty and is then assigned the full batch.
            Sql = ""
            ' Sends one batch with two statements. If dbo.TMovsConsulta exists as a user table it
            ' is dropped, then SELECT ... INTO recreates it from the 8 TMovs rows with the latest
            ' Fecha. Because SELECT INTO defines the table from this column list, every batch that
            ' fills it must produce the same derived columns. TipoVenta takes the first WHEN that
            ' matches: NumVehiculo 4 with NumConductor 2 gives 5, NumVehiculo 0 with NumConductor
            ' 2 gives 1, both 0 with NumCentro 3 gives 9, anything else gives 0.
            Sql = " if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsConsulta]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " _
             & "drop table [dbo].[TMovsConsulta] " _
             & "Select Top 8 NumMov, NumMovFact, NumPosCarga, SecDespacho, Volumen, Monto, Fecha, FechaFact, TipoMov, NumEmpresa, NumVehiculo, NumConductor, NumDespachador, NumUsuario, NumFactura, NumSerie," _
             & " Producto, FechaIni, Precio, NumCentro, Saldo = isnull(Saldo, 0), TurnoDesp = NumDespachador, TipoProducto = Producto, TipoVenta = Case When NumVehiculo > 0 Then 5 When NumConductor > 0 Then 1 When NumCentro > 0 Then 9 Else 0 End into dbo.TMovsConsulta " _
             & "From TMovs Order By Fecha Desc  "
            ' Keeping the batch in Session lets DatosTickets_PageIndexChanged run the same search
            ' again when the user changes page. btnAceptar and btnCincoMinutos overwrite this
            ' value with their own batches.
            Session("Sql") = Sql
            ' DoDataBind runs the batch, loads the rebuilt table into the grid and writes the
            ' hidden detail tables into lblTablas. All of this happens before the filter lists
            ' below are loaded.
            DoDataBind(Sql)


            ' Both date fields start at today's date, formatted by Fechas.FormatoFecha with "ymd".
            ' Both time fields start at the current hour and minute. So pressing Aceptar without
            ' editing them searches from and to the same date and time.
            CFechaInicial.Value = Fechas.FormatoFecha(Now, "ymd")
            CFechaFinal.Value = Fechas.FormatoFecha(Now, "ymd")
            ' The time text is Horas followed directly by Minutos, with no separator. btnAceptar
            ' passes this text through Fechas.Hora5 before putting it in SQL.
            CHoraInicial.Text = Fechas.Horas(Now) & Fechas.Minutos(Now)
            CHoraFinal.Text = Fechas.Horas(Now) & Fechas.Minutos(Now)

            '-----------------------------------------
            '   Abriendo la base de datos
            '-----------------------------------------
            Dim Conn As SqlConnection = Nothing     'Abro la coneccion
            ' One command object is reused for the three lookups below. Only one reader can be
            ' open on a connection, so each Try closes its reader in Finally before the next
            ' ExecuteReader.
            Dim Cmd As New SqlCommand               'Creo el comando
            Dim Dr As SqlDataReader = Nothing
            ' The connection string comes from Application state, the same source DoDataBind and
            ' every Dame function use.
            Dim strConexion As String = Application("Conexion")

            ' If the connection cannot be opened, the redirect ends the request, so the list
            ' queries below never run on a closed connection.
            Try
                Conn = New SqlConnection(strConexion)
                Conn.Open()
                Cmd.Connection = Conn
            Catch ex As Exception
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try


            Try 'Creando tabla poscarga
                ' Loads loading positions with NumPosCarga above 0, in number order, as the
                ' choices of the position filter.
                Sql = "Select NumPosCarga, Descripcion From TPosCarga Where NumPosCarga > 0 Order By NumPosCarga "
                Cmd.CommandText = Sql
                Dr = Cmd.ExecuteReader
                ' The open reader is bound directly. DataBind reads it once, forward only, so the
                ' list cannot be bound again from it without a new query.
                CNumPosCarga.DataSource = Dr
                CNumPosCarga.DataBind()
                ' "Todas" is inserted after binding, at index 0, as both text and value. It is not
                ' numeric, so when it is selected btnAceptar's IsNumeric test skips the
                ' NumPosCarga condition.
                CNumPosCarga.Items.Insert(0, "Todas")
            Catch
                ' On a query failure the SQL text is passed as the second argument of
                ' QuitarCambioDeLinea. These errors use back=-2, while connection errors use
                ' back=-1.
                Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                If Not Dr Is Nothing Then Dr.Close()
            End Try

            Try             'Creando Tabla Despachadores
                ' Lists dispatchers with NumDesp above 0, alphabetically by SobreNombre, leaving
                ' out entries whose SobreNombre is exactly 'BORRADO.'. The user list below applies
                ' the same rule to TUsuarios.
                Sql = "Select NumDesp, SobreNombre From TDespachadores Where NumDesp > 0 and       " & _
                        "SobreNombre <> 'BORRADO.' Order By SobreNombre "
                Cmd.CommandText = Sql
                Dr = Cmd.ExecuteReader
                CNumDespachador.DataSource = Dr
                CNumDespachador.DataBind()
                CNumDespachador.Items.Insert(0, "Todos")
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                ' Closes the dispatcher reader so the user query can open its own reader on the
                ' same connection.
                Dr.Close()
            End Try

            Try             'Creando Tabla Usuarios
                Sql = "Select NumUsuario, SobreNombre From TUsuarios Where NumUsuario > 0 and       " & _
                        "SobreNombre <> 'BORRADO.' Order By SobreNombre "
                Cmd.CommandText = Sql
                Dr = Cmd.ExecuteReader
                CNumUsuario.DataSource = Dr
                CNumUsuario.DataBind()
                CNumUsuario.Items.Insert(0, "Todos")
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                Dr.Close()
                ' The shared connection is closed only here, after the third list, because all
                ' three readers used it. Setting it to Nothing releases the reference before
                ' Page_Load ends.
                Conn.Close()
                Conn = Nothing
            End Try



        End If
    End Sub

    ''' <summary>
    ''' Runs the batch in Sql to rebuild dbo.TMovsConsulta, loads that table into DatosTickets, then
    ''' handles each row on the current grid page. For each row it appends a hidden HTML detail
    ''' table to lblTablas and puts an icon in the row whose mouse handlers point at that table. Sql
    ''' must drop and recreate TMovsConsulta with the columns the loop reads by cell position.
    ''' Page_Load, btnAceptar, btnCincoMinutos and the paging handler each pass such a batch.
    ''' </summary>
    Protected Sub DoDataBind(ByVal Sql As String)

        '-----------------------------------------
        '   Abriendo la base de datos
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim Adap As SqlDataAdapter = Nothing
        Dim Tran As SqlTransaction = Nothing
        ' Every call opens a new connection of its own, separate from the ones Page_Load and the
        ' Dame functions open.
        Dim strConexion As String = Application("Conexion")

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Tran = Conn.BeginTransaction 'TMovsConsulta es de todos: nadie la cambia entre que se llena y se lee
            Cmd.Connection = Conn
            ' SqlClient throws if a command runs on a connection with a pending local transaction
            ' without being enlisted in it, so the command takes Tran.
            Cmd.Transaction = Tran
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Reuses the Sql parameter as command text. The parameter is then reassigned below for
            ' the read, so later error messages show whichever statement was running.
            Cmd.CommandText = Sql
            ' Runs the whole drop-and-SELECT-INTO batch. The rebuilt table is part of the open
            ' transaction until Commit.
            Cmd.ExecuteNonQuery()
        Catch
            Conn.Close() 'Deshace la transaccion: la tabla queda libre para los demas
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Sql = "Select * From dbo.TMovsConsulta "
            ' The adapter gets the connection that is already open, so Fill leaves it open and the
            ' Finally below is what closes it.
            Adap = New SqlDataAdapter(Sql, Conn)
            ' The adapter's select command must join the same transaction, for the reason given
            ' for Cmd. Without it, Fill would throw instead of reading the table built in this
            ' transaction.
            Adap.SelectCommand.Transaction = Tran
            Dim Tabla As New DataSet

            ' The rows are loaded into a DataSet table named "TMovs". The next lines use that name
            ' to pick it out; it is separate from the database table with the same name.
            Adap.Fill(Tabla, "TMovs")
            ' Commit comes after Fill, so the rows read are exactly the ones the batch wrote in
            ' this transaction.
            Tran.Commit()

            ' The grid is bound to the DataTable's default view, so it pages over the whole
            ' result. With paging on, DatosTickets.Items holds only the rows of CurrentPageIndex,
            ' so the loop below covers at most one page.
            DatosTickets.DataSource = Tabla.Tables("TMovs").DefaultView
            DatosTickets.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            ' Closes the connection whether Fill succeeded or the Catch redirected.
            Conn.Close()
            Conn = Nothing
        End Try

        ' lblTablas is cleared on every bind, so it only holds detail tables for the page now
        ' shown. Their ids T0, T1, ... start again at each bind and match row positions within
        ' that page.
        lblTablas.Text = ""
        Dim i As Integer
        Dim TipoMov As String
        Dim Saldo As Double
        Dim Monto As Double
        Dim SecDespacho As Integer
        Dim NumMov As Integer
        Dim NumMovFact As Integer
        Dim NumVehiculo As Integer
        Dim NumConductor As Integer
        Dim TurnoDesp As Integer
        Dim NumCentro As Integer
        Dim TipoProducto As Integer
        Dim TipoVenta As Integer
        Dim Facturado As Boolean
        Dim VerComoCredito As Boolean
        Dim Icono As String

        ' Reads each grid row's cells by fixed position: 1 SecDespacho, 2 NumMov, 3 Saldo, 4
        ' Monto, 7 TipoMov, 8 NumMovFact, 9 NumVehiculo, 10 NumConductor, 11 TurnoDesp, 12
        ' NumCentro, 13 TipoProducto, 14 TipoVenta. The grid's column order must stay aligned with
        ' these indices. Every cell read must hold text that CInt or CDbl can convert.
        For i = 0 To DatosTickets.Items.Count - 1

            SecDespacho = CInt(DatosTickets.Items(i).Cells(1).Text)
            NumMov = CInt(DatosTickets.Items(i).Cells(2).Text)
            ' Every batch that fills TMovsConsulta wraps Saldo in isnull, so this cell shows 0
            ' instead of an empty value when the column is null.
            Saldo = CDbl(DatosTickets.Items(i).Cells(3).Text)
            Monto = CDbl(DatosTickets.Items(i).Cells(4).Text)
            TipoMov = DatosTickets.Items(i).Cells(7).Text
            NumMovFact = CInt(DatosTickets.Items(i).Cells(8).Text)
            NumVehiculo = CInt(DatosTickets.Items(i).Cells(9).Text)
            NumConductor = CInt(DatosTickets.Items(i).Cells(10).Text)
            TurnoDesp = CInt(DatosTickets.Items(i).Cells(11).Text)
            NumCentro = CInt(DatosTickets.Items(i).Cells(12).Text)
            TipoProducto = CInt(DatosTickets.Items(i).Cells(13).Text)
            TipoVenta = CInt(DatosTickets.Items(i).Cells(14).Text)
            ' Both flags are reset for each row, so a value set on an earlier row never carries
            ' over into this one.
            Facturado = False
            VerComoCredito = False
            ' Facturado is True only for a positive NumCentro; zero or a negative value leaves it
            ' False. For example, NumCentro 3 makes a cash-sale detail include its "Facturado a"
            ' section, while 0 or -1 does not.
            If NumCentro < 0 Then
                Facturado = False
            ElseIf NumCentro > 0 Then
                Facturado = True
            End If

            ' Icono is cleared for each row. A TipoMov with no statements in its Case, or a "3"
            ' row that meets none of its four tests, gets an img tag with an empty file name and
            ' no detail table.
            Icono = ""
            ' The Select compares the TipoMov cell text with strings such as "0" and "10". Each
            ' branch chooses the row icon and appends the matching Dame table, built with the row
            ' index i so its id matches this row.
            Select Case DatosTickets.Items(i).Cells(7).Text
                Case "0"
                    ' For TipoMov "0", TurnoDesp (a copy of NumDespachador) chooses between two
                    ' layouts. TurnoDesp 0 calls DameAbono, which shows the company's Razon
                    ' Social. TurnoDesp 4 calls DameAbonoDesp, which shows that dispatcher's
                    ' nickname. Both use the Correccion icon.
                    If TurnoDesp = 0 Then
                        Icono = "Correccion.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & _
                            ControlChars.Cr & _
                        DameAbono(NumMov, i)
                    Else
                        Icono = "Correccion.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & _
                            ControlChars.Cr & _
                                DameAbonoDesp(NumMov, i)
                    End If
                Case "1"
                    ' TipoMov "1" uses the same TurnoDesp split: 0 calls DameCargo, any other
                    ' value calls DameCargoDesp.
                    If TurnoDesp = 0 Then
                        Icono = "Correccion.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & _
                            ControlChars.Cr & DameCargo(NumMov, i)
                    Else
                        Icono = "Correccion.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & _
                            ControlChars.Cr & DameCargoDesp(NumMov, i)
                    End If
                Case "2"
                    ' For TipoMov "2", the product code copied into TipoProducto chooses the
                    ' layout. Codes above 3 use the products variant, which gets Facturado and
                    ' VerComoCredito as its Facturado and Asignado arguments. Codes of 3 or less
                    ' use DameTablaVentaContado. For example, Producto 5 shows
                    ' VentaContadoAceite.gif.
                    If TipoProducto > 3 Then
                        Icono = "VentaContadoAceite.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameTablaVentaContadoAceite(NumMov, Facturado, VerComoCredito, i)
                    Else
                        Icono = "VentaContado.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameTablaVentaContado(NumMov, Facturado, i)
                    End If
                Case "3"
                    ' The four tests for "3" are separate Ifs, not ElseIf, so one row can append
                    ' more than one table, and the last test that passes sets Icono. With the
                    ' query's TipoVenta values, NumVehiculo 7 gives 5, which passes this test
                    ' because 5 is above 4 and below 9.
                    If NumVehiculo > 0 And TipoVenta > 4 And TipoVenta < 9 Then
                        Icono = "VentaCreditoVehiculo.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                            DameTablaVentaCreditoVehiculo(NumMov, i)
                    End If
                    ' A row with a positive NumConductor and no vehicle gets TipoVenta 1, which
                    ' lies between 0 and 5 exclusive, so it shows the conductor credit table.
                    If NumConductor > 0 And TipoVenta > 0 And TipoVenta < 5 Then
                        Icono = "VentaCreditoConductor.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                            DameTablaVentaCreditoConductor(NumMov, i)
                    End If
                    ' The manual credit table is used when SecDespacho is 0 and TipoVenta is 0.
                    ' TipoVenta 0 means none of NumVehiculo, NumConductor and NumCentro was
                    ' positive.
                    If SecDespacho = 0 And TipoVenta = 0 Then
                        Icono = "VentaManual.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                            DameTablaVentaCreditoManual(NumMov, i)
                    End If
                    ' Catches a positive TipoVenta with NumVehiculo and NumConductor both exactly
                    ' zero. Under the CASE in the batch, only 9 (from a positive NumCentro) can
                    ' reach it, and such a row is shown as a centro sale.
                    If TipoVenta > 0 And NumVehiculo = 0 And NumConductor = 0 Then
                        Icono = "VentaCreditoCentro2.gif"
                        lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                            DameTablaVentaCentro(NumMov, i)
                    End If
                ' The Case "4" entry has no statements, so its rows get no detail table and an
                ' empty icon name. Cases "6" and "13" below behave the same way.
                Case "4"
                Case "5"
                    ' Shift-cut rows use DameCorteTurno, which reads only date, dispatcher, user,
                    ' amount and balance from TMovs.
                    Icono = "CorteTurno.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameCorteTurno(NumMov, i)
                Case "6"
                Case "7"
                    ' TipoMov "7" and "8" use DamePagoFactura and DameCancPagoFactura. Both find
                    ' the invoice by joining on the movement's NumFactura and NumSerie.
                    Icono = "Pago.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DamePagoFactura(NumMov, i)
                Case "8"
                    Icono = "CancPago.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameCancPagoFactura(NumMov, i)
                Case "9"
                    ' TipoMov "9" and "10" both call DameFacturaContado, so they get the same
                    ' detail table; they differ only in the row icon chosen here.
                    Icono = "PagoFacturaContado.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameFacturaContado(NumMov, i)
                Case "10"
                    Icono = "CancPagoFacturaContado.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameFacturaContado(NumMov, i)
                Case "11"
                    Icono = "Pago.gif"
                    ' TipoMov "11" and "12" read the movement alone, with no invoice join, through
                    ' DamePagoaCuenta and DameCancPagoaCuenta.
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DamePagoaCuenta(NumMov, i)
                Case "12"
                    Icono = "CancPago.gif"
                    lblTablas.Text = lblTablas.Text & ControlChars.Cr & ControlChars.Cr & _
                        DameCancPagoaCuenta(NumMov, i)
                Case "13"
            End Select

            ' FindControl looks in the row for a control with id lblImg, and the assignment treats
            ' the result as a Label. The next line writes raw HTML into its Text.
            Dim Etiqueta As Label = DatosTickets.Items(i).FindControl("lblImg")

            ' The img tag puts T plus the row index in its mouseover and mouseout handlers. That
            ' matches the id given to this row's hidden table, so hovering the icon in row 2
            ' refers to the table with id T2.
            Etiqueta.Text = "<img src='/privivan/design/iconosmovs/" & Icono & "' width='50' height='50' onmouseover='mostrar(T" & i.ToString & ")' onmouseout='quitar(T" & i.ToString & ")'>"
        Next
    End Sub
    ''' <summary>
    ''' Builds the hidden detail table titled Abono a Empresa. It opens its own connection and reads
    ''' one TMovs row by NumMov, getting the user nickname and the company's RazonSocial from
    ''' correlated subqueries. It returns HTML whose table id and name are T plus i.
    ''' </summary>
    Private Function DameAbono(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Abono
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        ' Each Dame function reads the connection string from Application state and opens and
        ' closes its own connection, one per grid row it describes.
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim RazonSocial As String

        ' strSQL starts empty so the error redirect has a defined value to pass if the connection
        ' step fails before the query text is built.
        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        RazonSocial = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' NumMov is an Integer, so only digits and an optional minus sign are appended to the
            ' WHERE clause. The tab after Select is just whitespace to SQL Server.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            ' The result of Read is not checked. If no row matches NumMov, the first field access
            ' throws and the Catch redirects to the error page.
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            ' If either subquery yields NULL, for example a NumEmpresa with no TEmpresas row, the
            ' value cannot be assigned to a String, and this also ends in the redirect.
            RazonSocial = Dr("RazonSocial")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            ' Closing the connection also closes the reader opened on it, so no separate Dr.Close
            ' is needed here.
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Correccion.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Abono a Empresa</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' The returned table starts hidden (display:none), absolutely positioned 1px from the left
        ' and 50px from the top. Text from the database goes through Server.HtmlEncode, Fecha
        ' through Fechas.FechaHora, and Monto through FormatCurrency using the server's current
        ' culture.
        DameAbono = strHTML

    End Function
    ''' <summary>
    ''' Builds the Cargo a Empresa detail table, chosen for TipoMov "1" when TurnoDesp is 0. Its
    ''' query and fields match DameAbono; only the heading differs.
    ''' </summary>
    Private Function DameCargo(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Cargo
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim RazonSocial As String

        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        RazonSocial = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Each correlated subquery must return at most one row per movement. Otherwise SQL
            ' Server raises an error, the reader fails, and the Catch redirects with this SQL
            ' text.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            ' As in DameAbono, Read is not checked, so a missing movement or a NULL nickname or
            ' company name ends in the error redirect rather than an empty table.
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            RazonSocial = Dr("RazonSocial")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Correccion.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Cargo a Empresa</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the HTML by assigning to the function name; DoDataBind joins it into lblTablas
        ' after two carriage returns.
        DameCargo = strHTML

    End Function
    ''' <summary>
    ''' Builds the Abono a Despachador table, chosen for TipoMov "0" when TurnoDesp is not 0. The
    ''' query swaps the company lookup for the dispatcher nickname from TDespachadores, matched on
    ''' the movement's NumDespachador.
    ''' </summary>
    Private Function DameAbonoDesp(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Abono a Despachador
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim Despachador As String

        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        Despachador = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The Despachador subquery matches NumDesp to NumDespachador, so the movement must
            ' name an existing dispatcher; otherwise the NULL result fails the String assignment
            ' below.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "Despachador = (Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            ' Despachador replaces RazonSocial in this layout. The HTML below shows it under the
            ' Despachador label, encoded like the other text fields.
            Despachador = Dr("Despachador")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Correccion.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Abono a Despachador</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the dispatcher-credit table with the same hidden, absolutely positioned frame as
        ' the company tables.
        DameAbonoDesp = strHTML

    End Function
    ''' <summary>
    ''' Builds the dispatcher variant for TipoMov "1" when TurnoDesp is not 0. It has the same query
    ''' as DameAbonoDesp, and its heading is just "Cargo".
    ''' </summary>
    Private Function DameCargoDesp(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Cargo a Despachador
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim Despachador As String

        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        Despachador = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Reads date, description, amount, user and dispatcher for this one movement. The
            ' field reads below follow the same rules on missing rows and NULLs as the other
            ' single-row lookups.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "Despachador = (Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            Despachador = Dr("Despachador")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Correccion.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Cargo</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the table for DoDataBind, which places it in lblTablas under id T plus i.
        DameCargoDesp = strHTML

    End Function
    ''' <summary>
    ''' Builds the VENTA CONTADO table for fuel-type cash sales (product code 3 or less). It adds an
    ''' invoice section when Facturado is True, and an assignment section when another movement
    ''' points back to this one through NumMovFact.
    ''' </summary>
    Public Function DameTablaVentaContado(ByVal NumMov As Integer, ByVal Facturado As Boolean, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas Contado
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim PosCarga As Integer
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim Asignado As Boolean
        Dim NumMovAsignado As Integer

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Producto = ""
        Monto = 0
        PosCarga = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        ' Asignado starts False and is set only when the query reports a linked movement, so the
        ' assignment section depends on data, not on a caller flag.
        Asignado = False

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' T-SQL STR pads numbers to ten characters, so Factura is the series Descripcion
            ' followed by a right-aligned number. For example, series "A" and invoice 157 give "A"
            ' plus "       157". When NumFactura is not positive, Factura is just the padded
            ' number. EmpresaFactura looks up the company on the invoice matched by number and
            ' series.
            strSQL = "Select NumPosCarga, FechaIni, Fecha, Volumen, Precio, Monto, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "EmpresaFactura = (Select RazonSocial From TEmpresas Where NumEmpresa = " & _
                "(Select NumEmpresa From TFacturas Where NumFactura = TMovs.NumFactura and " & _
                "NumSerie = TMovs.NumSerie)), " & _
                "NumMovAsignado = isnull((Select NumMov From TMovs as TM Where TM.NumMovFact = TMovs.NumMov), 0), " & _
                "EmpresaReasignado = (Select RazonSocial From TEmpresas Where NumEmpresa = " & _
                "(Select NumEmpresa From TMovs as TM Where TM.NumMovFact = TMovs.NumMov)) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            ' The same command text also gets NumMovAsignado and EmpresaReasignado from TMovs rows
            ' whose NumMovFact equals this NumMov. Each of those subqueries must find at most one
            ' such row, or SQL Server raises an error.
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            ' FormatNumber with 2 digits gives a string that is converted back into the Double, so
            ' volume is rounded to two decimals. For example, 40.1234 becomes "40.12" and then
            ' 40.12.
            Volumen = FormatNumber(Dr("Volumen"), 2)
            Precio = FormatCurrency(Dr("Precio"), 2)
            Monto = FormatCurrency(Dr("Monto"), 2)
            FechaIni = Dr("FechaIni")
            Fecha = Dr("Fecha")
            Despachador = Dr("Despachador")
            ' NumPosCarga goes into an Integer and is later printed with ToString under "Pos.
            ' Carga".
            PosCarga = Dr("NumPosCarga")
            ' The invoice fields are read only when the caller passes Facturado, which DoDataBind
            ' sets from a positive NumCentro. EmpresaFactura must then be non-null for the String
            ' assignment to succeed.
            If Facturado Then
                Empresa = Dr("EmpresaFactura")
                Factura = Dr("Factura")
            End If
            ' The isnull in the query turns "no linked movement" into 0. A positive number means
            ' another movement's NumMovFact refers to this sale.
            NumMovAsignado = Dr("NumMovAsignado")
            ' When a linked movement exists, Empresa is overwritten with EmpresaReasignado. A sale
            ' that is both invoiced and linked therefore shows the reassigned company's name in
            ' both sections.
            If NumMovAsignado > 0 Then
                Empresa = Dr("EmpresaReasignado")
                Asignado = True
            End If
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' align='middle'><img src='/privivan/design/iconosmovs/VentaContado.gif'><br>" & _
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><b>VENTA CONTADO</b></td></tr><tr><td><table><tr><td>Volumen</td><td align='right'>" & _
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString & "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) & "</td></tr></table></td>" & _
            ControlChars.Cr & "<td><table><tr><td>Fecha Inicio</td><td>" & Fechas.FechaHora(FechaIni) & "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
            "</td></tr><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & "</td></tr><tr><td>Pos. Carga</td><td>" & PosCarga.ToString & "</td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        '-----------------------------------------
        'Si esta Facturado Agregarle la Tabla de Factura
        '-----------------------------------------
        If Facturado Then
            ' The Facturado section adds a small table with the company name and the encoded
            ' Factura text, then closes the cell, row and table that were left open above.
            strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Facturado a:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr><tr><td>Factura</td><td>" & Server.HtmlEncode(Factura) & "</td></tr></table></td></tr></table>"
        End If

        If Asignado Then
            ' The assignment section reuses the "Factura" label but shows the linked movement
            ' number NumMovAsignado. For example, 8812 is shown as plain digits.
            strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Asignado a:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr><tr><td>Factura</td><td>" & NumMovAsignado.ToString & "</td></tr></table></td></tr></table>"
        End If

        ' Final closing tags are always appended, whichever optional sections were added.
        strHTML = strHTML & "</td></tr></table></td></tr></table></FONT>"

        ' Returns the assembled string for DoDataBind to append to lblTablas.
        DameTablaVentaContado = strHTML
    End Function
    ''' <summary>
    ''' Builds the VENTA PRODUCTOS CONTADO table for cash sales of product codes above 3. Unlike
    ''' DameTablaVentaContado, it lets the caller's Asignado argument, not the query result, decide
    ''' whether the assignment section is shown.
    ''' </summary>
    Public Function DameTablaVentaContadoAceite(ByVal NumMov As Integer, ByVal Facturado As Boolean, ByVal Asignado As Boolean, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas Contado de Productos
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim NumMovAsignado As Integer
        ' Holds the raw NumDespachador so the dispatcher line is built only for a positive number.
        Dim NumDespachdor As Integer

        strSQL = ""

        Fecha = ""
        Producto = ""
        Monto = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        ' NumMovAsignado starts at 0 and is read from the query only when Asignado is True.
        NumMovAsignado = 0

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' Same invoice and linked-movement subqueries as DameTablaVentaContado, plus the raw
            ' NumDespachador. It does not read NumPosCarga or FechaIni, so this layout shows a
            ' single date and no loading position.
            strSQL = "Select Fecha, Volumen, Precio, Monto, NumDespachador, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "EmpresaFactura = (Select RazonSocial From TEmpresas Where NumEmpresa = " & _
                "(Select NumEmpresa From TFacturas Where NumFactura = TMovs.NumFactura and NumSerie = TMovs.NumSerie)), " & _
                "NumMovAsignado = isnull((Select NumMov From TMovs as TM Where TM.NumMovFact = TMovs.NumMov), 0), " & _
                "EmpresaReasignado = (Select RazonSocial From TEmpresas Where NumEmpresa = " & _
                "(Select NumEmpresa From TMovs as TM Where TM.NumMovFact = TMovs.NumMov)) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL

            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            ' Volumen, Precio and Monto are copied as they are here, without the
            ' format-and-convert round trip used for fuel cash sales.
            Volumen = Dr("Volumen")
            Precio = Dr("Precio")
            Monto = Dr("Monto")
            NumDespachdor = Dr("NumDespachador")
            Fecha = Dr("Fecha")

            ' A positive NumDespachador makes the line "Despachador" plus the nickname. Otherwise
            ' Despachador stays empty and the HTML shows an empty cell in that spot.
            If NumDespachdor > 0 Then
                Despachador = "Despachador " + Dr("Despachador")
            End If

            ' When Facturado, the company and invoice text come from the invoice lookup, as in the
            ' fuel cash-sale table.
            If Facturado Then
                Empresa = Dr("EmpresaFactura")
                Factura = Dr("Factura")
            End If

            ' When Asignado, Empresa is replaced by the reassigned company and NumMovAsignado is
            ' read with CInt. The isnull in the query makes it 0 if no linked row exists.
            If Asignado Then
                Empresa = Dr("EmpresaReasignado")
                NumMovAsignado = CInt(Dr("NumMovAsignado"))
            End If

        Catch
        Finally
            ' The connection is closed in Finally on both outcomes of the Try above.
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" &
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" &
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " &
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' align='middle'><img src='/privivan/design/iconosmovs/VentaContadoAceite.gif'><br>" &
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><STRONG>VENTA PRODUCTOS CONTADO</STRONG></td></tr><tr><td><table><tr><td>Volumen</td><td align='right'>" &
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString &
            "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) &
            "</td></tr></table></td><td><table><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) &
            "</td></tr><tr><td colspan='2'>" & Server.HtmlEncode(Despachador) &
            "</td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        '-----------------------------------------
        'Si esta Facturado Agregarle la Tabla de Factura
        '-----------------------------------------
        If Facturado Then
            ' Invoice section with the encoded company name and Factura text, closing the open
            ' cell, row and table.
            strHTML = strHTML & "<table><tr><td colspan='2'>Facturado a:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr><tr><td>Factura</td><td>" & Server.HtmlEncode(Factura) & "</td></tr></table></td></tr></table>"
        End If

        If Asignado Then
            ' Assignment section showing the linked movement number under the Factura label, built
            ' like the one in DameTablaVentaContado.
            strHTML = strHTML & "<table><tr><td colspan='2'>Asignado a:</td></tr>" & _
            "<tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr>" & _
            "<tr><td>Factura</td><td>" & NumMovAsignado.ToString & "</td></tr></table></td></tr></table>"
        End If

        ' Closes the outer table and the FONT element. This closing sequence is shorter than the
        ' one in DameTablaVentaContado.
        strHTML = strHTML & "</td></tr></table></FONT>"

        ' Returns the products cash-sale table for the TipoMov "2" branch.
        DameTablaVentaContadoAceite = strHTML
    End Function
    ''' <summary>
    ''' Builds the Pago Factura Contado table for TipoMov "9" and "10". It joins the movement to its
    ''' invoice by number and series and shows the invoice's company, concept, issue date, type, the
    ''' amount paid and the invoice total.
    ''' </summary>
    Private Function DameFacturaContado(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Pago Factura Contado
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha_Emision As String
        Dim MontoPago As Double
        Dim MontoFactura As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Tabla As String
        Dim Factura As String
        Dim RazonSocial As String
        Dim TipoFactura As String
        Dim Cancelada As String
        Dim Concepto As String
        Dim Usuario As String

        strSQL = ""

        Fecha_Emision = ""
        Tabla = ""
        MontoPago = 0
        MontoFactura = 0
        Factura = ""
        RazonSocial = ""
        TipoFactura = ""
        Concepto = ""
        Cancelada = ""
        Usuario = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") +
             ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TFacturas y TMovs
        '-----------------------------------------
        Try
            ' Uses an implicit inner join of TFacturas and TMovs, so a movement without a matching
            ' invoice returns no row. Factura always has the series prefix here, for example "A"
            ' plus the padded 157. The subqueries return the type description and the company
            ' name.
            strSQL = "Select " & ControlChars.Tab & "Fecha_Emision, Concepto, Cancelada, " & _
                "MontoFactura = TFacturas.Monto, " & _
                "MontoPago = TMovs.Monto, " & _
                "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                "Factura = (Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(TFacturas.NumFactura), " & _
                "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                "TipoFactura = (Select Descripcion From TTFactura Where TipoFactura = TFacturas.TipoFactura) " & _
                "From TFacturas, TMovs Where TFacturas.NumFactura = TMovs.NumFactura and " & _
                "TFacturas.NumSerie = TMovs.NumSerie and TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            ' Reading fails, and the Catch redirects, if the join produced no row or if any of
            ' these columns is NULL.
            Fecha_Emision = Dr("Fecha_Emision")
            Concepto = Dr("Concepto")
            Cancelada = Dr("Cancelada")
            MontoPago = Dr("MontoPago")
            MontoFactura = Dr("MontoFactura")
            Factura = Dr("Factura")
            RazonSocial = Dr("RazonSocial")
            TipoFactura = Dr("TipoFactura")
            Usuario = Dr("Usuario")
            ' Any trimmed Cancelada value other than "0" shows the text "Factura Cancelada" under
            ' the invoice number. For example, " 0 " trims to "0" and shows nothing, while "1"
            ' shows the label.
            If Trim(Cancelada) <> "0" Then
                Cancelada = "Factura Cancelada"
            Else
                Cancelada = ""
            End If
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            ' Closes the connection and its reader after the single-row read.
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tablas TFacturas y TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" &
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & i.ToString &
            "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " &
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" &
            "<img src='/privivan/design/iconosmovs/PagoFacturaContado.gif'><br>" & Server.HtmlEncode(Factura) &
            "<br>" & Cancelada &
            "</td><td align='middle' colspan='2'><STRONG>Pago Factura Contado</STRONG></td></tr>" &
            "<tr><td>" &
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) &
                        "</td></tr><tr><td>Concepto</td><td>" & Server.HtmlEncode(Concepto) &
                        "</td></tr><tr><td>Fecha Emision</td><td>" & FormatDateTime(CDate(Fecha_Emision), DateFormat.ShortDate) &
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) &
                        "</td></tr><tr><td>MontoPago</td><td>" & FormatCurrency(MontoPago) &
                        "</td></tr><tr><td>MontoFactura</td><td>" & FormatCurrency(MontoFactura) &
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Fecha_Emision is converted with CDate and shown as a short date in the server's culture.
        ' MontoPago and MontoFactura are both shown with FormatCurrency.
        DameFacturaContado = strHTML

    End Function
    ''' <summary>
    ''' Builds the Pago Factura table for TipoMov "7", with the same invoice join and fields as
    ''' DameFacturaContado. The layout differs only in the heading, the Pago icon and fixed widths
    ''' on the Concepto row.
    ''' </summary>
    Private Function DamePagoFactura(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Pago Factura
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha_Emision As String
        Dim MontoPago As Double
        Dim MontoFactura As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Tabla As String
        Dim Factura As String
        Dim RazonSocial As String
        Dim TipoFactura As String
        Dim Cancelada As String
        Dim Concepto As String
        Dim Usuario As String

        strSQL = ""

        Fecha_Emision = ""
        Tabla = ""
        MontoPago = 0
        MontoFactura = 0
        Factura = ""
        RazonSocial = ""
        TipoFactura = ""
        Concepto = ""
        Cancelada = ""
        Usuario = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") +
             ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TFacturas y TMovs
        '-----------------------------------------
        Try
            ' Inner join by NumFactura and NumSerie. The payment amount comes from TMovs and the
            ' invoice total from TFacturas, exposed under the aliases MontoPago and MontoFactura.
            strSQL = "Select " & ControlChars.Tab & "Fecha_Emision, Concepto, Cancelada, " & _
                "MontoFactura = TFacturas.Monto, " & _
                "MontoPago = TMovs.Monto, " & _
                "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                "Factura = (Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(TFacturas.NumFactura), " & _
                "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                "TipoFactura = (Select Descripcion From TTFactura Where TipoFactura = TFacturas.TipoFactura) " & _
                "From TFacturas, TMovs Where TFacturas.NumFactura = TMovs.NumFactura and " & _
                "TFacturas.NumSerie = TMovs.NumSerie and TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Fecha_Emision = Dr("Fecha_Emision")
            Concepto = Dr("Concepto")
            Cancelada = Dr("Cancelada")
            MontoPago = Dr("MontoPago")
            MontoFactura = Dr("MontoFactura")
            Factura = Dr("Factura")
            RazonSocial = Dr("RazonSocial")
            TipoFactura = Dr("TipoFactura")
            Usuario = Dr("Usuario")
            ' Produces the same "Factura Cancelada" flag as in DameFacturaContado, based on the
            ' trimmed Cancelada value.
            If Trim(Cancelada) <> "0" Then
                Cancelada = "Factura Cancelada"
            Else
                Cancelada = ""
            End If
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tablas TFacturas y TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Pago.gif'><br>" & Server.HtmlEncode(Factura) & "<br>" & Cancelada & _
            "</td><td align='middle' colspan='2'><STRONG>Pago Factura</STRONG></td></tr>" & _
            "<tr><td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td width='20%'>Concepto</td><td width='80%'>" & Server.HtmlEncode(Concepto) & _
                        "</td></tr><tr><td>Fecha Emision</td><td>" & FormatDateTime(CDate(Fecha_Emision), DateFormat.ShortDate) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto Pago</td><td>" & FormatCurrency(MontoPago) & _
                        "</td></tr><tr><td>Monto Factura</td><td>" & FormatCurrency(MontoFactura) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the table for the TipoMov "7" branch of DoDataBind.
        DamePagoFactura = strHTML

    End Function
    ''' <summary>
    ''' Builds the Cancelacion de Pago Factura table for TipoMov "8". It uses the invoice join of
    ''' DamePagoFactura and labels the movement amount "Monto Cancelacion".
    ''' </summary>
    Private Function DameCancPagoFactura(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Cancelacion de Pago Factura
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha_Emision As String
        Dim MontoPago As Double
        Dim MontoFactura As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Tabla As String
        Dim Factura As String
        Dim RazonSocial As String
        Dim TipoFactura As String
        Dim Cancelada As String
        Dim Concepto As String
        Dim Usuario As String

        strSQL = ""

        Fecha_Emision = ""
        Tabla = ""
        MontoPago = 0
        MontoFactura = 0
        Factura = ""
        RazonSocial = ""
        TipoFactura = ""
        Concepto = ""
        Cancelada = ""
        Usuario = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") +
             ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TFacturas y TMovs
        '-----------------------------------------
        Try
            ' The movement's NumFactura and NumSerie must point at an existing invoice. Otherwise
            ' the join is empty, the field reads throw, and the request is redirected.
            strSQL = "Select " & ControlChars.Tab & "Fecha_Emision, Concepto, Cancelada, " & _
                "MontoFactura = TFacturas.Monto, " & _
                "MontoPago = TMovs.Monto, " & _
                "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                "Factura = (Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(TFacturas.NumFactura), " & _
                "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                "TipoFactura = (Select Descripcion From TTFactura Where TipoFactura = TFacturas.TipoFactura) " & _
                "From TFacturas, TMovs Where TFacturas.NumFactura = TMovs.NumFactura and " & _
                "TFacturas.NumSerie = TMovs.NumSerie and TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Fecha_Emision = Dr("Fecha_Emision")
            Concepto = Dr("Concepto")
            Cancelada = Dr("Cancelada")
            MontoPago = Dr("MontoPago")
            MontoFactura = Dr("MontoFactura")
            Factura = Dr("Factura")
            RazonSocial = Dr("RazonSocial")
            TipoFactura = Dr("TipoFactura")
            Usuario = Dr("Usuario")
            ' The cancelled-invoice flag is derived the same way as in the other invoice tables.
            If Trim(Cancelada) <> "0" Then
                Cancelada = "Factura Cancelada"
            Else
                Cancelada = ""
            End If
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tablas TFacturas y TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/CancPago.gif'><br>" & Server.HtmlEncode(Factura) & "<br>" & Cancelada & _
            "</td><td align='middle' colspan='2'><STRONG>Cancelacion de Pago Factura</STRONG></td></tr>" & _
            "<tr><td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td>Concepto</td><td>" & Server.HtmlEncode(Concepto) & _
                        "</td></tr><tr><td>Fecha Emision</td><td>" & FormatDateTime(CDate(Fecha_Emision), DateFormat.ShortDate) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto Cancelacion</td><td>" & FormatCurrency(MontoPago) & _
                        "</td></tr><tr><td>Monto Factura</td><td>" & FormatCurrency(MontoFactura) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the cancellation table. The amount shown as Monto Cancelacion is the TMovs.Monto
        ' of this movement.
        DameCancPagoFactura = strHTML
    End Function
    ''' <summary>
    ''' Builds the Pago a la Cuenta table for TipoMov "11". It reads only the movement, with user
    ''' and company subqueries, using the same query as DameAbono.
    ''' </summary>
    Private Function DamePagoaCuenta(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Pago a la Cuenta
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim RazonSocial As String

        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        RazonSocial = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' No invoice is involved: the company comes from TMovs.NumEmpresa directly, so this
            ' works for movements that have no invoice at all.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            ' An unmatched NumMov or a NULL subquery result ends in the error redirect, as in the
            ' other single-row lookups.
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            RazonSocial = Dr("RazonSocial")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Pago.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Pago a la Cuenta</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the table with the Pago icon and the Pago a la Cuenta heading.
        DamePagoaCuenta = strHTML

    End Function
    ''' <summary>
    ''' Builds the table for TipoMov "12". It has the same query as DamePagoaCuenta, with the
    ''' heading Cancelacion de Pago a la Cuenta.
    ''' </summary>
    Private Function DameCancPagoaCuenta(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Cancelacion de Pago a la Cuenta
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Descripcion As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim strTabla As String
        Dim Usuario As String
        Dim RazonSocial As String

        strSQL = ""

        Fecha = ""
        Descripcion = ""
        strTabla = ""
        Monto = 0
        Usuario = ""
        RazonSocial = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Looks up one movement by its integer NumMov, with the user nickname and company
            ' RazonSocial from correlated subqueries.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Descripcion, Monto, " & _
                    "Usuario=(Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa) " & _
                    "From TMovs Where TMovs.NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Fecha = Dr("Fecha")
            Descripcion = Dr("Descripcion")
            Monto = Dr("Monto")
            RazonSocial = Dr("RazonSocial")
            Usuario = Dr("Usuario")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/Pago.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Cancelacion de Pago a la Cuenta</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Razon Social</td><td>" & Server.HtmlEncode(RazonSocial) & _
                        "</td></tr><tr><td>Descripcion</td><td>" & Server.HtmlEncode(Descripcion) & _
                        "</td></tr><tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td></tr><tr><td>Monto</td><td>" & FormatCurrency(Monto) & _
                        "</td></tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the cancellation table. Its embedded icon is Pago.gif, while DoDataBind puts
        ' CancPago.gif on the row itself.
        DameCancPagoaCuenta = strHTML

    End Function
    ''' <summary>
    ''' Builds the VENTA CREDITO A VEHICULO table for TipoMov "3" rows with a vehicle. It shows the
    ''' pump data, the company, the vehicle's Placas and, when one exists, the invoice.
    ''' </summary>
    Public Function DameTablaVentaCreditoVehiculo(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas Credito Vehiculo
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim PosCarga As Integer
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim Vehiculo As String

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Producto = ""
        Monto = 0
        PosCarga = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        Vehiculo = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' Besides the sale fields, it reads the company from TMovs.NumEmpresa and Placas from
            ' TVehiculos by NumVehiculo. Factura follows the same padded STR rule as the cash-sale
            ' tables.
            strSQL = "Select NumPosCarga, FechaIni, Fecha, Volumen, Precio, Monto, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "Empresa = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa), " & _
                "Vehiculo = (Select Placas From TVehiculos Where NumVehiculo = TMovs.NumVehiculo) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            ' Numeric fields are copied as they are; Volumen is formatted later with FormatNumber
            ' and Monto with FormatCurrency.
            Volumen = Dr("Volumen")
            Precio = Dr("Precio")
            Monto = Dr("Monto")
            FechaIni = Dr("FechaIni")
            Fecha = Dr("Fecha")
            Despachador = Dr("Despachador")
            PosCarga = Dr("NumPosCarga")
            Empresa = Dr("Empresa")
            Vehiculo = Dr("Vehiculo")
            ' Trim removes the STR padding, so an uninvoiced movement gives exactly "0". For
            ' example, NumFactura 0 becomes "0" after Trim, while series "A" with 157 becomes "A
            ' 157" with its inner spaces kept.
            Factura = Trim(Dr("Factura"))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" &
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" &
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " &
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' " &
            "align='middle'><img src='/privivan/design/iconosmovs/VentaCreditoVehiculo.gif'><br>" &
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><b>VENTA CREDITO A VEHICULO</b></td></tr>" &
            "<tr><td><table><tr><td>Volumen</td><td align='right'>" &
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString &
            "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) &
            "</td></tr></table></td>" &
            ControlChars.Cr & "<td><table><tr><td>Fecha Inicio</td><td>" & Fechas.FechaHora(FechaIni) & "</td></tr>" &
            "<tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) &
            "</td></tr><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) &
            "</td></tr><tr><td>Pos. Carga</td><td>" & PosCarga.ToString &
            "</td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        ' The company section always lists Razon Social and Vehiculo. Both are HTML-encoded
        ' because they come straight from TEmpresas and TVehiculos.
        strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Empresa:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr>" &
            "<tr><td>Vehiculo</td><td>" & Server.HtmlEncode(Vehiculo) & "</td></tr>"

        ' The Factura row is added only when the trimmed text is not "0", so uninvoiced credit
        ' sales show no invoice line.
        If Factura <> "0" Then
            strHTML = strHTML & "<tr><td>Factura</td><td>" & Server.HtmlEncode(Factura) & "</td></tr>"
        End If

        ' Closes the company table and the row and table that hold it, before the outer closing
        ' tags below.
        strHTML = strHTML & "</table></td></tr></table>"

        strHTML = strHTML & "</td></tr></table></td></tr></table></FONT>"

        ' Returns the vehicle credit table for the TipoMov "3" branch.
        DameTablaVentaCreditoVehiculo = strHTML
    End Function
    ''' <summary>
    ''' Builds the VENTA CREDITO A CONDUCTOR table, chosen when the row has a positive NumConductor
    ''' and a TipoVenta between 0 and 5. It is laid out like the vehicle table, with the conductor's
    ''' nickname in place of the Placas.
    ''' </summary>
    Public Function DameTablaVentaCreditoConductor(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas Credito Conductor
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim PosCarga As Integer
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim Conductor As String

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Producto = ""
        Monto = 0
        PosCarga = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        Conductor = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' The conductor's SobreNombre comes from TConductores by NumConductor. The other
            ' columns and the padded Factura rule match DameTablaVentaCreditoVehiculo.
            strSQL = "Select NumPosCarga, FechaIni, Fecha, Volumen, Precio, Monto, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "Empresa = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa), " & _
                "Conductor = (Select SobreNombre From TConductores Where NumConductor = TMovs.NumConductor) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            Volumen = Dr("Volumen")
            Precio = Dr("Precio")
            Monto = Dr("Monto")
            FechaIni = Dr("FechaIni")
            Fecha = Dr("Fecha")
            Despachador = Dr("Despachador")
            PosCarga = Dr("NumPosCarga")
            Empresa = Dr("Empresa")
            Conductor = Dr("Conductor")
            ' Trimmed as in the vehicle table, so the "0" comparison below works for uninvoiced
            ' sales.
            Factura = Trim(Dr("Factura"))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" &
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" &
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " &
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' " &
            "align='middle'><img src='/privivan/design/iconosmovs/VentaCreditoConductor.gif'><br>" &
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><b>VENTA CREDITO A CONDUCTOR</b></td></tr>" &
            "<tr><td><table><tr><td>Volumen</td><td align='right'>" &
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString &
            "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) &
            "</td></tr></table></td>" &
            ControlChars.Cr & "<td><table><tr><td>Fecha Inicio</td><td>" & Fechas.FechaHora(FechaIni) & "</td></tr>" &
            "<tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) &
            "</td></tr><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) &
            "</td></tr><tr><td>Pos. Carga</td><td>" & PosCarga.ToString &
            "</td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        ' The company section lists Razon Social and Conductor, then a row holding only a
        ' non-breaking space that keeps a blank line before any invoice row.
        strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Empresa:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr>" &
            "<tr><td>Conductor</td><td>" & Server.HtmlEncode(Conductor) & "</td></tr>" &
            "<tr><td>&nbsp;</td><td></td></tr>"

        ' Adds the Factura row only when the trimmed invoice text is not "0".
        If Factura <> "0" Then
            strHTML = strHTML & "<tr><td>Factura</td><td>" & Server.HtmlEncode(Factura) & "</td></tr>"
        End If

        strHTML = strHTML & "</table></td></tr></table>"

        strHTML = strHTML & "</td></tr></table></td></tr></table></FONT>"

        ' Returns the conductor credit table.
        DameTablaVentaCreditoConductor = strHTML
    End Function
    ''' <summary>
    ''' Builds the VENTA MANUAL CREDITO table, chosen for TipoMov "3" rows with SecDespacho 0 and
    ''' TipoVenta 0. It shows FechaFact as the billing date and the recording user, not a
    ''' dispatcher.
    ''' </summary>
    Public Function DameTablaVentaCreditoManual(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas Credito Manual
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim PosCarga As Integer
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim Usuario As String

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Producto = ""
        Monto = 0
        PosCarga = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        Usuario = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' The query reads FechaFact instead of FechaIni, plus the user nickname. Despachador
            ' and NumPosCarga are still read, so their values must also convert, though the HTML
            ' below does not show them.
            strSQL = "Select NumPosCarga, FechaFact, Fecha, Volumen, Precio, Monto, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "Empresa = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa), " & _
                "Usuario = (Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            Volumen = Dr("Volumen")
            ' FormatNumber with no digit count uses the regional default number of decimals. The
            ' string is then converted back into Precio, so the price is rounded to that precision
            ' before display.
            Precio = FormatNumber(Dr("Precio"))
            Monto = Dr("Monto")
            ' The FechaFact value is stored in the FechaIni variable and shown under the "Fecha
            ' Facturacion" label.
            FechaIni = Dr("FechaFact")
            Fecha = Dr("Fecha")
            Despachador = Dr("Despachador")
            PosCarga = Dr("NumPosCarga")
            Empresa = Dr("Empresa")
            Usuario = Dr("Usuario")
            ' Factura is trimmed and shown in the upper detail table whatever its value, so an
            ' uninvoiced sale shows "0" there.
            Factura = Trim(Dr("Factura"))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' " & _
            "align='middle'><img src='/privivan/design/iconosmovs/VentaManual.gif'><br>" & _
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><b>VENTA MANUAL CREDITO</b></td></tr>" & _
            "<tr><td><table><tr><td>Volumen</td><td align='right'>" & _
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString & _
            "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) & _
            "</td></tr></table></td>" & _
            ControlChars.Cr & "<td><table><tr><td>Fecha Facturacion</td><td>" & Fechas.FechaHora(FechaIni) & "</td></tr>" & _
            "<tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
            "</td></tr><tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
            "</td></tr><tr><td colspan='2'>" & Server.HtmlEncode(Factura) & _
            "</td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        ' The company section holds only the Razon Social line.
        strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Empresa:</td></tr><tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr>"

        ' When the trimmed Factura is not "0", this adds a row of two empty cells; the invoice
        ' text itself already appears in the upper table.
        If Factura <> "0" Then
            strHTML = strHTML & "<tr><td></td><td></td></tr>"
        End If

        strHTML = strHTML & "</table></td></tr></table>"

        strHTML = strHTML & "</td></tr></table></td></tr></table></FONT>"

        ' Returns the manual credit table.
        DameTablaVentaCreditoManual = strHTML
    End Function
    ''' <summary>
    ''' Builds the VENTA A CENTRO SELVOTO table. It is chosen for TipoMov "3" rows with a positive
    ''' TipoVenta and no vehicle or conductor, and shows the centro description along with the
    ''' company and invoice.
    ''' </summary>
    Public Function DameTablaVentaCentro(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Ventas a Centro
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Producto As String
        Dim Monto As Double
        Dim Volumen As Double
        Dim Precio As Double
        Dim PosCarga As Integer
        Dim Despachador As String
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Factura As String
        Dim Empresa As String
        Dim CentroSelvoto As String

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Producto = ""
        Monto = 0
        PosCarga = 0
        Despachador = ""
        Factura = ""
        Empresa = ""
        CentroSelvoto = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '-----------------------------------------
        '           Tabla TMovs
        '-----------------------------------------
        Try
            ' The select list names Despachador twice with the same subquery, and adds
            ' CentroSelvoto from TCentrosSelvoto matched on NumCentro.
            strSQL = "Select NumPosCarga, FechaIni, Fecha, Volumen, Precio, Monto, " & _
                "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                "Despachador=(Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                "Factura = Case When NumFactura > 0 then (Select Descripcion " & _
                "From TSeriesFact Where NumSerie = TMovs.NumSerie)+Str(NumFactura) Else Str(NumFactura) End, " & _
                "Empresa = (Select RazonSocial From TEmpresas Where NumEmpresa = TMovs.NumEmpresa), " & _
                "CentroSelvoto = (Select Descripcion From TCentrosSelvoto Where NumCentro = TMovs.NumCentro), " & _
                "Despachador = (Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador) " & _
                "From TMovs Where NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Producto = Dr("Producto")
            Volumen = Dr("Volumen")
            ' Precio goes through the same FormatNumber round trip as in the manual credit table,
            ' rounding it to the regional default decimals.
            Precio = FormatNumber(Dr("Precio"))
            Monto = Dr("Monto")
            FechaIni = Dr("FechaIni")
            Fecha = Dr("Fecha")
            Despachador = Dr("Despachador")
            PosCarga = Dr("NumPosCarga")
            Empresa = Dr("Empresa")
            ' Reading Despachador by name returns the first of the two equal columns, so reading
            ' it twice gives the same value.
            Despachador = Dr("Despachador")
            ' Calling ToString on the field turns a NULL centro description into an empty string
            ' instead of throwing. A movement whose NumCentro has no TCentrosSelvoto row therefore
            ' still renders.
            CentroSelvoto = Dr("CentroSelvoto").ToString
            Factura = Trim(Dr("Factura"))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try
        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' valign='center' width='80' " & _
            "align='middle'><img src='/privivan/design/iconosmovs/VentaCreditoCentro2.gif'><br>" & _
            Server.HtmlEncode(Producto) & "</td><td align='middle' colspan='2'><b>VENTA A CENTRO SELVOTO</b></td></tr>" & _
            "<tr><td><table><tr><td>Volumen</td><td align='right'>" & _
            FormatNumber(Volumen) & "</td></tr><tr><td>Precio</td><td align='right'>" & Precio.ToString & _
            "</td></tr><tr><td>Monto</td><td align='right'>" & FormatCurrency(Monto) & _
            "</td></tr></table></td>" & _
            ControlChars.Cr & "<td><table><tr><td>Fecha Ini</td><td>" & Fechas.FechaHora(FechaIni) & "</td></tr>" & _
            "<tr><td>Fecha</td><td>" & Fechas.FechaHora(Fecha) & _
            "</td></tr><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & _
            "</td></tr><tr><td colspan='2'></td></tr></table></td></tr><tr><td></td><td colspan='2'>"

        strHTML = strHTML & ControlChars.Cr & "<table><tr><td colspan='2'>Centro Selvoto:</td></tr><tr><td>Descripcion Centro</td><td>" & Server.HtmlEncode(CentroSelvoto) & "</td></tr>" & _
            "<tr><td>Razon Social</td><td>" & Server.HtmlEncode(Empresa) & "</td></tr>"

        ' The Factura row is added only when the trimmed invoice text is not "0", as in the
        ' vehicle and conductor tables.
        If Factura <> "0" Then
            strHTML = strHTML & "<tr><td>Factura</td><td>" & Server.HtmlEncode(Factura) & "</td></tr>"
        End If

        strHTML = strHTML & "</table></td></tr></table>"

        strHTML = strHTML & "</td></tr></table></td></tr></table></FONT>"

        ' Returns the centro sale table.
        DameTablaVentaCentro = strHTML

    End Function
    ''' <summary>
    ''' Builds a wider Corte de Turno table. It joins the movement to TCortesTurno on NumCorteTurno
    ''' to get the shift's start and end dates and its cash, voucher, card, other and sales totals.
    ''' </summary>
    Private Function DameCorteTurno2(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Corte de Turno
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim FechaIni As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Despachador As String
        Dim Usuario As String
        Dim Dinero As Double
        Dim Vales As Double
        Dim Otros As Double
        Dim VentaCredito As Double
        Dim VentaDebito As Double
        Dim VentaContado As Double
        Dim Tarjeta As Double
        Dim Saldo As Double

        strSQL = ""

        Fecha = ""
        FechaIni = ""
        Despachador = ""
        Monto = 0
        Usuario = ""
        VentaDebito = 0
        VentaCredito = 0
        VentaContado = 0

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The join requires a TCortesTurno row whose NumCorteTurno matches the movement's.
            ' FechaIni and Fecha are taken from the shift record, while Monto and Saldo are
            ' qualified with TMovs.
            strSQL = "Select " & ControlChars.Tab & "FechaIni = TCortesTurno.FechaIni, Fecha = TCortesTurno.Fecha , " & _
                    "Despachador = (Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                    "Usuario = (Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                    "Dinero, Vales, Tarjeta, Otros, VentaCredito, VentaDebito, VentaContado, " & _
                    "Monto = TMovs.Monto, Saldo = TMovs.Saldo " & _
                    "From TMovs, TCortesTurno Where " & ControlChars.Tab & "TMovs.NumCorteTurno = TCortesTurno.NumCorteTurno and NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Despachador = Dr("Despachador")
            Fecha = Dr("Fecha")
            FechaIni = Dr("FechaIni")
            Monto = Dr("Monto")
            Usuario = Dr("Usuario")
            ' Each shift total is read into a Double, so all of these columns must be non-null for
            ' the reads to succeed.
            Dinero = Dr("Dinero")
            Vales = Dr("Vales")
            Tarjeta = Dr("Tarjeta")
            Otros = Dr("Otros")
            VentaCredito = Dr("VentaCredito")
            VentaDebito = Dr("VentaDebito")
            VentaContado = Dr("VentaContado")
            Saldo = Dr("Saldo")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/CorteTurno.gif'><br>" & _
            "</td><td align='middle' colspan='2'><STRONG>Corte de Turno</STRONG></td>" & _
            "</tr><tr><td><table><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & "</td>" & _
            "<td>Fecha Inicio</td><td>" & FechaIni & "</td>" & _
            "<td>Fecha Fin</td><td>" & Fecha & "</td></tr>" & _
            "<tr><td>Monto</td>" & "<td>" + Monto + "</td>" & _
            "<td>Venta Credito</td>" & "<td>" + VentaCredito + "</td>" & _
            "<td>Dinero</td>" & "<td>" + Dinero + "</td>" & "</tr>" & _
            "<tr><td>Saldo</td>" & "<td>" + Saldo + "</td>" & _
            "<td>Venta Debito</td>" & "<td>" + VentaDebito + "</td>" & _
            "<td>Vales</td>" & "<td>" + Vales + "</td>" & "</tr>" & _
            "<tr><td>Usuario</td>" & "<td>" & Server.HtmlEncode(Usuario) & "</td>" & _
            "<td>Venta Contado</td>" & "<td>" + VentaContado + "</td>" & _
            "<td>Tarjeta</td>" & "<td>" + Tarjeta + "</td>" & "</tr>" & _
            "<tr><td></td><td></td><td></td><td></td>" & _
                        "<td>Otros</td>" & "<td>" + Otros + "</td>" & "</tr></table></td></tr></table></td></tr></table></FONT>"

        ' Returns the table assembled above, with a four-row grid of labels and values.
        DameCorteTurno2 = strHTML

    End Function
    ''' <summary>
    ''' Builds the Corte de Turno table that DoDataBind uses for TipoMov "5". It reads only the
    ''' movement's date, dispatcher, user, amount and balance, with no join to the shift record.
    ''' </summary>
    Private Function DameCorteTurno(ByVal NumMov As Integer, ByVal i As Integer) As String
        '-----------------------------------------
        '   Dame Muestra de Corte de Turno
        '-----------------------------------------
        Dim Conn As SqlConnection = Nothing     'Abro la coneccion
        Dim Cmd As New SqlCommand               'Creo el comando
        Dim strHTML As String
        Dim Fecha As String
        Dim Despachador As String
        Dim Monto As Double
        Dim Dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim strConexion As String = Application("Conexion")
        Dim Saldo As Double
        Dim Usuario As String

        strSQL = ""

        Fecha = ""
        Despachador = ""
        Monto = 0
        Usuario = ""

        Try
            Conn = New SqlConnection(strConexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Reads everything from TMovs alone; the dispatcher and user nicknames come from
            ' correlated subqueries.
            strSQL = "Select " & ControlChars.Tab & "Fecha, Despachador = (Select SobreNombre From TDespachadores Where NumDesp = TMovs.NumDespachador), " & _
                     "Usuario = (Select SobreNombre From TUsuarios Where NumUsuario = TMovs.NumUsuario), " & _
                     "Monto, Saldo From TMovs Where " & ControlChars.Tab & "NumMov = " & NumMov.ToString
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            Dr.Read()
            Despachador = Dr("Despachador")
            Fecha = Dr("Fecha")
            Monto = Dr("Monto")
            Usuario = Dr("Usuario")
            ' Saldo is read into a Double, so a NULL balance on this movement makes the read throw
            ' and the Catch redirect.
            Saldo = Dr("Saldo")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Conn.Close()
        End Try

        '-----------------------------------------
        '           Fin de Tabla TMovs
        '-----------------------------------------

        strHTML = "<FONT face='Eras Demi ITC'>" & _
            "<table bgcolor='#e9ebaa' border='1' cellspacing='0' width='749' height='144' name='T" & _
            i.ToString & "' id='T" & i.ToString & "' style='display:none' style='LEFT: 1px; POSITION: absolute; TOP: 50px'> " & _
            "<tr><td><table width='100%'><tr><td rowspan='2' width='80' valign='center' align='middle'>" & _
            "<img src='/privivan/design/iconosmovs/CorteTurno.gif'><br>" & _
                        "</td><td align='middle' colspan='2'><STRONG>Corte de Turno</STRONG></td>" & _
            "</tr>" & _
            "<tr>" & _
            "<td>" & _
            "<table><tr><td>Despachador</td><td>" & Server.HtmlEncode(Despachador) & _
                        "</td><td>Fecha </td><td>" & Fechas.FechaHora(Fecha) & _
                        "</td></tr><tr><td>Monto</td><td>" & Monto.ToString & _
                        "</td><td></td><td></td></tr>" & _
                        "<tr><td>Saldo</td><td>" & Saldo.ToString & _
                        "</td><td></td><td></td></tr>" & _
                        "<tr><td>Usuario</td><td>" & Server.HtmlEncode(Usuario) & _
                        "</td><td></td><td></td></tr>" & _
                        "<tr><td></td><td></td><td></td><td></td></tr>" & _
                        "</table></td></tr></table></td></tr></table></FONT>"

        ' Monto and Saldo are printed with ToString in the current culture, not FormatCurrency, so
        ' they appear without a currency symbol. For example, 1500.5 is shown as "1500.5".
        DameCorteTurno = strHTML

    End Function
    ''' <summary>
    ''' Handles a page change in DatosTickets by setting the new page index and binding again.
    ''' </summary>
    Private Sub DatosTickets_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosTickets.PageIndexChanged
        ' The index must be set before DoDataBind, because the grid shows the rows of
        ' CurrentPageIndex when it binds.
        DatosTickets.CurrentPageIndex = e.NewPageIndex
        ' Runs the batch stored in Session again. DoDataBind rebuilds TMovsConsulta from TMovs
        ' each time, so the new page reflects current data, not a copy saved from the first
        ' search.
        DoDataBind(Session("Sql"))
    End Sub
    Private Sub BtnBusquedaAvanzada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBusquedaAvanzada.Click
        ' Hides the simple search panel and shows the advanced one. btnAceptar switches them back
        ' after a search.
        PanelBusqueda.Visible = False
        PanelBusquedaAvanzada.Visible = True
    End Sub

    ''' <summary>
    ''' Builds a filtered batch from the advanced search controls, stores it in Session for paging,
    ''' resets the grid to its first page and binds it.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click


        ' Sql starts empty and is then built up by appending conditions to the base batch.
        Dim Sql As String = ""

        ' Uses the same drop-and-SELECT-INTO batch as Page_Load, with two changes. The row limit
        ' comes from CNumPaginas, parsed as an integer with the invariant culture, so "25" gives
        ' Top 25 and a non-integer throws FormatException. The Fecha range uses Between, which
        ' includes both ends: the start and end dates in "dmy" form plus the Hora5 times, with any
        ' quote doubled. Because the literals are day-month-year, how they are read depends on the
        ' connection's date format setting.
        Sql = " if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsConsulta]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " _
            & "drop table [dbo].[TMovsConsulta] " _
            & "Select Top " & Integer.Parse(CNumPaginas.SelectedItem.Value.Trim(), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture) _
            & " NumMov, NumMovFact, NumPosCarga, SecDespacho, Volumen, Monto, Fecha, FechaFact, TipoMov, NumEmpresa, NumCentro, NumVehiculo, NumConductor, NumDespachador, NumUsuario, NumFactura, NumSerie, FechaIni, Precio, Producto, Saldo = isnull(Saldo, 0), TurnoDesp = NumDespachador, TipoProducto = Producto, TipoVenta = Case When NumVehiculo > 0 Then 5 When NumConductor > 0 Then 1 When NumCentro > 0 Then 9 Else 0 End into dbo.TMovsConsulta " _
            & "From TMovs Where Fecha Between '" & _
            Replace(Fechas.FormatoFecha(CFechaInicial.Value, "dmy"), "'", "''") & " " & Replace(Fechas.Hora5(CHoraInicial.Text), "'", "''") & "' and '" & _
            Replace(Fechas.FormatoFecha(CFechaFinal.Value, "dmy"), "'", "''") & " " & Replace(Fechas.Hora5(CHoraFinal.Text), "'", "''") & "' "

        'Siglas de la Empresa
        If CSiglas.Text <> "" Then
            ' The company filter matches on TEmpresas.Siglas through a subquery. Replace doubles
            ' each single quote so the text stays one SQL string literal; for example, A'B becomes
            ' 'A''B'.
            Sql = Sql & " and NumEmpresa in (Select NumEmpresa From TEmpresas Where Siglas = '" & Replace(CSiglas.Text, "'", "''") & "') "
        End If

        ' The value "0" means all movement types. Any other value must be a comma-separated list
        ' of integers, which ListaEnteros checks and normalizes before it goes into the IN list.
        If DropTipoMov.SelectedItem.Value <> "0" Then
            ' For example, a selected value of "7, 11" produces " and TipoMov in (7,11) ".
            Sql = Sql & " and TipoMov in (" & ListaEnteros(DropTipoMov.SelectedItem.Value) & ") "
        End If

        'Pos Carga
        If IsNumeric(CNumPosCarga.SelectedItem.Value) Then
            ' A numeric selected value adds the equality filter. The "Todas" entry added in
            ' Page_Load fails IsNumeric, so choosing it searches every position.
            Sql = Sql & " and NumPosCarga = " & CNumPosCarga.SelectedItem.Value
        End If

        'Despachador
        If IsNumeric(CNumDespachador.SelectedItem.Value) Then
            Sql = Sql & " and NumDespachador = " & CNumDespachador.SelectedItem.Value
        End If

        'Usuario
        If IsNumeric(CNumUsuario.SelectedItem.Value) Then
            ' The user filter follows the same rule, restricting NumUsuario only for a numeric
            ' selection.
            Sql = Sql & " and NumUsuario = " & CNumUsuario.SelectedItem.Value
        End If

        ' The Order By is appended last, after every optional condition, so the newest movements
        ' are placed first in the rebuilt table.
        Sql = Sql & " Order By Fecha Desc"
        ' Storing the batch lets the paging handler repeat this exact search, filters included.
        Session("Sql") = Sql
        ' The index goes back to 0 before binding. A smaller result could otherwise leave the old
        ' index past the last page, which DataGrid rejects with an exception.
        DatosTickets.CurrentPageIndex = 0
        DoDataBind(Sql)

        ' Returns to the simple panel once the results are bound.
        PanelBusqueda.Visible = True
        PanelBusquedaAvanzada.Visible = False

    End Sub

    ''' <summary>
    ''' Checks and normalizes a comma-separated list of integers. Each part is trimmed and parsed
    ''' with the invariant culture, then written back. For example, " 8 ,9" becomes "8,9".
    ''' </summary>
    Private Function ListaEnteros(ByVal Valor As String) As String
        ' Splitting an empty string gives one empty part, so "" leads to a FormatException in the
        ' loop below.
        Dim Partes() As String = Valor.Split(","c)
        For k As Integer = 0 To Partes.Length - 1
            ' Integer.Parse throws FormatException for any part that is not a whole number, such
            ' as "x" or "3.5", so nothing but digits and signs is returned.
            Partes(k) = Integer.Parse(Partes(k).Trim(), Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
        ' Joins the normalized parts with plain commas, ready to be placed inside the IN list in
        ' btnAceptar.
        Return String.Join(",", Partes)
    End Function

    ''' <summary>
    ''' Shows the movements recorded in the last 30 minutes of server time, clearing any earlier
    ''' search.
    ''' </summary>
    Private Sub btnCincoMinutos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCincoMinutos.Click
        Dim Sql As String = ""
        ' Unlike the other batches, this one has no Top, so every TMovs row whose Fecha is later
        ' than GetDate minus 30 minutes goes into TMovsConsulta. Set Dateformat dmy is part of the
        ' batch, placed before the SELECT INTO.
        Sql = " if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsConsulta]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " _
            & "drop table [dbo].[TMovsConsulta] " _
            & "Set Dateformat dmy " _
            & "Select NumMov, NumMovFact, NumPosCarga, SecDespacho, Volumen, Monto, Fecha, FechaFact, TipoMov, NumEmpresa, NumVehiculo, NumConductor, NumDespachador, NumUsuario, NumFactura, NumSerie," _
            & " Producto, FechaIni, Precio, NumCentro, Saldo = isnull(Saldo, 0), TurnoDesp = NumDespachador, TipoProducto = Producto, TipoVenta = Case When NumVehiculo > 0 Then 5 When NumConductor > 0 Then 1 When NumCentro > 0 Then 9 Else 0 End into dbo.TMovsConsulta " _
            & "From TMovs Where Fecha > DateAdd(minute, -30, GetDate()) " & _
            "Order By Fecha Desc  "
        ' The batch is stored so that paging repeats the same 30-minute window. Because the window
        ' is computed from GetDate when each batch runs, it moves forward on each page change.
        Session("Sql") = Sql
        ' Resets to the first page before binding, for the same reason as in btnAceptar.
        DatosTickets.CurrentPageIndex = 0
        DoDataBind(Sql)
    End Sub
End Class
