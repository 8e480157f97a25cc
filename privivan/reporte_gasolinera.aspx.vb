' Builds a fuel-station report page: on the first request it reads filters from the query string,
' picks a Crystal Reports file by TipoReporte and binds its parameters to the viewer. Some report
' types first run SQL through Resumen, which opens its own connection per call and either returns
' a summed amount from TMovs or executes a given batch that fills work tables. Type 0 can also
' write a text export, and type 20 can update cut-of-shift tables before showing its report.
' Parameters go into the page-level Parametros collection through AgregarParametro, which shares
' the Parametro and myDiscreteValue fields with Page_Load, so multi-value parameters must be
' created, filled and added in that order. TextoSQL and ListaSQL shape request values before they
' are placed in SQL text.
Imports System.Data.SqlClient

Partial Public Class reporte_gasolinera
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Collection handed to the viewer at the end of Page_Load; every single-value AgregarParametro
    ''' call and every multi-value block adds one field to it.
    ''' </summary>
    Public Parametros As New CrystalDecisions.Shared.ParameterFields
    ''' <summary>
    ''' Field currently being filled. Page_Load uses this first instance for NumEs; after that
    ''' AgregarParametro replaces it for single values, and Page_Load replaces it before each
    ''' multi-value loop, so calls with Multiple = True add to whichever instance is current at that
    ''' moment.
    ''' </summary>
    Public Parametro As New CrystalDecisions.Shared.ParameterField
    ''' <summary>
    ''' Value holder; AgregarParametro assigns a new instance on each call so every value added to
    ''' CurrentValues is a separate object.
    ''' </summary>
    Public myDiscreteValue As New CrystalDecisions.Shared.ParameterDiscreteValue

    'Valores utilizados en los diferentes reportes
    Public FechaInicial As String
    ''' <summary>
    ''' FechaInicial and FechaFinal hold request dates with quotes doubled by TextoSQL; Resumen
    ''' reads them as fields, so they must be set before any Resumen call, and every query that uses
    ''' them starts with Set DateFormat dmy so SQL Server reads them as day-month-year.
    ''' </summary>
    Public FechaFinal As String
    ''' <summary>
    ''' Read by Resumen for the TAbonosUsua and TCargosUsua codes and bound to the type 3 report.
    ''' </summary>
    Public NumUsuario As Integer
    ''' <summary>
    ''' Comma-separated list of company types; it is passed through ListaSQL for "in (...)" filters,
    ''' split into a multi-value parameter for types 0, 7 and 26, and used as a single integer by
    ''' types 12 and 23.
    ''' </summary>
    Public TipoEmpresa As String

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs before Page_Load and only calls the empty designer method.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the request, runs the first Select Case to choose ReporteP and do any preparatory SQL,
    ''' then runs a second Select Case on the same TipoReporte to bind parameters, and finally hands
    ''' both to the viewer.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All work happens on the first request only; on a postback this handler sets neither the
        ' report file nor its parameters.
        If Not Page.IsPostBack Then
            ' Expires = 0 makes the response expire at once, so the browser asks for a new report
            ' instead of reusing a cached one.
            Response.Expires = 0
            Dim ReporteP As String = ""
            ' Quotes are doubled here because these values are later placed inside quoted SQL
            ' literals; an absent value stays Nothing.
            FechaInicial = TextoSQL(Request("FechaInicial"))
            FechaFinal = TextoSQL(Request("FechaFinal"))
            TipoEmpresa = Trim(Request("TipoEmpresa"))
            ' A blank type list becomes "1,2"; ListaSQL leaves it as "1,2" in SQL and the
            ' multi-value loops below add the values 1 and 2.
            If TipoEmpresa = "" Then TipoEmpresa = "1,2"


            'Parametros Agregados
            Dim Archivo As Integer

            ' These totals are filled from Resumen only for types 1, 2, 3 and 13 and are passed to
            ' the reports as currency strings; otherwise they stay 0.
            Dim ImporteCargos As Double
            Dim ImporteAbonos As Double
            Dim ImporteCortes As Double
            Dim Movimientos As Double
            Dim ImporteVentas As Double
            Dim TCandC As Double
            Dim VentasEmpresas As Double

            ' Comma-separated list that type 13 splits into a multi-value CargosYAbonos parameter.
            Dim CargosYAbonos As String
            Dim NumImpresiones As Integer
            Dim SepararCargosdeConsumos As Integer
            Dim TipoReporteMensual As Integer

            Dim TipoCargoAbono As Integer

            'Vamos por los Parametros
            TipoCargoAbono = CInt(Request("TipoCargoAbono"))
            ' Request returns Nothing for a missing key and CInt turns that into 0, so switches
            ' that are absent read as 0; a value that is not numeric makes CInt throw.
            Dim Agrupado As Integer = CInt(Request("Agrupado"))

            Archivo = CInt(Request("Archivo"))
            Dim Detallado As Integer = CInt(Request("Detallado"))
            Dim Ventas As Integer = CInt(Request("Ventas"))
            Dim SoloVentas As Integer = CInt(Request("SoloVentas"))
            Dim IntervalosGraficos As Integer = CInt(Request("IntervalosGraficos"))
            Dim AgrupadoGraficos As Integer = CInt(Request("AgrupadoGraficos"))
            Dim GraficaGraficos As Integer = CInt(Request("GraficaGraficos"))
            NumUsuario = CInt(Request("NumUsuario"))
            Dim NumDespachador As Integer = CInt(Request("NumDespachador"))
            Dim PosCarga As Integer = CInt(Request("PosCarga"))
            ' Comma-separated list of load positions, used in a SQL "in (...)" by type 17 and
            ' split into the multi-value Pos_Carga parameter by types 10, 11 and 17.
            Dim PosCargaAut As String = Request("PosCargaAut")
            Dim NumResumen As Integer = CInt(Request("Resumen"))
            Dim NumFormato As Integer = CInt(Request("NumFormato"))
            ' Cut-off date used by types 5, 12 and 29; type 29 replaces it with the date of a
            ' stored cut before binding.
            Dim FechaHasta As String = TextoSQL(Request("FechaHasta"))
            Dim Siglas As String = Request("Siglas")
            Dim EmpresaInicial As String = Request("EmpresaInicial")
            Dim EmpresaFinal As String = Request("EmpresaFinal")
            Dim TipoReporte As Integer = CInt(Request("TipoReporte"))
            Dim NumEs As Integer = CInt(Request("NumEs"))
            Dim Opcion3 As Integer = CInt(Request("Opcion3"))
            CargosYAbonos = Request("CargosYAbonos")
            NumImpresiones = CInt(Request("NumImpresiones"))
            SepararCargosdeConsumos = CInt(Request("SepararCargosdeConsumos"))
            TipoReporteMensual = CInt(Request("TipoReporteMensual"))
            Dim OrdenCartera As Integer = CInt(Request("OrdenCartera"))
            Dim Simplificado As Integer = CInt(Request("Simplificado"))

            Dim cortesPC As Integer
            ' If the session value is missing or cannot be converted, the exception is swallowed
            ' and cortesPC stays 0, which sends type 20 to its Case Else.
            Try : cortesPC = CInt(Session("cortesPC")) : Catch : End Try

            'Bitacoras
            Dim NumEmpresa1 As String = Request("NumEmpresa")
            Dim NumEmpresa2 As String
            Dim NumConductor1 As String = Request("NumConductor")
            Dim NumConductor2 As String
            Dim NumVehiculo1 As String = Request("NumVehiculo")
            Dim NumVehiculo2 As String
            Dim Usuarios As String = Request("Usuarios")
            ' The description is wrapped in asterisks before it goes to the bitacora report, so
            ' "pago" becomes "*pago*" and an empty value becomes "**".
            Dim DescripcionBitacora As String = "*" & Request("DescripcionBitacora") & "*"

            ' In a single-line If, both statements after Then belong to the Then branch and the
            ' Else covers only the assignment after it; a blank filter becomes the range 0 to
            ' 9999999999, and a given value such as "15" becomes the range 15 to 15.
            If NumEmpresa1 = "" Then NumEmpresa1 = "0" : NumEmpresa2 = "9999999999" Else NumEmpresa2 = NumEmpresa1
            If NumConductor1 = "" Then NumConductor1 = "0" : NumConductor2 = "9999999999" Else NumConductor2 = NumConductor1
            If NumVehiculo1 = "" Then NumVehiculo1 = "0" : NumVehiculo2 = "9999999999" Else NumVehiculo2 = NumVehiculo1
            ' Blank company bounds widen the siglas range to "0" through "zzzzz", compared as
            ' strings in the queries and reports.
            If EmpresaInicial = "" Then EmpresaInicial = "0"
            If EmpresaFinal = "" Then EmpresaFinal = "zzzzz"

            Dim SiglasEmpInicial As String
            Dim SiglasEmpFinal As String
            ' Same single-line If pattern: a blank Siglas gives the wide range, a given one gives
            ' a range of that one value; only type 23 binds these.
            If Siglas = "" Then SiglasEmpInicial = "0" : SiglasEmpFinal = "zzzzz" Else SiglasEmpInicial = Siglas : SiglasEmpFinal = Siglas

            ' First pass: chooses the report file and runs any SQL the report needs beforehand. A
            ' TipoReporte with no case here leaves ReporteP empty.
            Select Case TipoReporte

                Case 0
                    ' The export runs in addition to the report: after writing the file, execution
                    ' continues and a report file is still chosen below.
                    If Archivo = 1 Then
                        ' Every export writes to a file of its own.
                        Dim NumArchivo As String = "/privivan/temporales/MovimientosGasolinera" & Guid.NewGuid().ToString("N") & ".txt"
                        Dim Conn As SqlConnection = Nothing
                        Dim Cmd As New SqlCommand
                        Dim DR As SqlDataReader = Nothing

                        ' Connection string taken from application state, as in every other
                        ' database block of this page.
                        Dim StrConn As String = Application("Conexion")

                        ' If opening fails, the user is redirected to the error page with
                        ' database, server and error text in the query string; Response.Redirect
                        ' ends the response by default, so the code below does not run.
                        Try  'Abrimos la Conexi@n
                            Conn = New SqlConnection(StrConn)
                            Conn.Open()
                            Cmd.Connection = Conn
                        Catch
                            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
                        End Try
                        Dim FileSystemObj As Object
                        Dim dtStream
                        ' The text file is written through the late-bound
                        ' Scripting.FileSystemObject COM object, at the physical path mapped from
                        ' the virtual path under /privivan/temporales.
                        FileSystemObj = CreateObject("Scripting.FileSystemObject")
                        dtStream = FileSystemObj.CreateTextFile(Server.MapPath(NumArchivo))

                        'Encabezado del archivo
                        Dim SQL As String = "Select NumEs, Siglas, RazonSocial From TEstaciones Where NumEs = " & NumEs
                        ' Header line comes from the station chosen by NumEs, written as NumEs,
                        ' Siglas and RazonSocial separated by commas.
                        Cmd.CommandText = SQL
                        DR = Cmd.ExecuteReader
                        DR.Read()
                        dtStream.writeLine(DR("NumEs").ToString & " ," & DR("Siglas") & "  ," & DR("RazonSocial"))
                        dtStream.writeLine("-------------------------------------------------------------------------------------------------------------------------")
                        dtStream.writeLine()
                        ' The reader is closed before the command runs again, because a
                        ' SqlConnection allows only one open reader by default.
                        DR.Close()
                        ' Column titles line up with the fixed widths built by the query below.
                        dtStream.writeLine("Fecha              ,Folio  ,Vehiculo  ,Conductor      ,Descripcion    ,Producto  ,Volumen   ,Monto     ,Kilometraje,Depto         ,NumFactura,RFC Empresa")
                        ' Each row is joined on the server into one column, Movim: convert style
                        ' 20 gives yyyy-mm-dd hh:mi:ss in 19 characters, str(x,10,2) right-aligns
                        ' to 10 characters with 2 decimals (35.5 becomes "     35.50"), and
                        ' substring caps text widths; only kilometraje is wrapped in isnull, where
                        ' NULL becomes 0.
                        SQL = "Set DateFormat dmy " & _
                        "Select convert(char(19),fecha,20)+','+str(nummov,7)+','+substring(tvehiculos.placas,1,15) +','+substring(tconductores.sobrenombre,1,15)+','+substring(tmovs.descripcion,1,15) +','+substring(tproductos.descripcion,1,10)+','+str(volumen,10,2) +','+str(monto,10,2)+','+str(isnull(kilometraje,0),10,0)+','+substring(Tdeptos.descripcion,1,15) +','+str(TMovs.numfactura,7) +','+substring(TEmpresas.rfc,1,18) as Movim "
                        SQL += "From TMovs, TConductores, TVehiculos, TProductos, TDeptos, TEmpresas "
                        SQL += "Where TMovs.NumConductor = TConductores.NumConductor and TMovs.NumVehiculo = TVehiculos.NumVehiculo "
                        SQL += "and TMovs.Producto = TProductos.Producto and TMovs.NumDepto = TDeptos.NumDepto "
                        ' The type list goes through ListaSQL and the siglas bounds through
                        ' TextoSQL before being placed in the text; rows come out in date order.
                        SQL += "and TMovs.NumEmpresa = TEmpresas.NumEmpresa and TEmpresas.TipoEmpresa in (" & ListaSQL(TipoEmpresa) & _
                         ") and Fecha >='" & FechaInicial & "' and Fecha <='" & FechaFinal & "' " & _
                         "and TEmpresas.Siglas Between '" & TextoSQL(EmpresaInicial) & "' and '" & TextoSQL(EmpresaFinal) & "' Order By Fecha"

                        Cmd.CommandText = SQL
                        DR = Cmd.ExecuteReader

                        ' One text line is written per returned row.
                        While DR.Read()
                            dtStream.writeLine(DR("Movim"))
                        End While
                        ' Stream and connection are closed once every row has been written.
                        dtStream.close()
                        dtStream = Nothing
                        FileSystemObj = Nothing
                        DR = Nothing
                        Conn.Close()
                        Conn = Nothing
                        ' Writes a script that sends the browser to the wfm.dll Archivo endpoint
                        ' with the physical file path, backslashes turned into forward slashes, so
                        ' C:\a\b.txt becomes C:/a/b.txt; the page goes on to bind the report.
                        Response.Write("<script>location='/privivan/radecexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(NumArchivo), "\", "/") & "';</script>")
                    End If

                    ' Detallado = 1 picks one of two movement reports by Opcion3; any other value
                    ' picks the company sales summary.
                    If Detallado = 1 Then
                        If Opcion3 = 1 Then
                            ReporteP = "reportesgasolinera/Reporte_Movimientos_Diario_Detalle.rpt"
                        Else
                            ReporteP = "reportesgasolinera/Reporte_Movimientos_Diario.rpt"
                        End If
                    Else
                        ReporteP = "reportesgasolinera/Resumen_Ventas_Empresas.rpt"
                    End If

                Case 1
                    ' NumResumen chooses both the preparation and the file; a value other than 1,
                    ' 2 or 3 leaves ReporteP empty.
                    Select Case NumResumen

                        Case 1
                            ' Runs ResumenGasolinera for the station and period. Resumen returns 0
                            ' for "Procedimiento", so the assignment only overwrites SQL with "0".
                            Dim SQL As String = "Set DateFormat dmy " & _
                                "Exec ResumenGasolinera " & NumEs.ToString & ", '" & FechaInicial & "','" & FechaFinal & "'"
                            SQL = Resumen("Procedimiento", SQL)

                            ReporteP = "reportesgasolinera/res_gas.rpt"

                        Case 2
                            ' Each Resumen call opens and closes its own connection. Movimientos
                            ' here is abonos minus cargos plus cortes, so abonos 1000, cargos 300
                            ' and cortes 200 give 900.
                            ImporteVentas = Resumen("VentasContado", "")
                            VentasEmpresas = Resumen("VentasEmpresas", "")
                            ImporteAbonos = Resumen("TAbonos", "")
                            ImporteCargos = Resumen("TCargos", "")
                            ImporteCortes = Resumen("TCortes", "")
                            TCandC = Resumen("TVentas", "")
                            Movimientos = ImporteAbonos - ImporteCargos + ImporteCortes
                            ReporteP = "reportesgasolinera/res_gasPC.rpt"

                        Case 3

                            ' The steps below must run in this order: drop the work tables,
                            ' rebuild TPosCargaASP, run ReporteTotalizadoresCoves, then drop and
                            ' rebuild TMovsOperacion. SELECT INTO fails if its target table
                            ' already exists, which is why each drop comes first.
                            ReporteP = "reportesgasolinera/Resumen_Operacion.rpt"

                            Dim SQL As String = "if exists " & _
                                "(select * from dbo.sysobjects where id = object_id(N'[dbo].[TPosCargaASP]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                "drop table [dbo].[TPosCargaASP] " & _
                                "if exists " & _
                                "(select * from dbo.sysobjects where id = object_id(N'[dbo].[TPosCargaAux]') " & _
                                "and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                                "drop table [dbo].[TPosCargaAux]"
                            ' Drops TPosCargaASP and TPosCargaAux only when they exist as user
                            ' tables, so the batch also works on the first run.
                            SQL = Resumen("Procedimiento", SQL)

                            ' A position can carry up to three products; it produces one row per
                            ' product it matches, so a position with two products gives two rows.
                            ' Positions 0 and below are left out.
                            SQL = "Select NumEs, NumPosCarga, TProductos.Producto as Producto, TProductos.Descripcion as DescProd " & _
                                " into dbo.TPosCargaASP From TPosCarga, TProductos Where NumPosCarga > 0 and (Producto1 = TProductos.Producto or " & _
                                "Producto2 = TProductos.Producto or Producto3 = TProductos.Producto) and NumEs = " & NumEs
                            SQL = Resumen("Procedimiento", SQL)

                            ' Runs once TPosCargaASP has been rebuilt for the chosen station.
                            SQL = "Set DateFormat dmy Exec ReporteTotalizadoresCoves '" & _
                                FechaInicial & "', '" & FechaFinal & "'"
                            SQL = Resumen("Procedimiento", SQL)

                            SQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsOperacion]') " & _
                               "and OBJECTPROPERTY(id, N'IsUserTable') = 1) drop table [dbo].[TMovsOperacion]"
                            SQL = Resumen("Procedimiento", SQL)

                            ' Takes movements of types 2 and 3 by billing date. When NumMovFact >
                            ' 0, the position and dispatcher come from the movement it refers to,
                            ' so a row with NumMovFact = 500 takes the NumPosCarga and
                            ' NumDespachador of movement 500.
                            SQL = "Set Dateformat dmy Select Producto, TipoMov, Fecha, FechaFact, Monto, Volumen, " & _
                                " NumPosCarga = Case When NumMovFact > 0 Then (Select NumPosCarga From TMovs as TM Where TM.NumMov = TMovs.NumMovFact) Else NumPosCarga End, " & _
                                "NumDespachador = Case When NumMovFact > 0 Then (Select NumDespachador From TMovs as TM Where TM.NumMov = TMovs.NumMovFact) Else NumDespachador End " & _
                                "into dbo.TMovsOperacion From TMovs Where FechaFact Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                                "NumFactura >= 0 and TipoMov in (2, 3) and (NumPosCarga > 0 or NumMovFact > 0) "
                            SQL = Resumen("Procedimiento", SQL)

                    End Select

                Case 2
                    ' ImporteCortes is not fetched for this type and stays 0.
                    ImporteVentas = Resumen("VentasContado", "")
                    VentasEmpresas = Resumen("VentasEmpresas", "")
                    ImporteAbonos = Resumen("TAbonos", "")
                    ImporteCargos = Resumen("TCargos", "")
                    TCandC = Resumen("TVentas", "")
                    ' This formula differs from type 1: abonos minus cargos minus total sales, so
                    ' abonos 1000, cargos 300 and sales 500 give 200.
                    Movimientos = ImporteAbonos - ImporteCargos - TCandC
                    ' Detallado other than 0 or 1 leaves ReporteP empty.
                    Select Case Detallado
                        Case 1 : ReporteP = "reportesgasolinera/repmov_general.rpt"
                        Case 0 : ReporteP = "reportesgasolinera/repmov_general_res.rpt"
                    End Select

                Case 3
                    ' Per-user totals; both read the NumUsuario field set from the request above.
                    ImporteAbonos = Resumen("TAbonosUsua", "")
                    ImporteCargos = Resumen("TCargosUsua", "")
                    Movimientos = ImporteAbonos - ImporteCargos
                    Select Case Detallado
                        Case 1 : ReporteP = "reportesgasolinera/usuarios/repmov_usu.rpt"
                        Case 0 : ReporteP = "reportesgasolinera/usuarios/repmov_usu_res.rpt"
                    End Select

                Case 24
                    'Reporte Global de Despachadores
                    ReporteP = "reportesgasolinera/despachadores/Reporte_Global_Despachadores.rpt"

                ' Single-file types like this one need no preparation; their filters reach the
                ' report only through the parameters bound below.
                Case 4
                    ReporteP = "reportesgasolinera/despachadores/repventas_des.rpt"

                Case 5
                    ' Runs ReporteCredito with the siglas range and the cut-off date; the siglas
                    ' are escaped again because they are placed inside quotes.
                    Dim SQL As String = "Set DateFormat dmy " & _
                        "Exec ReporteCredito '" & TextoSQL(EmpresaInicial) & "','" & TextoSQL(EmpresaFinal) & "','" & FechaHasta & "'"
                    SQL = Resumen("Procedimiento", SQL)
                    ReporteP = "reportesgasolinera/Relacion_Creditos.rpt"

                Case 31
                    'Numero 31 Creditos y Debitos de la misma empresa
                    Dim SQL As String = "Set DateFormat dmy " & _
                        "Exec ReporteCreditoDiferencial '" & TextoSQL(EmpresaInicial) & "','" & TextoSQL(EmpresaFinal) & "','" & FechaInicial & "','" & FechaFinal & "'"
                    ' Same pattern as type 5, but the procedure receives the full period instead
                    ' of a cut-off date.
                    SQL = Resumen("Procedimiento", SQL)
                    ReporteP = "reportesgasolinera/Relacion_Creditos_Diferencial.rpt"

                Case 6
                    ' SepararCargosdeConsumos is passed unquoted as the last argument and also
                    ' chooses the file: 1 gives Relacion_Debitos, any other value gives the _UNAM
                    ' file.
                    Dim SQL As String = "Set DateFormat dmy " & _
                        "Exec ReporteDebito '" & TextoSQL(EmpresaInicial) & "','" & TextoSQL(EmpresaFinal) & "','" & FechaInicial & "','" & FechaFinal & "', " & SepararCargosdeConsumos.ToString
                    SQL = Resumen("Procedimiento", SQL)
                    If SepararCargosdeConsumos = 1 Then
                        ReporteP = "reportesgasolinera/Relacion_Debitos.rpt"
                    Else
                        ReporteP = "reportesgasolinera/Relacion_Debitos_UNAM.rpt"
                    End If

                Case 7
                    ReporteP = "reportesgasolinera/Pagos_Facturas.rpt"

                Case 26
                    ReporteP = "reportesgasolinera/Pagos_Facturas_IEPS.rpt"

                Case 8
                    ReporteP = "reportesgasolinera/repventas_producto.rpt"

                Case 9
                    ' The file name is built in two steps: Agrupado chooses the base and Detallado
                    ' the suffix, so Agrupado 1 with Detallado 0 gives repventas_pos_desp_res.rpt;
                    ' a value outside 0 or 1 leaves the name incomplete.
                    Select Case Agrupado
                        Case 1 : ReporteP = "reportesgasolinera/repventas_pos_desp"
                        Case 0 : ReporteP = "reportesgasolinera/repventas_pos"
                    End Select
                    Select Case Detallado
                        Case 1 : ReporteP = ReporteP & ".rpt"
                        Case 0 : ReporteP = ReporteP & "_res.rpt"
                    End Select

                Case 10
                    ReporteP = "reportesgasolinera/repgen_pos.rpt"
                Case 25
                    ReporteP = "reportesgasolinera/repventas_Tipo_Venta.rpt"
                Case 11
                    ReporteP = "reportesgasolinera/pos_desp.rpt"

                Case 12 'Saldos de Credito
                    ' The procedure takes TipoEmpresa as a bare number, so a list such as the
                    ' default "1,2" fails TryParse and is replaced by 3.
                    If Not Integer.TryParse(TipoEmpresa, Nothing) Then TipoEmpresa = "3"
                    Dim SQL As String = "Set DateFormat dmy " & _
                        "Exec ReporteSaldos '" & TextoSQL(EmpresaInicial) & "','" & TextoSQL(EmpresaFinal) & "','" & FechaHasta & "'," & TipoEmpresa
                    SQL = Resumen("Procedimiento", SQL)
                    ReporteP = "reportesgasolinera/rep_saldos.rpt"
                Case 13
                    ' ImporteCortes is fetched and bound, but Movimientos here is only abonos
                    ' minus cargos.
                    ImporteAbonos = Resumen("TAbonos", "")
                    ImporteCargos = Resumen("TCargos", "")
                    ImporteCortes = Resumen("TCortes", "")
                    Movimientos = ImporteAbonos - ImporteCargos
                    ' TipoCargoAbono chooses the base name; the detail file is used only when both
                    ' Opcion3 and Detallado are 1, so TipoCargoAbono 1 with both set to 1 gives
                    ' repcar_cor_abo_detalle.rpt once the suffix is added.
                    Select Case TipoCargoAbono
                        Case 1 'Movimientos por Estacion
                            If Opcion3 = 1 And Detallado = 1 Then
                                ReporteP = "reportesgasolinera/repcar_cor_abo_detalle"
                            Else
                                ReporteP = "reportesgasolinera/repcar_cor_abo"

                            End If
                        Case 2 'Movimientos por despachador
                            ReporteP = "reportesgasolinera/repcar_cor_abo_desp"
                    End Select
                    Select Case Detallado
                        Case 1 : ReporteP = ReporteP & ".rpt"
                        Case 0 : ReporteP = ReporteP & "_res.rpt"
                    End Select

                Case 14
                    ReporteP = "reportesgasolinera/bitacora.rpt"
                Case 16
                    ' Chart type and grouping combine into the file name, so GraficaGraficos 2
                    ' with AgrupadoGraficos 1 gives graficos_lineas_ventas.rpt.
                    Select Case GraficaGraficos
                        Case 1 : ReporteP = "reportesgasolinera/graficos/graficos_barras"
                        Case 2 : ReporteP = "reportesgasolinera/graficos/graficos_lineas"
                    End Select
                    Select Case AgrupadoGraficos
                        Case 1 : ReporteP = ReporteP & "_ventas.rpt"
                        Case 2 : ReporteP = ReporteP & "_prod.rpt"
                    End Select
                Case 17
                    ReporteP = "reportesgasolinera/rep_totalizador.rpt"
                    ' Same work-table sequence as summary type 3, but TPosCargaASP is limited to
                    ' the positions in PosCargaAut; ListaSQL turns non-numeric entries into NULL,
                    ' which matches no position.
                    Dim SQL As String = "if exists " & _
                        "(select * from dbo.sysobjects where id = object_id(N'[dbo].[TPosCargaASP]') " & _
                        "and OBJECTPROPERTY(id, N'IsUserTable') = 1) drop table [dbo].[TPosCargaASP]"
                    SQL = Resumen("Procedimiento", SQL)

                    SQL = "Select NumEs, NumPosCarga, TProductos.Producto as Producto, TProductos.Descripcion as DescProd " & _
                     " into dbo.TPosCargaASP From TPosCarga, TProductos Where NumPosCarga in (" & ListaSQL(PosCargaAut) & ") and (Producto1 = TProductos.Producto or " & _
                     "Producto2 = TProductos.Producto or Producto3 = TProductos.Producto) and NumEs = " & NumEs
                    SQL = Resumen("Procedimiento", SQL)

                    SQL = "Set DateFormat dmy Exec ReporteTotalizadoresCoves '" & _
                        FechaInicial & "', '" & FechaFinal & "'"
                    SQL = Resumen("Procedimiento", SQL)
                Case 18
                    ReporteP = "reportesgasolinera/rep_vales.rpt"
                Case 20
                    ' cortesPC comes from the session; only 1 selects the per-position reports.
                    Select Case cortesPC
                        Case 1 'Reporte de cortes de turno por pos de carga  
                            If Simplificado = 1 Then
                                'Atento...!!!    Esta parte solo sucede cuando el reporte es simplificado ''''''''''
                                Dim Conn As SqlConnection = Nothing
                                Dim Cmd As New SqlCommand
                                Dim DR As SqlDataReader = Nothing

                                Dim StrConn As String = Application("Conexion")
                                Try 'Abrimos la Conexi@n
                                    Conn = New SqlConnection(StrConn)
                                    Conn.Open()
                                    Cmd.Connection = Conn
                                Catch
                                    Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
                                End Try

                                ' isnull returns a fixed placeholder date when the period has no
                                ' cuts; the next comparison uses that date to tell an empty period
                                ' from a real one.
                                Dim SQL As String = "Set DateFormat dmy Select isnull(Max(Fecha), '28-01-1979') as Fecha From TCortesTurnoPC " & _
                                    "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "'"
                                Cmd.CommandText = SQL
                                DR = Cmd.ExecuteReader

                                DR.Read()
                                If CDate(DR("Fecha")) <> CDate("28-01-1979") Then
                                    ' The recalculation only runs when the latest cut in the
                                    ' period is more than 4 hours before now.
                                    If DateDiff("h", CDate(DR("Fecha")), Now()) > 4 Then

                                        DR.Close()

                                        ' Counts the dispatcher detail rows of those cuts that
                                        ' still have R = 0, meaning not yet recalculated.
                                        SQL = "Select Cuantos = Count(*) From TCortesTurnoDetallesDesp Where " & _
                                        "	NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "') and R = 0"
                                        Cmd.CommandText = SQL
                                        DR = Cmd.ExecuteReader

                                        DR.Read()
                                        ' The updates run only when at least one pending row
                                        ' exists; the report is chosen either way.
                                        If DR("Cuantos") > 0 Then

                                            DR.Close()

                                            ' For each pending dispatcher detail, VolumenR and
                                            ' MontoR become the sums of matching TMovs rows (same
                                            ' cut, product and dispatcher, Cancelado <= 1), or 0
                                            ' when none match; setting R = 1 keeps later runs from
                                            ' touching these rows again.
                                            SQL = "Update TCortesTurnoDetallesDesp Set " & _
                                                "R = 1, " & _
                                                "VolumenR = Isnull((Select Sum(Volumen) From TMovs Where " & _
                                                "NumCorteTurno = TCortesTurnoDetallesDesp.NumCorteTurno and Cancelado <= 1 and Producto = TCortesTurnoDetallesDesp.Producto " & _
                                                "and NumDespachador = TCortesTurnoDetallesDesp.NumDespachador), 0), " & _
                                                "MontoR = 	Isnull((Select Sum(Monto) From TMovs Where " & _
                                                "NumCorteTurno = TCortesTurnoDetallesDesp.NumCorteTurno and Cancelado <= 1 and Producto = TCortesTurnoDetallesDesp.Producto " & _
                                                "and NumDespachador = TCortesTurnoDetallesDesp.NumDespachador), 0) " & _
                                                "Where 	NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC " & _
                                                "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "') and R = 0 "
                                            Cmd.CommandText = SQL
                                            Cmd.ExecuteNonQuery()

                                            ' Must follow the update above because it reads the
                                            ' MontoR values just written: detail 1 of each cut and
                                            ' dispatcher gets Monto minus (VentaTotal sum minus
                                            ' MontoR sum), so Monto 5000, VentaTotal 3000 and
                                            ' MontoR 2800 give 4800.
                                            SQL = "Update TCortesTurnoDetalles Set " & _
                                                "	R = 1, " & _
                                                "MontoR = Monto - isnull((Select Sum(VentaTotal) - Sum(MontoR) From TCortesTurnoDetallesDesp Where " & _
                                                "NumCorteTurno = TCortesTurnoDetalles.NumCorteTurno and NumDespachador = TCortesTurnoDetalles.NumDespachador), 0) " & _
                                                "Where 	NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC " & _
                                                "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "') and R = 0 and NumDetalleCorteTurno = 1 "
                                            Cmd.CommandText = SQL
                                            Cmd.ExecuteNonQuery()

                                            ' All other pending detail rows simply copy Monto into
                                            ' MontoR and are marked R = 1.
                                            SQL = "Update TCortesTurnoDetalles Set " & _
                                                "	R = 1, " & _
                                                "MontoR = Monto  " & _
                                                "Where 	NumCorteTurno in (Select NumCorteTurno From TCortesTurnoPC " & _
                                                "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "') and R = 0 and NumDetalleCorteTurno <> 1 "
                                            Cmd.CommandText = SQL
                                            Cmd.ExecuteNonQuery()
                                        End If
                                        ReporteP = "reportesgasolinera/rep_cortes_turno_PC_ras.rpt"
                                    Else
                                        ' In both closing branches ReporteP stays empty, and the
                                        ' page ends after the script, before any report is bound.
                                        Response.Write("<script>window.close();</script>")
                                    End If
                                Else
                                    ' No cut in the period: the window is closed and no report is
                                    ' chosen.
                                    Response.Write("<script>window.close();</script>")
                                End If
                                ' The connection is closed before the page may end below.
                                Conn.Close()
                                Conn = Nothing
                                ' Response.End stops the page here when either closing branch ran,
                                ' so no report is bound.
                                If ReporteP = "" Then Response.End()
                            Else
                                ReporteP = "reportesgasolinera/rep_cortes_turno_PC.rpt"
                            End If

                        ' Any cortesPC other than 1, including 0 when the session has no value,
                        ' uses the shift-cut report.
                        Case Else
                            ReporteP = "reportesgasolinera/rep_cortes_turno.rpt"
                    End Select

                Case 21
                    ' TipoReporteMensual outside 1 or 2 leaves ReporteP empty.
                    Select Case TipoReporteMensual
                        Case 1
                            'Empresas
                            ReporteP = "reportesgasolinera/Sabana_Empresas.rpt"
                        Case 2
                            'Cortes
                            ReporteP = "reportesgasolinera/Sabana_Cortes.rpt"
                    End Select

                Case 22 'Para Exportar Archivos Excel
                    ' Redirects to the Excel export page with the dates and format;
                    ' Response.Redirect ends the response, so the parameter binding below never
                    ' runs for this type.
                    Response.Redirect("/privivan/exportar/exporta.aspx?FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&NumFormato=" & NumFormato.ToString)


                Case 23 'Estados de Cuenta
                    ReporteP = "reportesgasolinera/EstadosdeCuenta.rpt"

                Case 27
                    ReporteP = "reportesgasolinera/rep_tickets_reimpresos.rpt"
                Case 28
                    ' Detallado 1 shows the report directly; any other value first runs
                    ' ReporteEntradasSalidas and then shows the summary file.
                    If Detallado = 1 Then
                        ReporteP = "reportesgasolinera/EntradasSalidas.rpt"
                    Else
                        Dim SQL As String = "Set DateFormat dmy " & _
                        "Exec ReporteEntradasSalidas '" & FechaInicial & "','" & FechaFinal & "'"
                        SQL = Resumen("Procedimiento", SQL)
                        ReporteP = "reportesgasolinera/EntradasSalidas_res.rpt"
                    End If
                Case 29
                    ReporteP = "reportesgasolinera/rep_exhibidores_productos.rpt"
                    ' The connection is opened here only to look up the stored cut date that
                    ' replaces FechaHasta below.
                    Dim Conn As SqlConnection = Nothing
                    Dim Cmd As New SqlCommand
                    Dim DR As SqlDataReader = Nothing
                    Dim SQL As String

                    Dim StrConn As String
                    StrConn = Application("Conexion")
                    Try : Conn = New SqlConnection(StrConn)
                        Conn.Open() : Cmd.Connection = Conn
                    Catch : Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
                    End Try

                    ' Looks for the latest cut at or before FechaHasta that has existence rows.
                    ' ":59" is appended to a value ending in hh:mm, so it covers the whole minute;
                    ' Convert style 21 cut to 16 characters gives yyyy-mm-dd hh:mi.
                    SQL = "Set Dateformat dmy Select Top 1 Fecha = Convert(Char(16), Fecha, 21) From TCortesTurnoPC Where 	Fecha <= '" & FechaHasta & ":59' and " & _
                       "	(Select Count(*) From TCortesTurnoExistencias Where NumCorteTurno = TCortesTurnoPC.NumCorteTurno) > 0 Order by Fecha Desc"
                    Cmd.CommandText = SQL
                    DR = Cmd.ExecuteReader

                    ' With no matching cut, FechaHasta becomes the current date and time converted
                    ' to text, which CDate parses again when binding.
                    If DR.Read() Then
                        FechaHasta = DR("Fecha")
                    Else
                        FechaHasta = Now()
                    End If

                    ' The connection is closed after the date has been read.
                    Conn.Close()
                    Conn = Nothing

                Case 30
                    ReporteP = "reportesgasolinera/Reporte_Mermas.rpt"
            End Select

            'Aqui va el ligado de los parametros
            Parametro.ParameterFieldName = "NumEs"
            ' NumEs is bound for every report type, using the field instance created with the
            ' page.
            myDiscreteValue.Value = NumEs
            Parametro.CurrentValues.Add(myDiscreteValue)
            Parametros.Add(Parametro)

            ' Second pass: binds the parameters of the chosen report. Its cases must match the
            ' names each .rpt file declares; a type with no case here gets only NumEs.
            Select Case TipoReporte
                Case 0
                    ' Multi-value pattern: create and name a new field, add each value with
                    ' Multiple = True so it goes onto this same instance, then add the field to
                    ' Parametros once.
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "TipoEmpresa"
                    Dim n As Integer
                    ' Split gives one element per comma piece and CInt converts each one, so "1,2"
                    ' adds the values 1 and 2.
                    Dim Parr As Array = Split(TipoEmpresa, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "TipoEmpresa", True)
                    Next
                    Parametros.Add(Parametro)
                    ' CDate parses the date strings using the current culture settings.
                    AgregarParametro(CDate(FechaInicial), "FechaI", False)
                    AgregarParametro(CDate(FechaFinal), "FechaF", False)
                    AgregarParametro(EmpresaInicial, "EmpresaInicial", False)
                    AgregarParametro(EmpresaFinal, "EmpresaFinal", False)
                    ' SoloVentas is bound only for the detailed variants.
                    If Detallado = 1 Then AgregarParametro(SoloVentas, "SoloVentas", False)
                Case 1
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    ' Summary 3 gets only the dates; the others get the totals as currency
                    ' strings. Summary 1 computes no totals, so they all show as zero.
                    If NumResumen <> 3 Then
                        AgregarParametro(FormatCurrency(VentasEmpresas), "VentasEmpresas", False)

                        AgregarParametro(FormatCurrency(ImporteVentas), "VentasContado", False)
                        AgregarParametro(FormatCurrency(ImporteAbonos), "TotalAbonos", False)
                        AgregarParametro(FormatCurrency(ImporteCargos), "TotalCargos", False)
                        AgregarParametro(FormatCurrency(ImporteCortes), "TotalCorte", False)
                        AgregarParametro(FormatCurrency(TCandC), "Ventas", False)
                        AgregarParametro(FormatCurrency(Movimientos), "Movimientos", False)
                    End If
                Case 2
                    ' Type 2 binds its five totals without Movimientos.
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(FormatCurrency(ImporteAbonos), "TotalAbonos", False)
                    AgregarParametro(FormatCurrency(ImporteCargos), "TotalCargos", False)
                    AgregarParametro(FormatCurrency(TCandC), "Ventas", False)
                    AgregarParametro(FormatCurrency(VentasEmpresas), "VentasEmpresas", False)
                    AgregarParametro(FormatCurrency(ImporteVentas), "VentasContado", False)
                Case 3
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    ' NumUsuario identifies the user whose movements the report and the totals
                    ' cover.
                    AgregarParametro(NumUsuario, "NumUsuario", False)
                    AgregarParametro(FormatCurrency(ImporteAbonos), "TotalAbonos", False)
                    AgregarParametro(FormatCurrency(ImporteCargos), "TotalCargos", False)
                    AgregarParametro(FormatCurrency(Movimientos), "Movimientos", False)

                Case 24
                    'Reporte Global de Despachadores
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)

                Case 4
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    ' Dispatcher number and the detail switch reach the report as plain numbers.
                    AgregarParametro(NumDespachador, "NumDesp", False)
                    AgregarParametro(Detallado, "Detallado", False)
                Case 5
                    ' The cut-off date is bound under the name FechaFinal, and OrdenCartera sets
                    ' the order in the credit report.
                    AgregarParametro(CDate(FechaHasta), "FechaFinal", False)
                    AgregarParametro(OrdenCartera, "OrdenCartera", False)

                Case 31 'Relacion de Creditos Diferencial
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(OrdenCartera, "OrdenCartera", False)

                Case 6
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)

                ' Types 7 and 26 share the same parameters: the multi-value company types, the
                ' period and the siglas range.
                Case 7, 26
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "TipoEmpresa"
                    Dim n As Integer
                    Dim Parr As Array = Split(TipoEmpresa, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "TipoEmpresa", True)
                    Next
                    Parametros.Add(Parametro)
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(EmpresaInicial, "EmpresaInicial", False)
                    AgregarParametro(EmpresaFinal, "EmpresaFinal", False)
                Case 8
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(NumEs, "NumEs", False)
                Case 9
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    ' The single position from PosCarga, unlike the list used by types 10, 11 and
                    ' 17.
                    AgregarParametro(PosCarga, "Posicion", False)
                Case 10
                    ' Builds Pos_Carga from the comma-separated PosCargaAut, one value per
                    ' position.
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "Pos_Carga"
                    Dim n As Integer
                    Dim Parr As Array = Split(PosCargaAut, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "Pos_Carga", True)
                    Next
                    Parametros.Add(Parametro)
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)

                Case 25
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)

                Case 11
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "Pos_Carga"
                    Dim n As Integer
                    Dim Parr As Array = Split(PosCargaAut, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "Pos_Carga", True)
                    Next
                    Parametros.Add(Parametro)
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(NumDespachador, "NumDesp", False)

                Case 12
                    ' The cut-off date is bound under the name Fecha.
                    AgregarParametro(CDate(FechaHasta), "Fecha", False)
                Case 13
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(FormatCurrency(ImporteAbonos), "TotalAbonos", False)
                    AgregarParametro(FormatCurrency(ImporteCargos), "TotalCargos", False)
                    AgregarParametro(FormatCurrency(ImporteCortes), "TotalCorte", False)
                    AgregarParametro(FormatCurrency(Movimientos), "Movimientos", False)
                    ' After the totals, the CargosYAbonos list is split into one multi-value
                    ' field.
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "CargosYAbonos"
                    Dim n As Integer
                    Dim Parr As Array = Split(CargosYAbonos, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "CargosYAbonos", True)
                    Next
                    Parametros.Add(Parametro)
                Case 14
                    AgregarParametro(CDate(FechaInicial), "FechaI", False)
                    AgregarParametro(CDate(FechaFinal), "FechaF", False)
                    AgregarParametro(NumEmpresa1, "NumEmpresa1", False)
                    AgregarParametro(NumEmpresa2, "NumEmpresa2", False)
                    AgregarParametro(DescripcionBitacora, "DescripcionBitacora", False)
                    AgregarParametro(NumConductor1, "NumConductor1", False)
                    AgregarParametro(NumConductor2, "NumConductor2", False)
                    AgregarParametro(NumVehiculo1, "NumVehiculo1", False)
                    AgregarParametro(NumVehiculo2, "NumVehiculo2", False)
                    ' With no users given, the values 0 to 200 inclusive (201 values) are bound;
                    ' otherwise only the listed numbers are.
                    If Usuarios = "" Then
                        Parametro = New CrystalDecisions.Shared.ParameterField
                        Parametro.ParameterFieldName = "Usuarios"
                        Dim n As Integer

                        For n = 0 To 200
                            AgregarParametro(n, "Usuarios", True)
                        Next

                        Parametros.Add(Parametro)
                    Else
                        Parametro = New CrystalDecisions.Shared.ParameterField
                        Parametro.ParameterFieldName = "Usuarios"
                        Dim n As Integer
                        Dim Parr As Array = Split(Usuarios, ",")
                        For n = 0 To UBound(Parr)
                            AgregarParametro(CInt(Parr(n)), "Usuarios", True)
                        Next
                        Parametros.Add(Parametro)
                    End If
                Case 16
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    ' Chart interval and sales switch are passed as the numbers read from the
                    ' request.
                    AgregarParametro(IntervalosGraficos, "Intervalos", False)
                    AgregarParametro(Ventas, "Ventas", False)
                Case 17
                    Parametro = New CrystalDecisions.Shared.ParameterField
                    Parametro.ParameterFieldName = "Pos_Carga"
                    Dim n As Integer
                    Dim Parr As Array = Split(PosCargaAut, ",")
                    For n = 0 To UBound(Parr)
                        AgregarParametro(CInt(Parr(n)), "Pos_Carga", True)
                    Next
                    Parametros.Add(Parametro)
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                Case 18
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(Detallado, "Detallado", False)
                Case 20
                    ' Both shift-cut variants take only the period.
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                Case 21
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                Case 23
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(SiglasEmpInicial, "SiglasEmpInicial", False)
                    AgregarParametro(SiglasEmpFinal, "SiglasEmpFinal", False)
                    ' Here TipoEmpresa is bound as a single integer, unlike the list form used by
                    ' types 0, 7 and 26.
                    AgregarParametro(CInt(TipoEmpresa), "TipoEmpresa", False)
                Case 27
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                    AgregarParametro(Detallado, "Detallado", False)
                    AgregarParametro(NumImpresiones, "NumImpresiones", False)
                Case 28
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
                Case 29
                    ' Uses FechaHasta as replaced by the stored cut date in the first pass.
                    AgregarParametro(CDate(FechaHasta), "Fecha", False)
                Case 30
                    AgregarParametro(CDate(FechaInicial), "FechaInicial", False)
                    AgregarParametro(CDate(FechaFinal), "FechaFinal", False)
            End Select

            ' The relative file path chosen above is set on the report source before the viewer
            ' binds; the collected parameters are then handed to the viewer.
            CrystalReportSource1.Report.FileName = ReporteP
            CrystalReportViewer1.DataBind()
            CrystalReportViewer1.ParameterFieldInfo = Parametros
        End If
    End Sub

    ''' <summary>
    ''' Opens a new connection on each call and, by Codigo, sums Monto from TMovs for the period in
    ''' the page fields, or runs EXE as a batch for "Procedimiento". It returns 0 for
    ''' "Procedimiento" and for any unknown code. If the connection fails, the user is redirected to
    ''' the error page.
    ''' </summary>
    Function Resumen(ByVal Codigo As String, ByVal EXE As String) As Double
        'Para el Movimiento en sí
        Dim Conn As SqlConnection = Nothing, Cmd As New SqlCommand, DR As SqlDataReader = Nothing
        Dim SQL As String = ""

        Dim StrConn As String = Application("Conexion")
        Try 'Abrimos la Conexi@n
            Conn = New SqlConnection(StrConn)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' Starting value and the result for codes that read no amount.
        Dim Total As Double = 0

        Select Case Codigo
            ' Sums TipoMov 2 rows with NumEs > 0 in the period; isnull makes the query return 0
            ' instead of NULL when no row matches, so Read always finds one numeric row.
            Case "VentasContado"
                SQL = "Set DateFormat dmy " & _
                     "Select isnull(Sum(Monto), 0) as Ventas " & _
                     "From TMovs Where NumEs > 0  and TipoMov = 2  and Fecha >= '" & FechaInicial & "' " & _
                     " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Ventas")
                End If
            ' Same as the previous code but for TipoMov 3.
            Case "VentasEmpresas"
                SQL = "Set DateFormat dmy " & _
                    "Select isnull(Sum(Monto), 0) as Ventas " & _
                    "From TMovs Where NumEs > 0  and TipoMov = 3  and Fecha >= '" & FechaInicial & "' " & _
                    " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Ventas")
                End If
            ' TipoMov 0, joined to TEmpresas and limited to the company types in TipoEmpresa after
            ' ListaSQL.
            Case "TAbonos"
                SQL = "Set DateFormat dmy " & _
                   "Select isnull(Sum(TMovs.Monto), 0) as Abonos " & _
                   "From TMovs, TEmpresas Where TMovs.NumEmpresa = TEmpresas.NumEmpresa and TEmpresas.TipoEmpresa in (" & ListaSQL(TipoEmpresa) & _
                                       ") and TMovs.NumEs > 0  and TMovs.TipoMov = 0  and TMovs.Fecha >= '" & FechaInicial & "' " & _
                   " and TMovs.Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Abonos")
                End If

            ' Same join and type filter as TAbonos, for TipoMov 1.
            Case "TCargos"
                SQL = "Set DateFormat dmy " & _
                   "Select isnull(Sum(TMovs.Monto), 0) as Cargos " & _
                   "From TMovs, TEmpresas Where TMovs.NumEmpresa = TEmpresas.NumEmpresa and TEmpresas.TipoEmpresa in (" & ListaSQL(TipoEmpresa) & _
                   ") and TMovs.NumEs > 0  and TMovs.TipoMov = 1  and TMovs.Fecha >= '" & FechaInicial & "' " & _
                   " and TMovs.Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Cargos")
                End If

            ' TipoMov 5 with no company filter.
            Case "TCortes"
                SQL = "Set DateFormat dmy " & _
                 "Select isnull(Sum(Monto), 0) as Corte " & _
                 "From TMovs Where NumEs > 0  and TMovs.TipoMov = 5  and Fecha >= '" & FechaInicial & "' " & _
                 " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Corte")
                End If

            ' Covers TipoMov 2, 3 and 4 together, so with 700 of type 2, 200 of type 3 and 100 of
            ' type 4 it returns 1000.
            Case "TVentas"
                SQL = "Set DateFormat dmy " & _
                     "Select isnull(Sum(Monto), 0) as Ventas " & _
                     "From TMovs Where NumEs > 0  and TipoMov in (2,3,4)  and Fecha >= '" & FechaInicial & "' " & _
                     " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Ventas")
                End If
            ' Filters by NumUsuario instead of station, over TipoMov 0, 7 and 11.
            Case "TAbonosUsua"
                SQL = "Set DateFormat dmy " & _
                   "Select isnull(Sum(Monto), 0) as Abonos " & _
                   "From TMovs Where TipoMov in (0,7,11) " & _
                   " and NumUsuario = " & NumUsuario.ToString & " and Fecha >= '" & FechaInicial & "' " & _
                   " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Abonos")
                End If

            ' Same user filter over TipoMov 1, 8 and 12.
            Case "TCargosUsua"
                SQL = "Set DateFormat dmy " & _
                   "Select isnull(Sum(Monto), 0) as Cargos " & _
                   "From TMovs Where TipoMov in (1,8,12) " & _
                   " and NumUsuario = " & NumUsuario & " and Fecha >= '" & FechaInicial & "' " & _
                   " and Fecha <='" & FechaFinal & "'"
                Cmd.CommandText = SQL
                DR = Cmd.ExecuteReader
                If DR.Read Then
                    Total = DR("Cargos")
                End If

            ' EXE runs as written; it may hold several statements, such as the Set DateFormat
            ' prefix followed by an Exec.
            Case "Procedimiento"
                'Aqui Metemos Los Procedimientos 
                Cmd.CommandText = EXE
                Cmd.ExecuteNonQuery()
        End Select

        ' Closing the connection here ends each call, whichever code ran.
        Conn.Close()
        Conn = Nothing

        If IsNumeric(Total) = False Then Total = 0
        Return Total
    End Function

    ''' <summary>
    ''' With Multiple = False, creates a new field named NombreParametro and adds it to Parametros
    ''' at once. With Multiple = True, only appends the value to the current Parametro; the caller
    ''' must have created and named that field and must add it to Parametros afterwards, and
    ''' NombreParametro is not used.
    ''' </summary>
    Sub AgregarParametro(ByVal Valor As Object, ByVal NombreParametro As String, ByVal Multiple As Boolean)
        If Not Multiple Then
            Parametro = New CrystalDecisions.Shared.ParameterField
            Parametro.ParameterFieldName = NombreParametro
        End If
        ' A new value object on each call keeps earlier values in CurrentValues from being
        ' changed.
        myDiscreteValue = New CrystalDecisions.Shared.ParameterDiscreteValue
        myDiscreteValue.Value = Valor
        Parametro.CurrentValues.Add(myDiscreteValue)
        If Not Multiple Then Parametros.Add(Parametro)
    End Sub

    'Duplica las comillas simples para usar el valor dentro de una cadena SQL
    Private Function TextoSQL(ByVal Valor As String) As String
        ' Nothing passes through as Nothing; otherwise each single quote is doubled, so a'b
        ' becomes a''b.
        If Valor Is Nothing Then Return Nothing
        Return Valor.Replace("'", "''")
    End Function

    'Deja en la lista solo numeros enteros, para usarla dentro de un "in (...)" de SQL
    Private Function ListaSQL(ByVal Lista As String) As String
        ' Split of an empty or missing list gives one empty element, which becomes NULL, so "in
        ' (NULL)" matches no row.
        Dim Partes() As String = Split(Lista, ",")
        Dim Numero As Integer
        For k As Integer = 0 To UBound(Partes)
            ' Each piece is trimmed and parsed: " 1, 007,x" becomes "1,7,NULL".
            If Integer.TryParse(Trim(Partes(k)), Numero) Then Partes(k) = Numero.ToString Else Partes(k) = "NULL"
        Next
        Return Join(Partes, ",")
    End Function

    ''' <summary>
    ''' Empty handler; the page does no cleanup on unload.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
    End Sub

End Class
