Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

' The invoice-report request form: the user picks a report type and its conditions, and Aceptar
' shows the report in reporte_personalizado.aspx.
Partial Public Class reportes_facturas
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Target of the Aceptar redirect; BtnAceptar_Click appends the query string to it.
    ''' </summary>
    Private Const PaginaReporte As String = "/privivan/reportes/reportespersonalizados/reporte_personalizado.aspx"

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel skips validation, so the user can leave even while the condition fields hold
        ' invalid input.
        BtnCancelar.CausesValidation = False
        ' The lists and labels are filled only on the first request, because Llenar appends items
        ' and never clears the list.
        If Page.IsPostBack Then Exit Sub
        Try
            ' The identifier comes from the session's and the request's values, then is kept in
            ' both the session and the hidden field; any failure redirects to the error page with
            ' err 1100 and the message stripped of line breaks.
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            idenvalidar.Value = Session("idenvalidar")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim c As New ClassSelvoto()
        ' Permission 89: a result of 0 goes to the error page naming the database and server; -1
        ' or 2 stores four messages in the session for selvoto.asp; any other value lets the page
        ' load.
        Select Case c.Permiso(Application("Conexion"), Session("idenvalidar"), 89)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor"))
            Case -1, 2
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Reportes de Facturas"
                Session("mensaje3") = "Opcion: Reportes de Facturas"
                Session("mensaje4") = ""
                Response.Redirect("/privivan/selvoto.asp?mensaje=1")
        End Select
        LUsuario.Text = c.SobreNombre

        Try
            Using cn As New SqlConnection(Application("Conexion"))
                cn.Open()
                ' Finds the station of this session's work station; only the first row is used,
                ' and with no row the station labels stay empty.
                Dim cmd As New SqlCommand("Select TEstaciones.NumEs, RazonSocial, Siglas, RFC From TEstacionesTrabajo, TEstaciones " & _
                    "Where TEstacionesTrabajo.NumEs = TEstaciones.NumEs and Identificador = @Identificador", cn)
                ' Concatenating "" turns a missing session value into an empty string, so the
                ' parameter never gets Nothing.
                cmd.Parameters.AddWithValue("@Identificador", Session("IDSession") & "")
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        CNumEs.Text = dr("NumEs").ToString()
                        LRazonSocialEs.Text = dr("RazonSocial")
                        LSiglasEs.Text = dr("Siglas")
                        LRFCEs.Text = dr("RFC")
                    End If
                End Using
                ' The lists share the open connection; the reader above has already been closed by
                ' its Using block.
                Llenar(CSerie, cn, "Select Descripcion, NumSerie From TSeriesFact Order By NumSerie")
                ' Companies whose name is 'BORRADO.' are left out of the list.
                Llenar(CNumEmpresa, cn, "Select Siglas, NumEmpresa From TEmpresas Where RazonSocial <> 'BORRADO.' Order By Siglas")
                Llenar(CTTFactura, cn, "Select Descripcion, TipoFactura From TTFactura Order By TipoFactura")
            End Using
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        ' Every invoice type starts selected, so Elegidos sends them all unless the user deselects
        ' some.
        For Each item As ListItem In CTTFactura.Items
            item.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' The query's first column becomes the item text and the second its value, so it must return
    ''' at least two columns.
    ''' </summary>
    Private Shared Sub Llenar(ByVal lista As ListControl, ByVal cn As SqlConnection, ByVal sql As String)
        Using dr As SqlDataReader = New SqlCommand(sql, cn).ExecuteReader()
            While dr.Read()
                lista.Items.Add(New ListItem(dr(0).ToString(), dr(1).ToString()))
            End While
        End Using
    End Sub

    ' Each report type shows the panels of the conditions it needs.
    Private Sub TipoReporte_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TipoReporte.SelectedIndexChanged
        ' For example, type "1" shows dates, invoices and company type; "5" shows only the invoice
        ' range; "2" shows only overdue periods.
        Dim tipo As String = TipoReporte.SelectedValue
        PanelFechas.Visible = tipo <> "5" And tipo <> "2"
        PanelIntervalo.Visible = tipo = "5"
        PanelVencidas.Visible = tipo = "2"
        PanelFacturas.Visible = tipo = "1"
        PanelConsumio.Visible = tipo = "3"
        PanelTipoEmpresa.Visible = tipo = "1" Or tipo = "3" Or tipo = "6"
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Response.Redirect("/privivan/selvoto_operacion.aspx")
    End Sub

    ' Hands the chosen report and its conditions to the report page.
    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' Stops if any validator on the page failed.
        If Not Page.IsValid Then Exit Sub
        Dim q As String = "?Reporte=" & TipoReporte.SelectedValue & "&NumEs=" & CNumEs.Text
        ' Only the visible panels add their conditions, so the report page gets just the
        ' parameters of the chosen type.
        If PanelFechas.Visible Then
            ' Date and time are joined by a space, which UrlEncode makes safe to send in the query
            ' string.
            q &= "&FechaInicial=" & Server.UrlEncode(CFechaInicial.Value & " " & Fechas.Hora5(CHoraInicial.Text)) & _
                 "&FechaFinal=" & Server.UrlEncode(CFechaFinal.Value & " " & Fechas.Hora5(CHoraFinal.Text))
        End If
        If PanelIntervalo.Visible Then q &= "&Serie=" & CSerie.SelectedValue & "&FacturaInicial=" & CFacturaInicial.Text & "&FacturaFinal=" & CFacturaFinal.Text
        If PanelVencidas.Visible Then q &= "&NumEmpresa=" & CNumEmpresa.SelectedValue & "&Periodo1=" & CPeriodo1.Text & "&Periodo2=" & CPeriodo2.Text & "&Periodo3=" & CPeriodo3.Text
        If PanelFacturas.Visible Then
            ' TTFactura and Otros carry the selected values of each list, joined by commas.
            q &= "&EmpresaInicial=" & Server.UrlEncode(CEmpresaInicial.Text) & "&EmpresaFinal=" & Server.UrlEncode(CEmpresaFinal.Text) & _
                 "&TTFactura=" & Elegidos(CTTFactura) & "&Otros=" & Elegidos(COtros) & "&Orden=" & RadioOrden.SelectedValue
        End If
        ' The check box is sent as "1" when checked and "0" otherwise.
        If PanelConsumio.Visible Then q &= "&Consumio=" & CConsumio.Text & "&Detallado=" & IIf(ChkDetallado.Checked, "1", "0")
        If PanelTipoEmpresa.Visible Then q &= "&TipoEmpresa=" & CTipoEmpresa.SelectedValue
        Response.Redirect(PaginaReporte & q)
    End Sub

    ' The generated class runs the page in ASP compatibility mode (for the COM menu objects), which
    ' Mono does not implement.
    Protected Shadows Function AspCompatBeginProcessRequest(ByVal context As HttpContext, ByVal cb As AsyncCallback, ByVal data As Object) As IAsyncResult
        ' Hides the inherited method of the same name and passes this page and the request to
        ' CompatibilidadAsp.Procesar.
        Return CompatibilidadAsp.Procesar(Me, context, cb, data)
    End Function

    ''' <summary>
    ''' Ending the request needs no work here.
    ''' </summary>
    Protected Shadows Sub AspCompatEndProcessRequest(ByVal ar As IAsyncResult)
    End Sub

    ''' <summary>
    ''' Joins the values of the selected items with commas: with A, B and C listed and A and C
    ''' selected, it returns "A,C"; with none selected, an empty string.
    ''' </summary>
    Private Shared Function Elegidos(ByVal lista As ListControl) As String
        Dim valores As New List(Of String)
        For Each item As ListItem In lista.Items
            If item.Selected Then valores.Add(item.Value)
        Next
        Return Join(valores.ToArray(), ",")
    End Function
End Class
