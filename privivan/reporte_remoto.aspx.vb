Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Web
Imports CrystalDecisions.Shared
Imports System.Web.UI

Partial Public Class reporte_remoto
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Collection of report parameters handed to the viewer at the end of Page_Load. Page_Load adds
    ''' NumEs to it directly, and AgregarParametro adds every other parameter. Each name is added
    ''' once per request, because all of this runs only on the first, non-postback load.
    ''' </summary>
    Public Parametros As New ParameterFields

    ''' <summary>
    ''' Holds the field most recently built. AgregarParametro replaces it unless Multiple is True.
    ''' In that case the new value is appended to whatever field this currently points at, so a
    ''' Multiple call must come right after the non-multiple call that created the field with that
    ''' name.
    ''' </summary>
    Public Parametro As New ParameterField

    ''' <summary>
    ''' The instance created here carries the NumEs value. AgregarParametro creates a fresh value
    ''' object for each call, so each field gets its own value and none is overwritten by a later
    ''' one.
    ''' </summary>
    Public myDiscreteValue As New ParameterDiscreteValue

    ''' <summary>
    ''' The dates stay as the query-string text and are sent to SQL as parameters, both here and in
    ''' SaldosVentas, so they must be assigned before SaldosVentas is called. NumEmpresa is
    ''' converted to Double on assignment and then written into the SQL text with ToString. Text
    ''' that isn't numeric fails that conversion.
    ''' </summary>
    Public FechaInicial, FechaFinal As String, NumEmpresa As Double 'Variable Fecha, Global

    ''' <summary>
    ''' Filled from the query string in Page_Load. It is read only by the "Procedimiento" branch of
    ''' SaldosVentas, which substitutes an empty string when it is Nothing.
    ''' </summary>
    Private BitacoraCombinada As String


