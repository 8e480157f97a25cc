Imports System.Data.SqlClient
Imports System.IO

' The invoice reports that reportes_facturas.aspx asks for (query key Reporte, 1-7, and its
' conditions): the station's header, the report's rows in Datos and its totals in Totales, and
' the rows exported to Excel or text.
Partial Public Class reporte_personalizado
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Filas keeps the report rows for LinkTexto_Click; Page_Load runs before click handlers, so it
    ''' is filled again on the export postback.
    ''' </summary>
    Private Filas As DataTable

    ''' <summary>
    ''' Builds the rows statement and the totals statement for the Reporte number, then uses one
    ''' connection to load the station header, the company header if asked for, the rows and the
    ''' totals. An unknown Reporte leaves both statements empty, so only the headers are shown.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sqlDatos As String = "", sqlTotales As String = ""
        ' These condition fragments are shared by several reports; their values are supplied as
        ' parameters by Consulta.
        Dim fechas As String = "Fecha_Emision >= @FechaInicial and Fecha_Emision <= @FechaFinal"
        Dim empresa As String = "TEmpresas.TipoEmpresa = @TipoEmpresa"
        ' The tables are joined in the Where clause, so reports 1 and 5 append conditions that
        ' start with "and".
        Dim factura As String = "Select TSeriesFact.Descripcion as Serie, TFacturas.NumFactura as Factura, convert(char(10), Fecha_Emision, 103) as Fecha, " & _
            "TEmpresas.Siglas as Empresa, TEmpresas.RFC, TTFactura.Descripcion as Tipo, TFacturas.Monto, TFacturas.MontoPagado as Pagado, TFacturas.Cancelada " & _
            "From TFacturas, TSeriesFact, TEmpresas, TTFactura Where TFacturas.NumSerie = TSeriesFact.NumSerie and TFacturas.NumEmpresa = TEmpresas.NumEmpresa " & _
            "and TFacturas.TipoFactura = TTFactura.TipoFactura "
        ' The totals use the same appended condition as the rows so the two agree; isnull turns
        ' the sums of an empty set into 0.
        Dim totalFacturas As String = "Select count(*) as Facturas, isnull(Sum(TFacturas.Monto), 0) as Monto, isnull(Sum(TFacturas.MontoPagado), 0) as Pagado " & _
            "From TFacturas, TEmpresas Where TFacturas.NumEmpresa = TEmpresas.NumEmpresa "
        Select Case Request("Reporte")
            Case "1"
                Titulo.Text = "Reporte de Facturas"
                ' Lista turns TTFactura into parameter names; for example "1,3" gives "in
                ' (@TTFactura0,@TTFactura1)". A list with no numbers gives "in (NULL)", which
                ' matches no row.
                Dim condicion As String = "and " & fechas & " and " & empresa & " and TFacturas.TipoFactura in (" & Lista(Request("TTFactura")) & ") "
                ' The Siglas bounds are added only when given, although Consulta always supplies
                ' both parameters.
                If Request("EmpresaInicial") <> "" Then condicion &= "and TEmpresas.Siglas >= @EmpresaInicial "
                If Request("EmpresaFinal") <> "" Then condicion &= "and TEmpresas.Siglas <= @EmpresaFinal "
                Dim estados As New List(Of String)
                ' Each code in Otros adds one condition, and the conditions are joined with "or";
                ' for example "1,3" gives "and ((Cancelada = 0 and MontoPagado >= Monto) or
                ' TFacturas.Cancelada = 1)". If no code is known, there is no state filter.
                For Each otro As String In Split(Request("Otros") & "", ",")
                    Select Case otro
                        Case "1" : estados.Add("(TFacturas.Cancelada = 0 and TFacturas.MontoPagado >= TFacturas.Monto)")
                        Case "2" : estados.Add("(TFacturas.Cancelada = 0 and TFacturas.MontoPagado < TFacturas.Monto)")
                        Case "3" : estados.Add("TFacturas.Cancelada = 1")
                    End Select
                Next
                If estados.Count > 0 Then condicion &= "and (" & Join(estados.ToArray(), " or ") & ") "
                Dim orden As String = "TEmpresas.TipoEmpresa, TFacturas.NumFactura"
                Select Case Request("Orden")
                    Case "2" : orden = "TFacturas.NumFactura"
                    Case "3" : orden = "TEmpresas.Siglas, TFacturas.NumFactura"
                    Case "4" : orden = "TEmpresas.RFC, TFacturas.NumFactura"
                End Select
                sqlDatos = factura & condicion & "Order By " & orden
                sqlTotales = totalFacturas & condicion
            Case "5"
                Titulo.Text = "Intervalo de Facturas"
                ' Report 5 takes a range of invoice numbers within one series and ignores the
                ' dates.
                Dim condicion As String = "and TFacturas.NumSerie = @Serie and TFacturas.NumFactura >= @FacturaInicial and TFacturas.NumFactura <= @FacturaFinal "
                sqlDatos = factura & condicion & "Order By TFacturas.NumFactura"
                sqlTotales = totalFacturas & condicion
            Case "2"
                Titulo.Text = "Facturas Vencidas"
                ' dias is the invoice's age in days and saldo is its unpaid amount. The four
                ' columns put each saldo in exactly one bucket: up to Periodo1, above Periodo1 up
                ' to Periodo2, above Periodo2 up to Periodo3, or above Periodo3. For example, with
                ' periods 30, 60 and 90, a 45-day invoice owing 100 gives Periodo2 = 100 and 0 in
                ' the others.
                Dim dias As String = "datediff(day, Fecha_Emision, getdate())"
                Dim saldo As String = "(TFacturas.Monto - TFacturas.MontoPagado)"
                ' @NumEmpresa = 0 selects every company; any other number limits the report to
                ' that company.
                Dim condicion As String = "and TFacturas.Cancelada = 0 and TFacturas.MontoPagado < TFacturas.Monto " & _
                    "and (@NumEmpresa = 0 or TFacturas.NumEmpresa = @NumEmpresa) "
                Dim columnas As String = "Case When " & dias & " <= @Periodo1 Then " & saldo & " Else 0 End as Periodo1, " & _
                    "Case When " & dias & " > @Periodo1 and " & dias & " <= @Periodo2 Then " & saldo & " Else 0 End as Periodo2, " & _
                    "Case When " & dias & " > @Periodo2 and " & dias & " <= @Periodo3 Then " & saldo & " Else 0 End as Periodo3, " & _
                    "Case When " & dias & " > @Periodo3 Then " & saldo & " Else 0 End as Mas "
                sqlDatos = "Select TSeriesFact.Descripcion as Serie, TFacturas.NumFactura as Factura, convert(char(10), Fecha_Emision, 103) as Fecha, " & _
                    "TEmpresas.Siglas as Empresa, " & dias & " as Dias, " & saldo & " as Saldo, " & columnas & _
                    "From TFacturas, TSeriesFact, TEmpresas Where TFacturas.NumSerie = TSeriesFact.NumSerie and TFacturas.NumEmpresa = TEmpresas.NumEmpresa " & _
                    condicion & "Order By TEmpresas.Siglas, Fecha_Emision"
                ' The totals are summed over a derived table that has only TFacturas in its From,
                ' so this condition may refer only to TFacturas columns.
                sqlTotales = "Select isnull(Sum(Periodo1), 0) as Periodo1, isnull(Sum(Periodo2), 0) as Periodo2, isnull(Sum(Periodo3), 0) as Periodo3, " & _
                    "isnull(Sum(Mas), 0) as Mas, isnull(Sum(Saldo), 0) as Saldo From (Select " & saldo & " as Saldo, " & columnas & _
                    "From TFacturas Where 1 = 1 " & condicion & ") as V"
            Case "3"
                Titulo.Text = "Clientes Principales"
                ' In report 3 the condition starts at From and is shared by both statements;
                ' @Consumio applies to each company's summed amount, and the totals count only the
                ' companies that reach it.
                Dim condicion As String = "From TFacturas, TEmpresas Where TFacturas.NumEmpresa = TEmpresas.NumEmpresa and TFacturas.Cancelada = 0 and " & fechas & " and " & empresa & " "
                sqlDatos = "Select TEmpresas.Siglas as Empresa, TEmpresas.RazonSocial, count(*) as Facturas, Sum(TFacturas.Monto) as Monto " & condicion & _
                    "Group By TEmpresas.Siglas, TEmpresas.RazonSocial Having Sum(TFacturas.Monto) >= @Consumio Order By Sum(TFacturas.Monto) desc"
                sqlTotales = "Select count(*) as Clientes, isnull(Sum(Monto), 0) as Monto From (Select Sum(TFacturas.Monto) as Monto " & condicion & _
                    "Group By TEmpresas.NumEmpresa Having Sum(TFacturas.Monto) >= @Consumio) as C"
            Case "4"
                Titulo.Text = "Facturado Por Producto"
                ' In report 4 product lines are matched to invoices on both number and series;
                ' there is no company filter.
                Dim condicion As String = "From TArticulosFactura, TFacturas Where TArticulosFactura.NumFactura = TFacturas.NumFactura and TArticulosFactura.NumSerie = TFacturas.NumSerie " & _
                    "and TFacturas.Cancelada = 0 and " & fechas & " "
                sqlDatos = "Select TArticulosFactura.Descripcion as Producto, Sum(TArticulosFactura.Volumen) as Volumen, Sum(TArticulosFactura.Monto) as Monto " & condicion & _
                    "Group By TArticulosFactura.Descripcion Order By TArticulosFactura.Descripcion"
                sqlTotales = "Select isnull(Sum(TArticulosFactura.Volumen), 0) as Volumen, isnull(Sum(TArticulosFactura.Monto), 0) as Monto " & condicion
            Case "6"
                Titulo.Text = "Movimientos NO Facturados"
                ' Report 6 filters on TMovs.Fecha rather than Fecha_Emision, and it keeps only
                ' rows with NumFactura = 0, TipoMov = 3 and Cancelado = 0.
                Dim condicion As String = "From TMovs, TEmpresas Where TMovs.NumEmpresa = TEmpresas.NumEmpresa and TMovs.NumFactura = 0 and TMovs.TipoMov = 3 " & _
                    "and TMovs.Cancelado = 0 and TMovs.Fecha >= @FechaInicial and TMovs.Fecha <= @FechaFinal and " & empresa & " "
                sqlDatos = "Select TMovs.NumMov as Folio, convert(char(16), TMovs.Fecha, 120) as Fecha, TEmpresas.Siglas as Empresa, TMovs.Volumen, TMovs.Monto " & condicion & _
                    "Order By TMovs.Fecha"
                sqlTotales = "Select count(*) as Movimientos, isnull(Sum(TMovs.Volumen), 0) as Volumen, isnull(Sum(TMovs.Monto), 0) as Monto " & condicion
            Case "7"
                Titulo.Text = "Reporte con IEPS"
                Dim condicion As String = "From TFacturas, TArticulosFactura, TSeriesFact, TEmpresas Where TArticulosFactura.NumFactura = TFacturas.NumFactura " & _
                    "and TArticulosFactura.NumSerie = TFacturas.NumSerie and TFacturas.NumSerie = TSeriesFact.NumSerie and TFacturas.NumEmpresa = TEmpresas.NumEmpresa " & _
                    "and TFacturas.Cancelada = 0 and " & fechas & " "
                ' Grouping by series, number and company gives one row per invoice, with its lines
                ' summed.
                sqlDatos = "Select TSeriesFact.Descripcion as Serie, TFacturas.NumFactura as Factura, TEmpresas.Siglas as Empresa, Sum(TArticulosFactura.Volumen) as Volumen, " & _
                    "Sum(TArticulosFactura.TotalIEPS) as IEPS, Sum(TArticulosFactura.TotalIVA) as IVA, Sum(TArticulosFactura.Monto) as Monto " & condicion & _
                    "Group By TSeriesFact.Descripcion, TFacturas.NumFactura, TEmpresas.Siglas Order By TFacturas.NumFactura"
                sqlTotales = "Select isnull(Sum(TArticulosFactura.TotalIEPS), 0) as IEPS, isnull(Sum(TArticulosFactura.TotalIVA), 0) as IVA, " & _
                    "isnull(Sum(TArticulosFactura.Monto), 0) as Monto " & condicion
        End Select

        Try
            ' Using closes the connection even when a query throws and the Catch redirects.
            Using cn As New SqlConnection(Application("Conexion"))
                cn.Open()
                Dim cmd As New SqlCommand("Select * From TEstaciones Where NumEs = @NumEs", cn)
                ' Val gives 0 for missing or non-numeric text, so no station is read and the
                ' header labels keep their markup values.
                cmd.Parameters.AddWithValue("@NumEs", Val(Request("NumEs")))
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        LRazonSocial.Text = dr("RazonSocial") : LSiglas.Text = dr("Siglas") : LDireccion.Text = dr("Direccion")
                        LCiudad.Text = dr("Ciudad") : LRFC.Text = dr("RFC") : LTelefono.Text = dr("Telefono") : LFax.Text = dr("Fax")
                    End If
                End Using
                ' The company panel stays hidden unless NumEmpresa is above zero and that company
                ' exists.
                If Val(Request("NumEmpresa")) > 0 Then
                    cmd = New SqlCommand("Select RazonSocial, Siglas, RFC From TEmpresas Where NumEmpresa = @NumEmpresa", cn)
                    cmd.Parameters.AddWithValue("@NumEmpresa", Val(Request("NumEmpresa")))
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            PanelEmpresa.Visible = True
                            LRazonSocialEmpresa.Text = dr("RazonSocial") : LSiglasEmpresa.Text = dr("Siglas") : LRFCEmpresa.Text = dr("RFC")
                        End If
                    End Using
                End If
                ' Both statements run only when a report number matched; the rows and the totals
                ' bind to separate grids.
                If sqlDatos <> "" Then
                    Filas = Consulta(cn, sqlDatos)
                    Dim sumas As DataTable = Consulta(cn, sqlTotales)
                    Datos.DataSource = Filas : Datos.DataBind()
                    Totales.DataSource = sumas : Totales.DataBind()
                End If
            End Using
        Catch
            ' The error page also receives the rows statement, stripped of line breaks.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, "") & "&sql=" & Codificar.QuitarCambioDeLinea(sqlDatos, ""))
        End Try
        ' The generated statements are copied to labels after the Try, so they are set even on the
        ' normal path.
        LSQL1.Text = sqlDatos
        LSQL2.Text = sqlTotales
        ' The period line appears only when an initial date was sent.
        If Request("FechaInicial") <> "" Then LPeriodo.Text = "Del " & Request("FechaInicial") & " al " & Request("FechaFinal")
        ' The issue time comes from FechaHora applied to Now.
        LFechaEmision.Text = FechaHora(Now)
        LBD.Text = Application("BD")
    End Sub

    ' Runs one of the report's statements with the conditions of the query string as parameters.
    Private Function Consulta(ByVal cn As SqlConnection, ByVal sql As String) As DataTable
        ' The dmy prefix makes the date strings from the query string read day first. Every
        ' parameter any report uses is added whether or not this statement refers to it. Missing
        ' text becomes "" through & "", and missing or non-numeric numbers become 0 through
        ' CInt(Val()); for example Val("12abc") gives 12.
        Dim cmd As New SqlCommand("Set DateFormat dmy " & sql, cn)
        cmd.Parameters.AddWithValue("@FechaInicial", Request("FechaInicial") & "")
        cmd.Parameters.AddWithValue("@FechaFinal", Request("FechaFinal") & "")
        cmd.Parameters.AddWithValue("@EmpresaInicial", Request("EmpresaInicial") & "")
        cmd.Parameters.AddWithValue("@EmpresaFinal", Request("EmpresaFinal") & "")
        For Each clave As String In {"TipoEmpresa", "Serie", "FacturaInicial", "FacturaFinal", "NumEmpresa", "Periodo1", "Periodo2", "Periodo3", "Consumio"}
            cmd.Parameters.AddWithValue("@" & clave, CInt(Val(Request(clave))))
        Next
        ' Enteros is applied to the same TTFactura text that Lista used, so the parameter names
        ' and values line up by index.
        Dim tipos As List(Of Integer) = Enteros(Request("TTFactura"))
        For k As Integer = 0 To tipos.Count - 1
            cmd.Parameters.AddWithValue("@TTFactura" & k, tipos(k))
        Next
        Dim t As New DataTable()
        ' Load reads all the rows before the command is released.
        t.Load(cmd.ExecuteReader())
        Return t
    End Function

    ' One parameter (@TTFactura0, @TTFactura1...) for each integer of a comma list, for an "in (...)"
    ' list; Consulta gives them their values.
    Private Shared Function Lista(ByVal valores As String) As String
        Dim nombres As New List(Of String)
        For k As Integer = 0 To Enteros(valores).Count - 1
            nombres.Add("@TTFactura" & k)
        Next
        If nombres.Count = 0 Then Return "NULL"
        Return Join(nombres.ToArray(), ",")
    End Function

    ''' <summary>
    ''' Splits on commas and keeps only the numeric pieces; for example "1,x,3" gives [1, 3]. CInt
    ''' rounds decimals, so "2.5" gives 2.
    ''' </summary>
    Private Shared Function Enteros(ByVal valores As String) As List(Of Integer)
        Dim numeros As New List(Of Integer)
        For Each v As String In Split(valores & "", ",")
            If IsNumeric(v) Then numeros.Add(CInt(v))
        Next
        Return numeros
    End Function

    ''' <summary>
    ''' Renders the Datos grid to HTML and sends it as a spreadsheet download; rendering outside the
    ''' form needs the VerifyRenderingInServerForm override below.
    ''' </summary>
    Private Sub LinkExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkExcel.Click
        Dim escritor As New StringWriter()
        Datos.RenderControl(New System.Web.UI.HtmlTextWriter(escritor))
        Exportar("application/vnd.ms-excel", "reporte.xls", escritor.ToString())
    End Sub

    Private Sub LinkTexto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkTexto.Click
        Dim texto As New System.Text.StringBuilder()
        Dim columnas As New List(Of String)
        ' The first line of the text file holds the column names, tab-separated.
        For Each columna As DataColumn In Filas.Columns
            columnas.Add(columna.ColumnName)
        Next
        texto.AppendLine(Join(columnas.ToArray(), vbTab))
        For Each fila As DataRow In Filas.Rows
            ' Each value is converted to text and trimmed, which also removes the padding that
            ' char(10) and char(16) add to dates.
            texto.AppendLine(Join(Array.ConvertAll(fila.ItemArray, Function(v) Convert.ToString(v).Trim()), vbTab))
        Next
        Exportar("text/plain", "reporte.txt", texto.ToString())
    End Sub

    Private Sub Exportar(ByVal tipo As String, ByVal archivo As String, ByVal contenido As String)
        ' Clear drops the page output that is already buffered; Response.End then stops the
        ' request, so only the file content is sent.
        Response.Clear()
        Response.ContentType = tipo
        Response.AddHeader("Content-Disposition", "attachment; filename=" & archivo)
        Response.Write(contenido)
        Response.End()
    End Sub

    ' Datos is exported outside the form.
    Public Overrides Sub VerifyRenderingInServerForm(ByVal control As System.Web.UI.Control)
    End Sub
End Class
