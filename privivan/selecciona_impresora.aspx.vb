' Looks up the current workstation's station and the invoice series assigned to it, and lets the
' user pick one, storing its settings in session for the page named in Session("Regresar"). Each
' request first refreshes the client identifiers in session and hidden fields, then the first load
' queries the station name and up to two series and binds them into the DatosSeries grid. When
' exactly one series comes back, it is chosen automatically and the user is redirected without
' seeing the grid. Otherwise choosing a row through the grid's edit command stores that series.
' Any failed step redirects to the error page with an error code.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Public Class selecciona_impresora
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        InitializeComponent()
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Introducir aquí el código de usuario para inicializar la página
        Try
            ' The client address is turned into CadenaLID, and idenvalidar is recomputed from the
            ' stored value and the posted idenvalidar2, then echoed into a hidden field so the
            ' next post can send it back.
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            idenvalidar.Value = Session("idenvalidar")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' The session ID is reused as the workstation identifier; both queries below bind it
            ' as @Identificador.
            Session("adaptador") = Session("IDSession")
            adaptador.Value = Session("adaptador")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' The grid is loaded only on the first request; after that the paging handler is the only
        ' code here that reloads it.
        If Not (Me.Page.IsPostBack) Then
            DoDataBind()
        End If

    End Sub
    Protected Sub DoDataBind()
        Dim Cn As SqlConnection = Nothing
        Dim CS As String
        Dim SQL As String
        Dim CMD As SqlCommand = New SqlCommand
        Dim DataAdapter As SqlDataAdapter = Nothing
        Dim DataSet As DataSet
        Dim RazonSocial As String
        Dim NumEs As Integer
        Dim rs As SqlDataReader = Nothing

        CS = Application("Conexion")
        SQL = ""
        Try
            Cn = New SqlConnection(CS)
            Cn.Open()
            CMD.Connection = Cn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' The station is reached through the workstation row whose Identificador matches,
            ' giving its number and trimmed company name.
            SQL = "Select NumEs, RazonSocial From TEstaciones "
            SQL = SQL + "Where NumEs = (Select NumEs From TEstacionesTrabajo Where Identificador = @Identificador )"
            '
            CMD.CommandText = SQL
            CMD.Parameters.AddWithValue("@Identificador", Convert.ToString(Session("adaptador")))
            rs = CMD.ExecuteReader
            rs.Read()
            NumEs = rs("NumEs")
            CRazonSocialES.Text = Trim(rs("RazonSocial"))
            rs.Close()
        Catch
            Cn.Close()
            ' Failures here report error 19, with the workstation identifier as the reference.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=" & Session("adaptador") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, SQL))
        End Try
        Try
            ' Each row is one series plus values taken from its invoice format: items per invoice,
            ' format name, ticket lines, and the size of the 'Numeros de Folio' element, or 0 when
            ' the format has none.
            SQL = "Select NumSerie, Descripcion, NumFacturaSerie, SerieElectronica, "
            SQL = SQL + "NumArtFact=(Select NumArtFact From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), "
            SQL = SQL + "FormatoFactura=(Select Descripcion From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), "
            SQL = SQL + "NumeroRenglones=(Select RenglonesTickets From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), "
            SQL = SQL + "Tamaño=isnull((Select Tamaño From TPosFactura Where NumElementoFact = (Select NumElementoFact From TElementosFact Where Descripcion = 'Numeros de Folio') and NumFormatoFactura = TSeriesFact.NumFormatoFactura) ,0) "
            SQL = SQL + "From TSeriesFact "
            ' Only the workstation's two series columns are matched, and NumSerie > 0 drops an
            ' unset slot, so the grid holds zero, one or two rows.
            SQL = SQL + "Where 	(NumSerie = (Select NumSerie1 From TEstacionesTrabajo Where Identificador = @Identificador) or "
            SQL = SQL + "NumSerie = (Select NumSerie2 From TEstacionesTrabajo Where Identificador = @Identificador))"
            SQL = SQL + "and NumSerie > 0"
            '
            DataAdapter = New SqlDataAdapter(SQL, Cn)
            DataAdapter.SelectCommand.Parameters.AddWithValue("@Identificador", Convert.ToString(Session("adaptador")))
            DataSet = New DataSet
            '
            DataAdapter.Fill(DataSet, "TSeriesFact")
            '
            DatosSeries.DataSource = DataSet.Tables("TSeriesFact").DefaultView
            DatosSeries.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & Codificar.QuitarCambioDeLinea(Err.Description, SQL))
        Finally
            Cn.Close()
            Cn = Nothing
        End Try
        ' A single series is chosen without user input. For example, NumSerie1 = 5 and NumSerie2 =
        ' 0 yield one row, so NumSerie1 becomes "5" and NumSerie2 becomes "-1". The handlers read
        ' grid cells by position (0, 5, 6, 7, 8), so the grid's column order must keep those
        ' positions.
        If DatosSeries.Items.Count = 1 Then
            Session("NumSerie1") = DatosSeries.Items(0).Cells(0).Text
            Session("NumSerie2") = "-1"
            Session("NumArtFact") = DatosSeries.Items(0).Cells(5).Text
            Session("NumeroRenglones") = DatosSeries.Items(0).Cells(6).Text
            ' A size that is not numeric is stored as "-1".
            If IsNumeric(DatosSeries.Items(0).Cells(7).Text) = True Then
                Session("Tamaño") = DatosSeries.Items(0).Cells(7).Text
            Else
                Session("Tamaño") = "-1"
            End If
            ' Cell 8 equal to "1" blocks the series when FacturacionElectronica is "0". NumSerie1
            ' is then cleared and the four message lines are set for the message page.
            If DatosSeries.Items(0).Cells(8).Text = "1" And Session("FacturacionElectronica") = "0" Then
                Session("mensaje1") = "PROGRAMA NO ACTIVADO"
                Session("mensaje2") = "NO SE PUEDEN EFECTUAR"
                Session("mensaje3") = "FACTURAS ELECTRONICAS"
                Session("mensaje4") = ""
                Session("NumSerie1") = ""
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
            End If
            Response.Redirect(Session("Regresar"))
        End If
    End Sub
    ''' <summary>
    ''' Rebinding reruns the whole lookup, including the automatic choice when only one row is
    ''' found.
    ''' </summary>
    Private Sub DatosSeries_PageIndexChanged(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosSeries.PageIndexChanged
        DatosSeries.CurrentPageIndex = e.NewPageIndex
        DoDataBind()
    End Sub
    Private Sub DatosSeries_EditCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosSeries.EditCommand
        ' This is a string comparison against "0". A chosen row sets NumSerie2 to "1", not "-1",
        ' and stores the size without the numeric check.
        If e.Item.Cells(0).Text > "0" Then
            Session("NumSerie1") = e.Item.Cells(0).Text
            Session("NumSerie2") = "1"
            Session("NumArtFact") = e.Item.Cells(5).Text
            Session("NumeroRenglones") = e.Item.Cells(6).Text
            Session("Tamaño") = e.Item.Cells(7).Text
            Response.Redirect(Session("Regresar"))
        End If
    End Sub
    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        ' Closing returns to the operation page without setting any series values.
        Response.Redirect("/privivan/selvoto_operacion.aspx")
    End Sub
End Class