#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' InitializeComponent has an empty body, so this handler does nothing beyond that call.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Reads the report options from the query string and picks an .rpt file from TipoReporte plus
    ''' a sub-flag (Detallado, EnGrafico or Agrupado). For some types it first computes totals
    ''' through SaldosVentas. It then builds the Crystal parameter list and binds the viewer. Type
    ''' 13 skips the viewer entirely: it writes a text file and ends the response.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Introducir aquí el código de usuario para inicializar la página.
        Dim Saldo, Saldoa, Abonos, Cargos, Ventas, Movimientos As Double, FechaHasta, TipoMov, TipoMovCargos, TipoMovAbonos, Letrero, Facturacion, Reporte, NumConductor1, NumConductor2, NumVehiculo1, NumVehiculo2 As String
        ' These Integer and Double locals take their values from query-string text by implicit
        ' conversion, so an option that isn't numeric stops the page at the assignment.
        Dim NumConductor, NumVehiculo As Double, NumEs, TipoReporte, Consumos, SoloVehiculos, SoloConductores, Detallado, Agrupado, EnGrafico As Integer

        ' On a postback none of the report selection, queries or parameter building below runs
        ' again.
        If Not Page.IsPostBack Then
            ' An expiry of zero minutes marks the page as stale at once, so the browser requests a
            ' new copy instead of reusing a cached report.
            Response.Expires = 0
            Reporte = ""
            FechaInicial = Request("FechaInicial")
            FechaFinal = Request("FechaFinal")
            TipoMov = Request("TipoMov")
            Agrupado = Request("Agrupado")
            Detallado = Request("Detallado")
            EnGrafico = Request("EnGrafico")
            SoloConductores = Request("SoloConductores")
            SoloVehiculos = Request("SoloVehiculos")
            Consumos = Request("Consumos")
            Facturacion = Request("Facturacion")
            ' The same key is read twice: as a number for the report parameters of types 5 and 14,
            ' and as text for the range check below.
            NumConductor = Request("NumConductor")
            NumVehiculo = Request("NumVehiculo")
            NumConductor1 = Request("NumConductor")
            NumVehiculo1 = Request("NumVehiculo")
            FechaHasta = Request("FechaHasta")
            NumEmpresa = Request("NumEmpresa")
            TipoReporte = Request("TipoReporte")
            NumEs = Request("NumEs")
            ' VB's Trim returns an empty string for Nothing, so a missing session entry falls
            ' through to the default label on the next line.
            Letrero = Trim(Session("Kilometraje"))

            If Trim(Letrero) = "" Then Letrero = "Kilometraje"

            BitacoraCombinada = Request("BitacoraCombinada")

            ' Builds an inclusive range from the optional id. Empty text widens it to 0 through
            ' 9999999999. A given id makes both ends equal, so "42" gives 42 to 42. The same rule
            ' applies to vehicles below.
            If NumConductor1 = "" Then
                NumConductor1 = "0"
                NumConductor2 = "9999999999"
            Else
                NumConductor2 = NumConductor1
            End If

            If NumVehiculo1 = "" Then
                NumVehiculo1 = "0"
                NumVehiculo2 = "9999999999"
            Else
                NumVehiculo2 = NumVehiculo1
            End If

            ' Maps TipoReporte to a report file. A type not listed here, or a sub-flag outside the
            ' listed values, leaves Reporte as an empty string. Types 9 and 10 share one report
            ' file and differ only in the NumVehiculo parameter sent later.
            Select Case TipoReporte
                Case 0
                    ' Each figure comes from a separate SaldosVentas call that opens its own
                    ' connection. Movimientos nets them: abonos 1000, cargos 300 and ventas 200
                    ' give 1000 − 300 − 200 = 500.
                    Saldo = SaldosVentas("SaldoF", "")
                    Saldoa = SaldosVentas("SaldoI", "")
                    Abonos = SaldosVentas("TAbonos", "")
                    Cargos = SaldosVentas("TCargos", "")
                    Ventas = SaldosVentas("TVentas", "")
                    Movimientos = Abonos - Cargos - Ventas
                    ' 1 selects the detailed report and 0 the summary ("_res") version. The same
                    ' convention holds in every Detallado switch below.
                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repmov_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repmov_remoto_res.rpt"
                    End Select
                Case 1
                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repmov_con_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repmov_con_remoto_res.rpt"
                    End Select
                Case 2
                    Select Case EnGrafico
                        Case 1
                            Reporte = "reportesremoto/rep_grafico_ventas.rpt"
                        Case 0
                            Reporte = "reportesremoto/repmov_veh_remoto.rpt"
                    End Select
                Case 9
                    Reporte = "reportesremoto/rendimientovehiculos_remoto.rpt"
                    'Por departamento
                Case 3
                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repmov_depto_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repmov_depto_remoto_res.rpt"
                    End Select
                Case 4
                    'CARGOS
                    Abonos = SaldosVentas("TAbonos", "")
                    Cargos = SaldosVentas("TCargos", "")
                    Movimientos = Abonos - Cargos

                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repcargo_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repcargo_remoto_res.rpt"
                    End Select
                Case 5
                    'CONSUMO POR COND.

                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repventas_con_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repventas_con_remoto_res.rpt"
                    End Select
                Case 6
                    'CONSUMO POR VEH.

                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/repventas_veh_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/repventas_veh_remoto_res.rpt"
                    End Select
                Case 10
                    Reporte = "reportesremoto/rendimientovehiculos_remoto.rpt"
                Case 7
                    'FACTURAS POR COND.
                    Select Case Agrupado
                        Case 1
                            Reporte = "reportesremoto/repventas_fact_cond_remoto.rpt"
                        Case 2
                            Reporte = "reportesremoto/repventas_fact_vehi_remoto.rpt"
                        Case 3
                            Reporte = "reportesremoto/repventas_fact_depto_remoto.rpt"
                    End Select
                Case 8
                    'FACTURAS POR Descrpcion
                    Select Case Detallado
                        Case 1
                            Reporte = "reportesremoto/rep_facturas_remoto.rpt"
                        Case 0
                            Reporte = "reportesremoto/rep_facturas_remoto_res.rpt"
                    End Select
                Case 13
                    ' Bitacora
                    If Consumos = "1" Then
                        TipoMov = "0,1,3"
                        TipoMovAbonos = "0"
                        TipoMovCargos = "1"
                    Else
                        TipoMov = "0,1,3,7,8,11,12"
                        TipoMovAbonos = "0,7,11"
                        TipoMovCargos = "1,8,12"
                    End If
                    ' From here on Facturacion holds a column name rather than the flag. It is
                    ' spliced into every query, header and ordering below, so "1" makes the whole
                    ' log use FechaFact, and anything else uses Fecha.
                    If Facturacion = "1" Then
                        Facturacion = "FechaFact"
                    Else
                        Facturacion = "Fecha"
                    End If

                    Dim Conn As SqlClient.SqlConnection = Nothing
                    Dim Sql As New SqlClient.SqlCommand
                    Dim Dr As SqlClient.SqlDataReader = Nothing
                    Dim Str As String
                    Dim StrCn As String

                    ' The connection string is read from application state.
                    StrCn = Application("Conexion")

                    Try
                        Conn = New SqlClient.SqlConnection(StrCn)
                        Conn.Open()
                        Sql.Connection = Conn

                    Catch
                        ' Response.Redirect with only a URL ends the response, so nothing after a
                        ' failed open runs. The error page receives the database and server names
                        ' and the error text without line breaks.
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
                    End Try

                    ' One command object is reused for every query in this branch. These two
                    ' parameters are added once and stay attached for each new CommandText. A
                    ' missing date becomes an empty string rather than Nothing.
                    Sql.Parameters.AddWithValue("@FechaInicial", If(FechaInicial, ""))
                    Sql.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))

                    ' Calculamos el saldo anterior del cliente *
                    Str = "Set DateFormat dmy Select Top 1 isnull(SaldoAnt,0) as SaldoAnt From TMovs Where TipoMov in (" & TipoMov & ") and NumEmpresa=" & NumEmpresa.ToString & " and " & Facturacion & " >= @FechaInicial and " & Facturacion & " <= @FechaFinal Order By " & Facturacion
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    If Dr.Read Then
                        Saldoa = CDbl(Dr("SaldoAnt"))
                    Else
                        Saldoa = 0
                    End If
                    Dr.Close()
                    '*************************************

                    'Calculamos saldo final****
                    Str = "Set DateFormat dmy Select Top 1 isnull(Saldo,0) as Saldo From TMovs Where TipoMov in (" & TipoMov & ") and NumEmpresa=" & NumEmpresa.ToString & " and " & Facturacion & " >= @FechaInicial and " & Facturacion & " <= @FechaFinal Order By " & Facturacion & " desc"
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    If Dr.Read Then
                        Saldo = CDbl(Dr("Saldo"))
                    Else
                        Saldo = 0
                    End If
                    Dr.Close()
                    '*****************************

                    'Abonos 
                    Str = "Set DateFormat dmy Select isnull(Sum(Monto), 0) as Abonos From TMovs, TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov in (" & TipoMovAbonos & ") and NumEmpresa=" & NumEmpresa.ToString & " and " & Facturacion & " >= @FechaInicial and " & Facturacion & " <= @FechaFinal"
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    If Dr.Read Then
                        Abonos = CDbl(Dr("Abonos"))
                    Else
                        Abonos = 0
                    End If
                    Dr.Close()

                    'Cargos
                    Str = "Set DateFormat dmy Select isnull(Sum(Monto), 0) as Cargos From TMovs, TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov in (" & TipoMovCargos & ") and NumEmpresa=" & NumEmpresa.ToString & " and " & Facturacion & " >= @FechaInicial and " & Facturacion & " <= @FechaFinal"
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    If Dr.Read Then
                        Cargos = CDbl(Dr("Cargos"))
                    Else
                        Cargos = 0
                    End If
                    Dr.Close()

                    'Ventas 
                    Str = "Set DateFormat dmy Select isnull(Sum(Monto), 0) as Ventas From TMovs, TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov in (3) and NumEmpresa=" & NumEmpresa.ToString & " and " & Facturacion & " >= @FechaInicial and " & Facturacion & " <= @FechaFinal"
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    If Dr.Read Then
                        Ventas = CDbl(Dr("Ventas"))
                    Else
                        Ventas = 0
                    End If
                    Dr.Close()

                    ' Same net as type 0: for example 1000 − 300 − 200 = 500.
                    Movimientos = Abonos - Cargos - Ventas

                    Dim Archivo As String
                    ' The "N" GUID format is 32 hex digits without hyphens. Each request therefore
                    ' writes to its own file under the temporales folder, and concurrent requests
                    ' don't collide.
                    Archivo = "/privivan/temporales/MovimientosRemoto" & Guid.NewGuid().ToString("N") & ".txt"
                    ' Late-bound COM object: writeLine and close are resolved at run time, so
                    ' misspelled member names only fail when that line executes.
                    Dim FSO As Object = CreateObject("Scripting.FileSystemObject")
                    Dim Movs As Object = FSO.CreateTextFile(Server.MapPath(Archivo)) 'Abrir el archivo como salida

                    ' The header line is the company number, siglas and razon social, separated by
                    ' commas.
                    Str = "select numempresa,siglas,razonsocial from tempresas Where numempresa = " & NumEmpresa.ToString
                    Sql.CommandText = Str
                    Dr = Sql.ExecuteReader
                    Dr.Read()
                    Movs.writeLine(Dr("numempresa").ToString + " ," + Dr("siglas") + "  ," + Dr("razonsocial"))
                    Movs.writeLine("-------------------------------------------------------------------------------------------------------------------------")
                    Movs.writeLine()
                    Dr.Close()

                    ' Detail rows are written only for the detailed option. The first header
                    ' column is named after the chosen date column, FechaFact or Fecha.
                    If Detallado = 1 Then
                        Movs.writeLine(Facturacion & "              ,Folio  ,Vehiculo  ,Conductor      ,Descripcion    ,Producto  ,Volumen   ,Monto     ,Kilometraje,Depto         ,NumFactura")

                        ' SQL builds each row as one comma-joined string. The date uses style 20
                        ' (yyyy-mm-dd hh:mi:ss, 19 chars). Text fields are cut to 15 or 10 chars.
                        ' str() right-justifies numbers, so monto 1234.5 with width 10 and 2
                        ' decimals becomes "   1234.50". The inner joins drop any movement without
                        ' a matching conductor, vehicle, product or department row.
                        Str = "Set DateFormat dmy select convert(char(19)," & Facturacion & ",20)+','+str(nummov,7)+','+substring(tvehiculos.placas,1,15)+','+substring(tconductores.sobrenombre,1,15)+','+substring(tmovs.descripcion,1,15)+','+substring(tproductos.descripcion,1,10)+','+str(volumen,10,2)+','+str(monto,10,2)+','+str(isnull(kilometraje,0),10,0)+','+substring(Tdeptos.descripcion,1,15)+','+str(TMovs.numfactura,7) as movim from tmovs,tconductores,tvehiculos,tproductos,tdeptos where tmovs.numempresa=" & NumEmpresa.ToString & "  and tmovs.numconductor = tconductores.numconductor and tmovs.numvehiculo = tvehiculos.numvehiculo and tmovs.producto = tproductos.producto and tmovs.numdepto = tdeptos.numdepto and " & Facturacion & ">=@FechaInicial and " & Facturacion & "<=@FechaFinal and tipomov in (" & TipoMov & ") Order By " & Facturacion

                        Sql.CommandText = Str
                        Dr = Sql.ExecuteReader()
                        Do While Dr.Read()
                            Movs.writeLine(Dr("movim"))
                        Loop

                    End If

                    Movs.writeLine()
                    Movs.writeLine("---------------------------------------------  Resumen del Reporte   ----------------------------------------------------")
                    Movs.writeline()

                    ' Each currency figure is padded to 20 characters by AjustarDerecha, so the
                    ' three summary lines form aligned columns.
                    Movs.writeLine("   Saldo Inicial " & AjustarDerecha(FormatCurrency(Saldoa), 20) & _
                                    "  Total Abonos " & AjustarDerecha(FormatCurrency(Abonos), 20) & _
                                    "    Total de Movimientos " & AjustarDerecha(FormatCurrency(Movimientos), 20))

                    ' Total de Consumos adds charges and sales: cargos 300 plus ventas 200 gives
                    ' 500.
                    Movs.writeLine("   Saldo Final   " & AjustarDerecha(FormatCurrency(Saldo), 20) & _
                                    "  Total Cargos " & AjustarDerecha(FormatCurrency(Cargos), 20) & _
                                    "    Total de Consumos    " & AjustarDerecha(FormatCurrency(Cargos + Ventas), 20))

                    Movs.writeLine("                                       Total Ventas " & AjustarDerecha(FormatCurrency(Ventas), 20))

                    ' The file is closed before its path is handed to the browser, so everything
                    ' written above is in the file when it is fetched.
                    Movs.close()

                    Movs = Nothing
                    FSO = Nothing
                    Dr = Nothing
                    Conn.Close()
                    Conn = Nothing

                    ' A client-side script redirects the browser to the handler with the physical
                    ' path, backslashes turned into forward slashes. Response.End then stops the
                    ' page, so type 13 never reaches the parameter building or the viewer binding.
                    Response.Write("<script>location='/privivan/radecexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(Archivo), "\", "/") & "';</script>")
                    Response.End()
                Case 14
                    ' Runs the stored procedure with both dates and BitacoraCombinada as
                    ' parameters and the company number written into the text. The call returns 0,
                    ' which is discarded.
                    SaldosVentas("Procedimiento", "Set Dateformat dmy Exec dbo.BitacoraCombinada @FechaInicial, @FechaFinal, " & NumEmpresa.ToString & ", @BitacoraCombinada")
                    Reporte = "reportesremoto/Bitacora_remoto.rpt"
            End Select

            ' Built on the instances created with the fields, before any AgregarParametro call, so
            ' NumEs is the first entry in the collection.
            Parametro.ParameterFieldName = "NumEs"
            myDiscreteValue.Value = NumEs
            Parametro.CurrentValues.Add(myDiscreteValue)
            Parametros.Add(Parametro)

            ' NumEmpresa is sent for every report type that reaches this point.
            AgregarParametro(NumEmpresa, "NumEmpresa")

            ' This switch mirrors the first one, and each name must match a parameter field in the
            ' chosen report. CDate parses the date text with the server's culture, unlike the dmy
            ' setting used in SQL. Text that doesn't parse stops the page here.
            Select Case TipoReporte
                Case 0
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    ' The totals are sent as formatted currency strings, not as numbers.
                    AgregarParametro(FormatCurrency(Saldoa), "SaldoInicial")
                    AgregarParametro(FormatCurrency(Saldo), "SaldoFinal")
                    AgregarParametro(FormatCurrency(Abonos), "TotalAbonos")
                    AgregarParametro(FormatCurrency(Cargos), "TotalCargos")
                    AgregarParametro(FormatCurrency(Ventas), "Ventas")
                    AgregarParametro(FormatCurrency(Movimientos), "Movimientos")
                Case 1

                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(SoloConductores, "SoloConductores")
                Case 2

                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(Detallado, "Detallado")
                    ' The chart report receives only the dates, Detallado, company and NumEs.
                    If EnGrafico <> 1 Then
                        AgregarParametro(SoloVehiculos, "SoloVehiculos")
                        AgregarParametro(Letrero, "Letrero")
                    End If
                Case 9
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    ' Type 9 fixes the vehicle at 0, while type 10 sends the requested vehicle to
                    ' the same report file.
                    AgregarParametro(0, "NumVehiculo")
                    AgregarParametro(Letrero, "Letrero")
                Case 3
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")

                Case 4
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(FormatCurrency(Abonos), "TotalAbonos")
                    AgregarParametro(FormatCurrency(Cargos), "TotalCargos")
                    AgregarParametro(FormatCurrency(Movimientos), "Movimientos")

                Case 5

                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(NumConductor, "NumConductor")

                Case 6
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(NumVehiculo, "NumVehiculo")
                    AgregarParametro(Letrero, "Letrero")
                Case 10
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(NumVehiculo, "NumVehiculo")
                    AgregarParametro(Letrero, "Letrero")
                Case 7
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(Detallado, "Detallado")
                Case 8
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                Case 14
                    AgregarParametro(CDate(FechaInicial), "FechaInicial")
                    AgregarParametro(CDate(FechaFinal), "FechaFinal")
                    AgregarParametro(NumConductor, "NumConductor")
                    AgregarParametro(NumVehiculo, "NumVehiculo")
            End Select


            ' The path is relative and is empty when no report type matched above.
            CrystalReportSource1.Report.FileName = Reporte
            CrystalReportViewer1.DataBind()

            ' The parameter list is assigned after DataBind, and holds one field per
            ' AgregarParametro call made without Multiple.
            CrystalReportViewer1.ParameterFieldInfo = Parametros

        End If

    End Sub
    ''' <summary>
    ''' With Multiple False, creates a field named NombreParametro, gives it one value and adds it
    ''' to Parametros. With Multiple True, it only appends the value to the current Parametro, which
    ''' is already in the collection. For example, ("A","X") followed by ("B","X",True) yields one
    ''' field X with the values A and B.
    ''' </summary>
    Public Sub AgregarParametro(ByVal Valor As Object, ByVal NombreParametro As String, Optional ByVal Multiple As Boolean = False)
        If Not Multiple Then
            Parametro = New ParameterField
            Parametro.ParameterFieldName = NombreParametro
        End If

        myDiscreteValue = New ParameterDiscreteValue
        myDiscreteValue.Value = Valor
        Parametro.CurrentValues.Add(myDiscreteValue)

        If Not Multiple Then
            Parametros.Add(Parametro)
        End If
    End Sub
    ''' <summary>
    ''' Opens its own connection for each call and runs one query chosen by Codigo. Every query
    ''' filters by NumEmpresa and by Fecha between the shared dates; Fecha is used even where
    ''' Page_Load chose FechaFact. An unmatched Codigo runs nothing and returns 0. EXE is used only
    ''' by "Procedimiento".
    ''' </summary>
    Public Function SaldosVentas(ByVal Codigo As String, ByVal EXE As String) As Double
        Dim Valor1, Cargos, Abonos, Ventas, Saldo As Double
        ' This default is the result for "Procedimiento" and for any unmatched code.
        SaldosVentas = 0
        'Conectar a la Base de Datos
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Sql As New SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Str As String
        Str = ""
        Dim StrCn As String

        StrCn = Application("Conexion")

        Try
            Conn = New SqlClient.SqlConnection(StrCn)
            Conn.Open()
            Sql.Connection = Conn

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Sql.Parameters.AddWithValue("@FechaInicial", If(FechaInicial, ""))
        Sql.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))

        Select Case Codigo
            Case "SaldoI"
                ' The earliest movement's SaldoAnt gives the opening balance, over the fixed full
                ' list of movement types.
                Str = "Set DateFormat dmy Select Top 1 isnull(SaldoAnt,0) as SaldoAnt From TMovs Where TipoMov in (0,1,3,7,8,11,12) and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal Order By Fecha"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Valor1 = CDbl(Dr("SaldoAnt"))
                Else
                    Valor1 = 0
                End If
                SaldosVentas = Valor1
            Case "SaldoF"
                ' The NumMov descending tiebreak makes the last movement of the final day supply
                ' the closing balance when several share a date.
                Str = "Set DateFormat dmy Select Top 1 isnull(Saldo,0) as Saldo From TMovs Where TipoMov in (0,1,3,7,8,11,12) and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal Order By Fecha Desc, NumMov Desc"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Saldo = CDbl(Dr("Saldo"))
                Else
                    Saldo = 0
                End If
                SaldosVentas = Saldo
            Case "TAbonos"
                ' isnull makes an empty range sum to 0 instead of NULL, so CDbl always receives a
                ' number.
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0) as Abonos From TMovs, TTipoMov Where TMovs.Tipomov = TTipoMov.TipoMov and TMovs.TipoMov in (0,7,11) and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Abonos = CDbl(Dr("Abonos"))
                Else
                    Abonos = 0
                End If
                SaldosVentas = Abonos
            Case "TCargos"
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0) as Cargos From TMovs, TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov in (1,8,12) and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Cargos = CDbl(Dr("Cargos"))
                Else
                    Cargos = 0
                End If
                SaldosVentas = Cargos
            Case "TVentas"
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0) as Ventas From TMovs,TTipoMov Where TMovs.Tipomov = TTipoMov.TipoMov and TMovs.TipoMov in (3) and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Ventas = CDbl(Dr("Ventas"))
                Else
                    Ventas = 0
                End If
                SaldosVentas = Ventas
            Case "Abonos"
                ' Counts only movement type 0, which is narrower than "TAbonos" with types 0, 7
                ' and 11. "Cargos" below likewise counts only type 1.
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0) as Abonos From TMovs,TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov = 0 and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Valor1 = CDbl(Dr("Abonos"))
                Else
                    Valor1 = 0
                End If
                SaldosVentas = Valor1
            Case "Cargos"
                Str = "Set DateFormat dmy Select isnull(Sum(Monto),0) as Cargos From TMovs,TTipoMov Where TMovs.TipoMov = TTipoMov.TipoMov and TMovs.TipoMov = 1 and NumEmpresa=" & NumEmpresa.ToString & " and Fecha >= @FechaInicial and Fecha <= @FechaFinal"
                Sql.CommandText = Str
                Dr = Sql.ExecuteReader
                If Dr.Read Then
                    Valor1 = CDbl(Dr("Cargos"))
                Else
                    Valor1 = 0
                End If
                SaldosVentas = Valor1
            Case "Procedimiento"
                ' This parameter is added only in this branch, alongside the two date parameters
                ' already on the command.
                Sql.Parameters.AddWithValue("@BitacoraCombinada", If(BitacoraCombinada, ""))
                Sql.CommandText = EXE
                Sql.ExecuteNonQuery()

        End Select

        ' The connection is closed on every path that gets this far, after whichever branch ran.
        Conn.Close()
        Conn = Nothing

    End Function

    ''' <summary>
    ''' Left-pads with spaces to TamanoEspacio characters. A string already that long or longer is
    ''' returned unchanged, not truncated. For example, a 9-character amount with width 20 gets 11
    ''' leading spaces.
    ''' </summary>
    Public Function AjustarDerecha(ByVal Cadena As String, ByVal TamanoEspacio As Integer) As String
        Dim EspacioBlanco As String, TamañoCadena As Integer
        EspacioBlanco = ""
        TamañoCadena = Len(Cadena)
        If TamañoCadena < TamanoEspacio Then
            EspacioBlanco = Space(TamanoEspacio - TamañoCadena) & Cadena
        Else
            EspacioBlanco = Cadena
        End If
        AjustarDerecha = EspacioBlanco

    End Function

End Class
