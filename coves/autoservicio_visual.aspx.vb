Imports System.Data.SqlClient
Imports System.Web

Partial Class autoservicio_visual
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Runs the designer-generated initializer on Init, before Page_Load reads the controls.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada al método
        InitializeComponent()
    End Sub

#Region " Código generado por el Diseñador de Web Forms "

#End Region

    ''' <summary>
    ''' Entry point for every request. It requires the Bandera query value and fills the station and
    ''' user fields from session. On the first (non-postback) load it also settles which prepaid
    ''' identifier is tied to the station's self-service positions, then builds the position panels.
    ''' Postbacks skip all of that, so the button handlers work on the field values carried by the
    ''' posted form.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disables caching so browser back or refresh cannot show stale pump states.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' Any request without Bandera equal to "152" is sent back to the main entry page, and the
        ' rest of the handler does not run for it.
        If Request.Item("Bandera") <> "152" Then
            Response.Redirect("/coves/coves.aspx?session=1")
        Else
            ' Session is copied into the fields only while CNumEs is empty, which is the first
            ' load. After that the posted field values are used, so a later session change does
            ' not affect this page.
            If Me.CNumEs.Text = "" Then
                Me.CNumEs.Text = CStr(Session.Item("NumEs"))
                Me.CNumUsuario.Text = CStr(Session.Item("Usuario_COVES"))
            End If
        End If

        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Cadena As String = ""

        ' The connection string is kept in application state. Every handler here opens its own
        ' connection with it and closes it before returning.
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            ' The error page gets the database and server names plus the error text, with line
            ' breaks passed through encripta.QuitarCambioDeLinea so they fit in the query string.
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'Consulta

        'Validar que si estan en modo prepago
        If Not Page.IsPostBack Then

            ' EstadoId drives the Select Case below. It is "ABIERTO" when the self-service
            ' positions already carry a prepaid identifier, "CERRADO" when the identifier is
            ' empty, and "NOHAYAUTOSERVICIO" when the lookup throws.
            Dim EstadoId As String = "CERRADO"
            ' A VerificaDespachador value of "0" skips the attendant check entirely and goes
            ' straight to drawing the positions.
            If Request.Item("VerificaDespachador") <> "0" Then
                Try
                    ' Reads IdPrePago from a row of this station's mode-3 (self-service)
                    ' positions. With no such row, Reader.Read returns False and Reader.Item
                    ' throws. A null IdPrePago makes CStr throw. Either way the Catch marks the
                    ' station as having no self-service.
                    Cadena = "Select IdPrePago From TPosCarga Where 	NumEs = @NumEs and ModoOperacion = 3 "
                    Comm.CommandText = Cadena
                    Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                    Reader = Comm.ExecuteReader
                    Reader.Read()
                    Me.CIDPrepago.Text = Trim(CStr(Reader.Item("IdPrePago")))
                    If Me.CIDPrepago.Text <> "" Then
                        EstadoId = "ABIERTO"
                    Else
                        EstadoId = "CERRADO"
                    End If
                Catch
                    ' Any failure of the lookup, including no matching row, is treated as a
                    ' station without self-service rather than as an error.
                    EstadoId = "NOHAYAUTOSERVICIO"
                Finally
                    Reader.Close()
                End Try
                'Leer el ID de prepago
                Select Case EstadoId
                    Case "ABIERTO"
                        Try
                            Cadena = "Select NumDesp, SobreNombre From TDespachadores Where Identificador=@Identificador"
                            Comm.CommandText = Cadena
                            ' Parameters must be cleared because @NumEs from the previous query is
                            ' still attached to the shared command.
                            Comm.Parameters.Clear()
                            Comm.Parameters.AddWithValue("@Identificador", Me.CIDPrepago.Text)
                            Reader = Comm.ExecuteReader
                            Reader.Read()
                            ' The lookup throws when no attendant has this identifier, because
                            ' Read finds no row. That case goes to the error page, which includes
                            ' the failing text kept in Cadena.
                            Cadena = CStr(Reader.Item("SobreNombre"))
                            Reader.Close()
                        Catch
                            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
                        End Try
                    Case "CERRADO"
                        Try
                            'Leer el ID de prepago
                            Try
                                ' For a station with no identifier yet, one is obtained through
                                ' the Identificador helpers from the client address and the
                                ' idenvalidar request values. It is stored in session, and
                                ' BtnCerrar_Click later passes it on to the clean-up page.
                                Session.Item("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables.Item("REMOTE_ADDR"))
                                Session.Item("idenvalidar") = Identificador.ObtenerIdentificador(CStr(Application.Item("Conexion")), CStr(Session.Item("IDSession")), Request.Item("idenvalidar"), Request.Item("idenvalidar2"), 1)
                            Catch
                                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=1100&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
                            End Try
                            ' From here on, CIDPrepago holds the newly obtained identifier, which
                            ' the attendant lookup and the update below both use.
                            Me.CIDPrepago.Text = CStr(Session.Item("idenvalidar"))

                            Cadena = "Select NumDesp, SobreNombre From TDespachadores Where Identificador=@Identificador"
                            Comm.CommandText = Cadena
                            Comm.Parameters.Clear()
                            Comm.Parameters.AddWithValue("@Identificador", Me.CIDPrepago.Text)
                            Reader = Comm.ExecuteReader
                            ' Verifies that the identifier belongs to a row in TDespachadores
                            ' before it is written. A missing row throws and falls into the outer
                            ' Catch.
                            Reader.Read()
                            Cadena = CStr(Reader.Item("SobreNombre"))
                            Reader.Close()

                            'Grabar el Prepago
                            Try
                                ' Writes the identifier to every mode-3 position of the station,
                                ' not just one. Afterwards a new load of the page finds the
                                ' station "ABIERTO".
                                Cadena = "Update TPosCarga set IdPrePago = @Identificador Where ModoOperacion = 3 and NumEs = @NumEs"
                                Comm.CommandText = Cadena
                                Comm.Parameters.Clear()
                                Comm.Parameters.AddWithValue("@Identificador", Me.CIDPrepago.Text)
                                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                                Comm.ExecuteNonQuery()
                            Catch
                                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
                            Finally
                                ' The connection is closed here and again at the end of Page_Load.
                                ' A second Close on a SqlConnection does nothing.
                                Conn.Close()
                            End Try
                        Catch
                            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
                        End Try

                    Case "NOHAYAUTOSERVICIO"
                End Select
            End If
            ' Runs only on the first load. Postbacks keep the panels already built unless another
            ' handler rebuilds them.
            DoDataBindPosiciones()

            ' Attaches the client-side changeFocus and cambiaFocus handlers to the position and
            ' amount boxes. They are attached once, and the attributes are kept across postbacks.
            Me.CNumPosCarga.Attributes.Add("onkeypress", "javascript: changeFocus('CMontoPrepago');")
            Me.CNumPosCarga.Attributes.Add("onfocus", "javascript: cambiaFocus('CNumPosCarga');")
            Me.CMontoPrepago.Attributes.Add("onfocus", "javascript: cambiaFocus('CMontoPrepago');")

            Javascript.SetFocusControl("CNumPosCarga", Me.Page)
        End If
        Conn.Close()
    End Sub

    ''' <summary>
    ''' Fills up to twenty position panels, P1 through P20, with this station's self-service
    ''' positions in ascending position number. If CNumEs is still empty, it first falls back to a
    ''' station taken from TEstaciones. It uses its own connection, independent of Page_Load's.
    ''' </summary>
    Protected Sub DoDataBindPosiciones()
        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""
        ' i is the 1-based panel slot for the current row. k is the position number loaded into
        ' that slot.
        Dim i As Integer = 1
        Dim j As Integer = 1
        Dim k As Integer = 0
        Dim EstadoPC As String
        Dim bkColor As String = "bgColor='#ffffff'"
        Dim PosCarga As Array

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0")
        End Try

        'Obtener lista de estaciones habilitadas
        Try
            ' TOP 1 without ORDER BY returns whichever station with NumEs above zero the server
            ' reads first. It is used only when no station is in the field yet.
            Cadena = "Select top 1 NumEs  From TEstaciones Where NumEs > 0 "
            Comm.CommandText = Cadena
            Reader = Comm.ExecuteReader
            Reader.Read()

            If Me.CNumEs.Text = "" Then Me.CNumEs.Text = CStr(Reader.Item("NumEs"))
            
            Reader.Close()
        Catch
            ' If there are no stations, Reader.Item throws and the page redirects with error code
            ' 18.
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=18")
        End Try

        Try
            ' Only mode-3 positions are returned, sorted by NumPosCarga. The panel order therefore
            ' follows position numbers, not the order of the table.
            Cadena = "Select 	NumPosCarga, Descripcion, EstadoActual, Producto, Monto, Volumen, Prepago, NumManguera=dbo.NumManguera(NumPosCarga, NumEs, Producto), EstadoPC=(Select Descripcion From TTEstadoPC Where EstadoPC = TPosCarga.EstadoActual), ModoOperacion=(Select Descripcion From TTModoOperPC Where ModoOperPC = TPosCarga.ModoActual) From TPosCarga Where ModoOperacion = 3 and NumEs = @NumEs Order by NumPosCarga"

            Comm.CommandText = Cadena
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Reader = Comm.ExecuteReader
            Do While Reader.Read()
                ' These values are built per row in fixed-width form. For example, position 5
                ' padded to width 2 by LlenarCeros becomes "E5".
                PosCarga = LlenarCeros(Reader.Item("NumPosCarga").ToString(), 2).ToCharArray
                k = CInt(Reader.Item("NumPosCarga"))
                Dim monto As Array = LlenarCeros(FormatoNumero(CDbl(Reader.Item("Monto")), 2), 7).ToCharArray
                Dim volumen As Array = LlenarCeros(FormatoNumero(CDbl(Reader.Item("Volumen")), 2), 7).ToCharArray
                volumen = LlenarCeros(Math.Round(Reader.Item("Volumen"), 2), 7).ToCharArray
                Dim bkcolorPos As String = ""

                ' Translates EstadoActual into display text. State 1 shows any prepaid amount.
                ' State 8 with a positive Prepago shows it in red as change to return, and state
                ' 11 also sets a grey background.
                Select Case CInt(Reader.Item("EstadoActual"))
                    Case 1
                        EstadoPC = "Esperando"
                        If Reader.Item("Prepago") > 0 Then
                            EstadoPC &= "<br />PrePago:" & FormatCurrency(Reader.Item("Prepago"), 2)
                        Else
                            EstadoPC &= "<br />&nbsp;"
                        End If
                    Case 7
                        EstadoPC = "Despachando<br />&nbsp;"
                    Case 8
                        If Reader.Item("Prepago") > 0 Then
                            EstadoPC = "Regresar Cambio:<br /><font color='#FF0000'>" & FormatCurrency(Reader.Item("Prepago"), 2) & "</font>"
                        Else
                            EstadoPC = "Fin de Despacho<br />&nbsp;"
                        End If
                    Case 10
                        EstadoPC = "Error linea <br />de Comunicaciones"
                    Case 11
                        EstadoPC = "Posicion con <br />Leva Levantada"
                        bkcolorPos = "bgcolor='#C0C0C0'"
                End Select


                ' Row n goes to panel Pn. For example, positions 3, 5 and 8 go to P1, P2 and P3.
                ' Any row past the twentieth gets no panel, and panels with no row are not touched
                ' here.
                Select Case i
                    Case 1
                            P1.NumPosCarga = k
                            P1.Cargar()
                            P1.Visible = True
                    Case 2
                            P2.NumPosCarga = k
                            P2.Cargar()
                            P2.Visible = True
                    Case 3
                            P3.NumPosCarga = k
                            P3.Cargar()
                            P3.Visible = True
                    Case 4
                            P4.NumPosCarga = k
                            P4.Cargar()
                            P4.Visible = True
                    Case 5
                            P5.NumPosCarga = k
                            P5.Cargar()
                            P5.Visible = True
                    Case 6
                            P6.NumPosCarga = k
                            P6.Cargar()
                            P6.Visible = True
                    Case 7
                            P7.NumPosCarga = k
                            P7.Cargar()
                            P7.Visible = True
                    Case 8
                            P8.NumPosCarga = k
                            P8.Cargar()
                            P8.Visible = True
                    Case 9
                            P9.NumPosCarga = k
                            P9.Cargar()
                            P9.Visible = True
                    Case 10
                            P10.NumPosCarga = k
                            P10.Cargar()
                            P10.Visible = True
                    Case 11
                            P11.NumPosCarga = k
                            P11.Cargar()
                            P11.Visible = True
                    Case 12
                            P12.NumPosCarga = k
                            P12.Cargar()
                            P12.Visible = True
                    Case 13
                            P13.NumPosCarga = k
                            P13.Cargar()
                            P13.Visible = True
                    Case 14
                            P14.NumPosCarga = k
                            P14.Cargar()
                            P14.Visible = True
                    Case 15
                            P15.NumPosCarga = k
                            P15.Cargar()
                            P15.Visible = True
                    Case 16
                            P16.NumPosCarga = k
                            P16.Cargar()
                            P16.Visible = True
                    Case 17
                            P17.NumPosCarga = k
                            P17.Cargar()
                            P17.Visible = True
                    Case 18
                            P18.NumPosCarga = k
                            P18.Cargar()
                            P18.Visible = True
                    Case 19
                            P19.NumPosCarga = k
                            P19.Cargar()
                            P19.Visible = True
                    Case 20
                            P20.NumPosCarga = k
                            P20.Cargar()
                            P20.Visible = True
                End Select
                i = i + 1
            Loop

        Catch
            ' Any failure while reading or loading the panels sends the user to the error page
            ' with back=-2 and the raw error text.
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-2&err=-1&Error=" & Err.Description)
        Finally
            Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Left-pads Cadena with the letter "E" to Tamaño characters. When Cadena is already that long
    ''' or longer, it is returned unchanged. Trace for ("5", 2): with i=1, 1+1 is not above 2, so
    ''' "E" is added. With i=2, 1+2 &gt; 2, so "5" is added and i jumps to the end, giving "E5". For
    ''' ("123", 2) the first pass already appends "123".
    ''' </summary>
    Protected Function LlenarCeros(ByVal Cadena As String, ByVal Tamaño As Integer) As String
        Dim Temp As String = ""
        For i As Integer = 1 To Tamaño
            If Len(Cadena) + i > Tamaño Then
                Temp &= Cadena
                ' Setting the loop variable to Tamaño makes Next end the loop, so Cadena is
                ' appended only once.
                i = Tamaño
            Else
                Temp &= "E"
            End If
        Next
        Return Temp
    End Function
    ''' <summary>
    ''' Formats with two decimals whatever Decimales is, then removes commas. In a culture that
    ''' groups with commas, 1234.5 becomes "1,234.50" and then "1234.50".
    ''' </summary>
    Protected Function FormatoNumero(ByVal Numero As Double, ByVal Decimales As Integer) As String
        Dim Temp As String = FormatNumber(Numero, 2)
        Temp = Replace(Temp, ",", "")
        Return Temp
    End Function
    ''' <summary>
    ''' Builds an image file name from product and pump state. For example, Producto 2 with EstadoPC
    ''' 8 gives "Premium1.gif". An unknown product leaves out the prefix ("1.gif"), and an unlisted
    ''' state leaves out the number ("Magna.gif").
    ''' </summary>
    Protected Function Manguera(ByVal Producto As Integer, ByVal EstadoPC As Integer) As String
        Dim Temp As String = ""
        'Despachando amarillo, Esperando verde, Error en linea gris, Levantada azul, Cambio/Desp Final rojo
        Select Case Producto
            Case 1
                Temp = "Magna"
            Case 2
                Temp = "Premium"
            Case 3
                Temp = "Diesel"
        End Select
        Select Case EstadoPC
            Case 0
                Temp &= "0"
            ' Several states share image 1, and states 2 to 5 share image 2. The other listed
            ' states each map to an image with their own number.
            Case 1, 8, 9, 12, 14 'Esperando, cambio, 
                Temp &= "1"
            Case 2, 3, 4, 5
                Temp &= "2"
            Case 6
                Temp &= "6"
            Case 7 'Despachando
                Temp &= "7"
            Case 10 'Error linea de comunicaciones
                Temp &= "10"
            Case 11, 13 'Leva Levantada con cambio
                Temp &= "11"
        End Select
        Temp &= ".gif"

        Return Temp
    End Function


    ''' <summary>
    ''' Sends the station number to the shared clean-up page.
    ''' </summary>
    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Response.Redirect("/coves/comunes/clean.aspx?NumEs=" & Me.CNumEs.Text)

    End Sub
    ''' <summary>
    ''' Checks the input and the position state before crediting a prepayment. Several messages can
    ''' be raised together, and Bandera records that any check failed. CTipoMensaje is set first so
    ''' that a later "Yes" on the confirmation is sent to AplicaPrepago.
    ''' </summary>
    Private Sub BtnPrepago_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnPrepago.Click
        Me.CTipoMensaje.Text = "Prepago"

        Dim Bandera As Boolean = False

        If Not IsNumeric(Me.CMontoPrepago.Text) Then
            Mensaje.ShowMessage("Intoduce una Cantidad para el PrePago")
            Bandera = True
        End If

        If Not IsNumeric(Me.CNumPosCarga.Text) Then
            Mensaje.ShowMessage("Por Favor Seleccione una Posicion de Carga")
            Bandera = True
        End If

        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""
        Dim PrePago As Double

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Allowed states are 1, 8 and 11, compared as text against the stored value. Any other
        ' state shows a message and blocks the credit.
        Try
            Cadena = "Select EstadoActual, Prepago From TPosCarga  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = Cadena
            Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Reader = Comm.ExecuteReader
            Reader.Read()
            PrePago = CDbl(Reader.Item("PrePago"))
            If Reader.Item("EstadoActual") = "1" Or Reader.Item("EstadoActual") = "8" Or Reader.Item("EstadoActual") = "11" Then
            Else
                Mensaje.ShowMessage("No se puede hacer un Prepago a esta Posicion de Carga ya que su estado no lo permite")
                Bandera = True
            End If
            Reader.Close()
        Catch
            ' If validation already failed, for example because the position was not numeric and
            ' the query threw, the error is ignored so the user sees the validation message
            ' instead of the error page.
            If Not Bandera Then
                Conn.Close()
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            End If
        End Try

        If Not Bandera Then
            ' Above 1 already prepaid, the operator must confirm before adding more, and the
            ' credit happens in Mensaje_YesChoosed. From 0 to 1 the credit is applied at once.
            If PrePago > 1 Then
                Mensaje.ShowConfirmation("Esta Posicion de Carga ya tiene " & FormatCurrency(PrePago, 2) & " prepagados, \n\nDesea prepagar mas?", "", True, False)
            Else
                ' A negative balance is added to the amount entered. Example: a balance of -20 and
                ' an entry of 100 make the field 120, so after AplicaPrepago the stored balance is
                ' -20 + 120 = 100, the amount entered.
                If PrePago < 0 Then
                    Me.CMontoPrepago.Text = CStr(CDbl(Me.CMontoPrepago.Text) + Math.Abs(PrePago))
                    AplicaPrepago()
                Else
                    AplicaPrepago()
                End If
            End If
        End If

        Conn.Close()

    End Sub
    ''' <summary>
    ''' Handles "Yes" on the confirmation box. It runs on a later request, so the action comes from
    ''' the CTipoMensaje value set by whichever button showed the box ("Prepago", "Cambio" or
    ''' "Reautorizar"). Any other value does nothing.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        Select Case Me.CTipoMensaje.Text
            Case "Prepago"
                AplicaPrepago()
            Case "Cambio"
                RegresarCambio()
            Case "Reautorizar"
                Reautorizar()
        End Select
    End Sub
    ''' <summary>
    ''' Adds the entered amount to the position's Prepago and puts it into state 1 (waiting). It
    ''' reads the position and amount from the page fields when it runs, so on the confirmation path
    ''' those fields must still hold what was entered.
    ''' </summary>
    Protected Sub AplicaPrepago()
        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Cadena = "Update TPosCarga Set PrePago = PrePago + @Monto, EstadoActual = 1  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = Cadena
            ' CDbl throws when the amount is not numeric. The callers only reach this after
            ' IsNumeric has passed.
            Comm.Parameters.AddWithValue("@Monto", CDbl(Me.CMontoPrepago.Text))
            Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Comm.ExecuteNonQuery()
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
        Finally
            Conn.Close()
        End Try

        ' The inputs are cleared after a credit so that another click cannot repeat it with the
        ' same values.
        Me.CNumPosCarga.Text = ""
        Me.CMontoPrepago.Text = ""

        Javascript.SetFocusControl("CNumPosCarga", Me.Page)

    End Sub
    ''' <summary>
    ''' Runs after the change confirmation. It sets the prepaid balance to zero and returns the
    ''' position to state 1, the reverse of AplicaPrepago's accumulation.
    ''' </summary>
    Protected Sub RegresarCambio()
        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Cadena = "Update TPosCarga Set PrePago = 0, EstadoActual = 1  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = Cadena
            Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Comm.ExecuteNonQuery()

        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
        Finally
            Conn.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Runs after the reauthorize confirmation. It only returns the position to state 1 and keeps
    ''' the remaining Prepago, so the balance can be used for another dispense.
    ''' </summary>
    Protected Sub Reautorizar()
        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Cadena = "Update TPosCarga Set EstadoActual = 1  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = Cadena
            Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Comm.ExecuteNonQuery()

        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
        Finally
            Conn.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Returning change is allowed only from state 1 or 8. It asks for confirmation when the
    ''' balance is positive, and a zero or negative balance only shows a message. The position
    ''' number is passed as the confirmation key.
    ''' </summary>
    Private Sub BtnCambio_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnCambio.Click
        Me.CTipoMensaje.Text = "Cambio"

        Dim Bandera As Boolean = False

        If Not IsNumeric(Me.CNumPosCarga.Text) Then
            Mensaje.ShowMessage("Por Favor Seleccione la Posicion de Carga de la que desea regresar el Cambio")
            Bandera = True
        End If

        If Not Bandera Then
            'Conexion
            Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
            Dim Comm As New System.Data.SqlClient.SqlCommand
            Dim Reader As SqlDataReader = Nothing
            Dim ConexionStr As String = CStr(Application.Item("Conexion"))
            Dim Cadena As String = ""
            Dim Prepago As Double

            Try
                Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                Cadena = "Select PrePago, EstadoActual From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = Cadena
                Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Reader = Comm.ExecuteReader
                Reader.Read()
                ' Prepago is read only for the allowed states. Otherwise it stays 0, but Bandera
                ' already blocks the confirmation.
                If CInt(Reader.Item("EstadoActual")) = 1 Or CInt(Reader.Item("EstadoActual")) = 8 Then
                    Prepago = CDbl(Reader.Item("Prepago"))
                Else
                    Mensaje.ShowMessage("No se puede regresar el Cambio a esta Posicion de Carga\n\nSu estado no es Esperando")
                    Bandera = True
                End If
                Reader.Close()
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            Finally
                Conn.Close()
            End Try

            If Not Bandera Then
                If Prepago > 0 Then
                    Mensaje.ShowConfirmation("¿Estás Seguro que deseas devolver " & FormatCurrency(Prepago, 2) & " de cambio a la Posición?" & Me.CNumPosCarga.Text, Me.CNumPosCarga.Text, True, False)
                Else
                    Mensaje.ShowMessage("No se pueden Regresar Cero Pesos")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Queues a receipt for the position's current sale. It reads the station's self-service
    ''' printer, then the movement number and amount linked to the position, and inserts a
    ''' pending-print row.
    ''' </summary>
    Private Sub BtnTicket_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnTicket.Click
        Dim Bandera As Boolean = False

        If Not IsNumeric(Me.CNumPosCarga.Text) Then
            Mensaje.ShowMessage("Por Favor Seleccione la Posicion de Carga de la que desea Imprimir Ticket de la venta")
            Bandera = True
        End If

        'SegundoPaso
        If Not Bandera Then
            'Conexion
            Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
            Dim Comm As New System.Data.SqlClient.SqlCommand
            Dim Reader As SqlDataReader = Nothing
            Dim ConexionStr As String = CStr(Application.Item("Conexion"))
            Dim Cadena As String = ""
            Dim NumImpresora As Integer
            Dim Monto As Double
            Dim NumMov As Integer

            Try
                Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            'Saber la Impresora
            Try
                Cadena = "Select NumImpAutoServicio From TEstaciones Where NumEs = @NumEs"
                Comm.CommandText = Cadena
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Reader = Comm.ExecuteReader
                Reader.Read()
                NumImpresora = CInt(Reader.Item("NumImpAutoServicio"))
                Reader.Close()
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            End Try

            'Saber el Numero de Movimiento
            Try
                ' Monto comes from TMovs for the movement now tied to the position. If the
                ' position has no movement, the null NumMov makes CInt throw and the request goes
                ' to the error page.
                Cadena = "Select NumEs, NumMov, Monto=(Select Monto From TMovs Where NumMov = TPosCarga.NumMov) From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = Cadena
                Comm.Parameters.Clear()
                Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Reader = Comm.ExecuteReader
                Reader.Read()
                NumMov = CInt(Reader.Item("NumMov"))
                Monto = CDbl(Reader.Item("Monto"))
                Reader.Close()
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            End Try


            Try
                Cadena = "Insert Into TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (@NumEs, @NumMov, @NumImpresora, @Monto)"
                Comm.CommandText = Cadena
                Comm.Parameters.Clear()
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Comm.Parameters.AddWithValue("@NumMov", NumMov)
                Comm.Parameters.AddWithValue("@NumImpresora", NumImpresora)
                Comm.Parameters.AddWithValue("@Monto", Monto)
                Comm.ExecuteNonQuery()
            Catch
                ' Any failure of the insert is reported as the sale already being queued for
                ' printing. No error page is shown in this case.
                Mensaje.ShowMessage("Esta Venta ya esta en la Cola de Impresion")
            Finally
                Conn.Close()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Gets the movement number of the position's current sale and opens the invoicing page for it
    ''' in a new browser window. It does this by writing a script into the response.
    ''' </summary>
    Private Sub BtnFactura_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnFactura.Click
        Dim Bandera As Boolean = False

        If Not IsNumeric(Me.CNumPosCarga.Text) Then
            Mensaje.ShowMessage("Por Favor Seleccione la Posicion de Carga de la que desea Facturar la venta")
            Bandera = True
        End If

        If Not Bandera Then
            'Conexion
            Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
            Dim Comm As New System.Data.SqlClient.SqlCommand
            Dim Reader As SqlDataReader = Nothing
            Dim ConexionStr As String = CStr(Application.Item("Conexion"))
            Dim Cadena As String = ""
            Dim NumMov As Integer

            Try
                Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            'Saber el Numero de Movimiento
            Try
                Cadena = "Select NumEs, NumMov From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = Cadena
                Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Reader = Comm.ExecuteReader
                Reader.Read()
                NumMov = CInt(Reader.Item("NumMov"))
                Reader.Close()
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            Finally
                Conn.Close()
            End Try

            ' The window is opened only after the connection is closed. NumMov is the only value
            ' placed in the URL.
            Response.Write("<script>var ventana;" & _
            "ventana = window.open(""/privivan/facturacion/listar_empresas_factura.aspx?opcion=5&NumMov=" & NumMov.ToString() & """, " & _
            """operacion"", 'resizable=no,width=1024,scrollbars=yes,height=700,left=0,top=0');ventana.focus();</script>")
        End If

    End Sub
    ''' <summary>
    ''' Sends the station and the prepaid identifier stored in session to the clean-up page.
    ''' </summary>
    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Response.Redirect("/coves/comunes/clean.aspx?NumEs=" & Me.CNumEs.Text & "&idenvalidar=" & Session.Item("idenvalidar"))
    End Sub
    ''' <summary>
    ''' Reauthorizing requires state 8 and a positive balance, checked with CInt. Because CInt
    ''' rounds to the nearest even integer, 0.4 or 0.5 counts as 0 and is refused, while 0.6 counts
    ''' as 1 and is accepted. Success leads to a confirmation that Mensaje_YesChoosed sends to
    ''' Reautorizar.
    ''' </summary>
    Private Sub BtnReautorizar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnReautorizar.Click
        Me.CTipoMensaje.Text = "Reautorizar"

        Dim Bandera As Boolean = False

        If Not IsNumeric(Me.CNumPosCarga.Text) Then
            Mensaje.ShowMessage("Por Favor Seleccione la Posicion de Carga de la que desea Reautorizar su Venta")
            Bandera = True
        End If

        'SegundoPaso
        If Not Bandera Then
            'Conexion
            Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
            Dim Comm As New System.Data.SqlClient.SqlCommand
            Dim Reader As SqlDataReader = Nothing
            Dim ConexionStr As String = CStr(Application.Item("Conexion"))
            Dim Cadena As String = ""

            Try
                Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
                Conn.Open()
                Comm.Connection = Conn
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            Try
                Cadena = "Select PrePago, EstadoActual From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
                Comm.CommandText = Cadena
                Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
                Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
                Reader = Comm.ExecuteReader
                Reader.Read()
                If CInt(Reader.Item("EstadoActual")) = 8 And CInt(Reader.Item("Prepago")) > 0 Then
                Else
                    Mensaje.ShowMessage("No se puede Reautorizar Venta en esta Posicion de Carga que no tiene Prepago Disponible")
                    Bandera = True
                End If
                Reader.Close()
            Catch
                Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))
            Finally
                Conn.Close()
            End Try

            If Not Bandera Then
                Mensaje.ShowConfirmation("¿Estás Seguro que deseas Reautorizar la Venta de la Posición" & Me.CNumPosCarga.Text & "?", Me.CNumPosCarga.Text, True, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the detail labels for the selected position. The company, driver/vehicle and
    ''' authorized amount labels are hidden first, so a SecDespacho outside 1–8 leaves them hidden.
    ''' The display rows are always shown.
    ''' </summary>
    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        Me.LEmpresa.Visible = False
        Me.LRazonSocial.Visible = False
        Me.LCondVehi.Visible = False
        Me.LCondVehiDato.Visible = False
        Me.LMontoAut.Visible = False
        Me.LMontoAutDatoS.Visible = False

        'Conexion
        Dim Conn As System.Data.SqlClient.SqlConnection = Nothing
        Dim Comm As New System.Data.SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ConexionStr As String = CStr(Application.Item("Conexion"))
        Dim Cadena As String = ""

        Try
            Conn = New System.Data.SqlClient.SqlConnection(ConexionStr)
            Conn.Open()
            Comm.Connection = Conn
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Fetches the two display lines, the authorized amount and the dispatch sequence,
            ' along with the company name, the driver's nickname and the vehicle plates linked to
            ' the position.
            Cadena = "Select DisplayR1, DisplayR2, MontoAut, SecDespacho, Empresa   = (Select RazonSocial From TEmpresas Where NumEmpresa = TPosCarga.NumEmpresa), Conductor = (Select SobreNombre From TConductores Where NumConductor = TPosCarga.NumConductor), Vehiculo  = (Select Placas From TVehiculos Where NumVehiculo = TPosCarga.NumVehiculo) From TPosCarga Where NumPosCarga = @NumPosCarga and NumEs = @NumEs"
            Comm.CommandText = Cadena
            Comm.Parameters.AddWithValue("@NumPosCarga", Me.CNumPosCarga.Text)
            Comm.Parameters.AddWithValue("@NumEs", Me.CNumEs.Text)
            Reader = Comm.ExecuteReader
            Reader.Read()
            'Obtenemos Datos
            Me.LDisplayR1.Text = CStr(Reader.Item("DisplayR1"))
            Me.LDisplayR2.Text = CStr(Reader.Item("DisplayR2"))

            'Podemos hacer el prepago
            Select Case CInt(Reader.Item("SecDespacho"))
                ' Sequences 1–4 show the driver and sequences 5–8 show the vehicle plates. Both
                ' show the company name cut to 30 characters and the authorized amount as
                ' currency.
                Case 1, 2, 3, 4
                    Me.LRazonSocial.Text = Left(CStr(Reader.Item("Empresa")), 30)
                    Me.LRazonSocial.Visible = True
                    Me.LCondVehiDato.Text = CStr(Reader.Item("Conductor"))
                    Me.LCondVehiDato.Visible = True
                    Me.LMontoAutDatoS.Text = FormatCurrency(Reader.Item("MontoAut"), 2)
                    Me.LCondVehi.Visible = True
                    Me.LCondVehi.Text = "Conductor"
                    Me.LEmpresa.Visible = True
                    Me.LMontoAut.Visible = True
                    Me.LMontoAutDatoS.Visible = True
                Case 5, 6, 7, 8
                    Me.LRazonSocial.Text = Left(CStr(Reader.Item("Empresa")), 30)
                    Me.LRazonSocial.Visible = True
                    Me.LCondVehiDato.Text = CStr(Reader.Item("Vehiculo"))
                    Me.LCondVehiDato.Visible = True
                    Me.LMontoAutDatoS.Text = FormatCurrency(Reader.Item("MontoAut"), 2)
                    Me.LCondVehi.Visible = True
                    Me.LEmpresa.Visible = True
                    Me.LCondVehi.Text = "Vehiculo"
                    Me.LMontoAut.Visible = True
                    Me.LMontoAutDatoS.Visible = True
            End Select
        Catch
            Response.Redirect(CStr(Application("PaginaError")) & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
        Finally
            ' The reader is closed only if it was created, since the connection or query can fail
            ' before ExecuteReader assigns it.
            If Not Reader Is Nothing Then Reader.Close()
            Conn.Close()
        End Try

        ' Focus moves to the amount box, ready for a prepayment on the position just inspected.
        Javascript.SetFocusControl("CMontoPrepago", Me.Page)

    End Sub


End Class
