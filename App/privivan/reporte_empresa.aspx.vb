Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Web
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace privivan

    ' The company statement: with RM=1 in the page (ReporteASPX), otherwise through Crystal Reports
    ' (ReporteCrystal). NumEmpresa and the period (FechaInicial, FechaFinal, as reporte_remoto reads them;
    ' by default the current month) come in the query.
    Partial Public Class reporte_empresa
        Inherits System.Web.UI.Page

        Protected CrystalReportViewer1 As CrystalReportViewer
        Protected CrystalReportSource1 As CrystalReportSource
        Protected ReporteCrystal, ReporteASPX As Panel
        Protected LPeriodo, LFechaEmision, LRazonSocial, LSiglas, LRFC, LSaldoIni, LTAbonos, LTMovimientos, LSaldoFin, LTConsumos, LTConsumosT, LTVentas As Label
        Protected DatosMovs As DataGrid
        Protected forma As HtmlForm
        Protected bodys As HtmlGenericControl

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Val keeps the leading number, so "12abc" becomes "12" and a missing or non-numeric
            ' value becomes "0".
            Dim NumEmpresa As String = Val(Request("NumEmpresa")).ToString
            Dim FechaInicial As String = Request("FechaInicial")
            Dim FechaFinal As String = Request("FechaFinal")
            ' Concatenating "" turns Nothing into an empty string. A missing start defaults to the
            ' first of the current month at 00:00:00 as dd/MM/yyyy; a missing end defaults to now.
            If FechaInicial & "" = "" Then FechaInicial = "01/" & Format(Now, "MM/yyyy") & " 00:00:00"
            If FechaFinal & "" = "" Then FechaFinal = FechaHora(Now)

            Dim Conn As SqlConnection = Nothing
            Dim Sql As New SqlCommand
            Dim Dr As SqlDataReader
            Dim Str As String = ""
            Dim Saldo, Saldoa, Abonos, Cargos, Ventas As Double
            Try
                Conn = New SqlConnection(Application("Conexion"))
                Conn.Open()
                Sql.Connection = Conn
                ' The three parameters are bound once and shared by every statement on this
                ' command. They are sent as text, so each statement begins with Set DateFormat dmy
                ' to have SQL Server read the day first.
                Sql.Parameters.AddWithValue("@NumEmpresa", NumEmpresa)
                Sql.Parameters.AddWithValue("@FechaInicial", FechaInicial)
                Sql.Parameters.AddWithValue("@FechaFinal", FechaFinal)
                Dim Filtro As String = " From TMovs Where NumEmpresa = @NumEmpresa and Fecha >= @FechaInicial and Fecha <= @FechaFinal and TipoMov in "

                ' The opening balance is the SaldoAnt of the earliest balance movement in the
                ' period; the closing balance is the Saldo of the latest. When no row exists,
                ' ExecuteScalar returns Nothing and If substitutes 0.
                Str = "Set DateFormat dmy Select Top 1 isnull(SaldoAnt,0)" & Filtro & "(0,1,3,7,8,11,12) Order By Fecha, NumMov"
                Sql.CommandText = Str
                Saldoa = CDbl(If(Sql.ExecuteScalar(), 0))
                Str = "Set DateFormat dmy Select Top 1 isnull(Saldo,0)" & Filtro & "(0,1,3,7,8,11,12) Order By Fecha Desc, NumMov Desc"
                Sql.CommandText = Str
                Saldo = CDbl(If(Sql.ExecuteScalar(), 0))
                ' isnull makes an empty sum 0, so these ExecuteScalar calls always return a number
                ' for CDbl.
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0)" & Filtro & "(0,7,11)"
                Sql.CommandText = Str
                Abonos = CDbl(Sql.ExecuteScalar())
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0)" & Filtro & "(1,8,12)"
                Sql.CommandText = Str
                Cargos = CDbl(Sql.ExecuteScalar())
                ' Ventas counts only movements of type 3.
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0)" & Filtro & "(3)"
                Sql.CommandText = Str
                Ventas = CDbl(Sql.ExecuteScalar())

                If Request("RM") = "1" Then
                    ReporteCrystal.Visible = False
                    ReporteASPX.Visible = True
                    LPeriodo.Text = FechaInicial & " al " & FechaFinal
                    LFechaEmision.Text = FechaHora(Now)

                    Str = "Select RazonSocial, Siglas, RFC From TEmpresas Where NumEmpresa = @NumEmpresa"
                    Sql.CommandText = Str
                    ' The reader is closed before the adapter runs the next statement on the same
                    ' connection, which cannot keep two readers open.
                    Dr = Sql.ExecuteReader()
                    If Dr.Read() Then
                        LRazonSocial.Text = Dr("RazonSocial")
                        LSiglas.Text = Dr("Siglas")
                        LRFC.Text = Dr("RFC")
                    End If
                    Dr.Close()

                    LSaldoIni.Text = FormatCurrency(Saldoa)
                    LTAbonos.Text = FormatCurrency(Abonos)
                    ' Net movement is Abonos - Cargos - Ventas. For example, 1000 - 300 - 200
                    ' gives 500.
                    LTMovimientos.Text = FormatCurrency(Abonos - Cargos - Ventas)
                    LSaldoFin.Text = FormatCurrency(Saldo)
                    LTConsumos.Text = FormatCurrency(Cargos)
                    LTConsumosT.Text = FormatCurrency(Cargos + Ventas)
                    LTVentas.Text = FormatCurrency(Ventas)

                    Str = "Set DateFormat dmy Select TMovs.NumMov, TMovs.Fecha, TMovs.FechaFact, Conductor = isnull(TConductores.SobreNombre,''), Vehiculo = isnull(TVehiculos.Placas,''), " & _
                        "TMovs.Descripcion, TM = TTipoMov.Descripcion, Factura = TMovs.NumFactura, Producto = isnull(TProductos.Descripcion,''), TMovs.Volumen, TMovs.Monto, Saldo = isnull(TMovs.Saldo,0) " & _
                        "From TMovs Inner Join TTipoMov On TTipoMov.TipoMov = TMovs.TipoMov " & _
                        "Left Join TConductores On TConductores.NumConductor = TMovs.NumConductor " & _
                        "Left Join TVehiculos On TVehiculos.NumVehiculo = TMovs.NumVehiculo " & _
                        "Left Join TProductos On TProductos.Producto = TMovs.Producto " & _
                        "Where TMovs.NumEmpresa = @NumEmpresa and TMovs.Fecha >= @FechaInicial and TMovs.Fecha <= @FechaFinal and TMovs.TipoMov in (0,1,3,7,8,11,12) " & _
                        "Order By TMovs.Fecha, TMovs.NumMov"
                    Dim ds As New Data.DataSet()
                    ' The adapter holds the command itself, so it runs whatever CommandText the
                    ' command has at Fill, including the text set on the next line.
                    Dim adp As New SqlDataAdapter(Sql)
                    Sql.CommandText = Str
                    adp.Fill(ds, "TMovs")
                    DatosMovs.DataSource = ds.Tables("TMovs").DefaultView
                    DatosMovs.DataBind()
                Else
                    CrystalReportSource1.Report.FileName = "repempresas/reporte_empresa.rpt"
                    Dim Parametros As New ParameterFields
                    AgregarParametro(Parametros, NumEmpresa, "NumEmpresa")
                    ' CDate parses the dates with the server's culture, unlike the SQL statements,
                    ' which read them as dmy. The money values are passed as currency-formatted
                    ' text.
                    AgregarParametro(Parametros, CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(Parametros, CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(Parametros, FormatCurrency(Saldoa), "SaldoInicial")
                    AgregarParametro(Parametros, FormatCurrency(Saldo), "SaldoFinal")
                    AgregarParametro(Parametros, FormatCurrency(Abonos), "TotalAbonos")
                    AgregarParametro(Parametros, FormatCurrency(Cargos), "TotalCargos")
                    AgregarParametro(Parametros, FormatCurrency(Ventas), "Ventas")
                    AgregarParametro(Parametros, FormatCurrency(Abonos - Cargos - Ventas), "Movimientos")
                    CrystalReportViewer1.ParameterFieldInfo = Parametros
                End If
            Catch
                ' The error page receives the company number and the last statement attempted.
                ' Finally still closes the connection when the redirect ends the request.
                Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=" & NumEmpresa & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, Str))
            Finally
                If Conn IsNot Nothing Then Conn.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Each call adds one named parameter carrying a single discrete value.
        ''' </summary>
        Private Sub AgregarParametro(ByVal Parametros As ParameterFields, ByVal Valor As Object, ByVal NombreParametro As String)
            Dim Parametro As New ParameterField
            Dim ValorDiscreto As New ParameterDiscreteValue
            Parametro.ParameterFieldName = NombreParametro
            ValorDiscreto.Value = Valor
            Parametro.CurrentValues.Add(ValorDiscreto)
            Parametros.Add(Parametro)
        End Sub
    End Class
End Namespace
