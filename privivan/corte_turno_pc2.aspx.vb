' Serves the shift-cut screen for a set of fuel load positions, sent in the request as PosAut
' along with FechaHasta and NumEs. Page_Load checks the user's permission on every request. On the
' first load only, DoDataBind builds a pending-sales summary per position and DoDataBindOpciones
' reads the station's detail flags. BtnReporteInicial opens a preview report. BtnAplicarCorte runs
' the cut in one database transaction and then sends the user on to the attendant page, passing
' its values through Session.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Public Class corte_turno_pc2
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, so the identifier refresh and the permission
    ''' check always happen before any button handler runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The identifier is recomputed on each request from the stored value and the posted
            ' idenvalidar2, then written to the hidden field so it goes back with the next post.
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            idenvalidar.Value = Session("idenvalidar")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' The session ID doubles as the workstation identifier that DoDataBindOpciones looks
            ' up in TEstacionesTrabajo.
            Session("adaptador") = Session("IDSession")
            adaptador.Value = Session("adaptador")
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=1100&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Verificación de permiso para la pantalla
        Dim Permiso As New ClassSelvoto
        ' Screen 53 has four outcomes: 0 goes to the error page, -1 and 2 go back to the menu with
        ' a three-line message, and 1 loads the user's nickname and number. CNumUsuario is later
        ' passed to the cut procedure.
        Select Case Permiso.Permiso(Application("Conexion"), Session("idenvalidar"), 53)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Corte Turno"
                Session("mensaje3") = "Opcion: Corte Turno"
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
            Case 1
                LUsuario.Text = Permiso.SobreNombre
                CNumUsuario.Text = Permiso.NumUsuario
            Case 2
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
        End Select

        If Not Page.IsPostBack Then
            ' Hiding the button on the client and showing BtnEspere keeps a second click from
            ' posting the cut twice while the first one runs.
            BtnAplicarCorte.Attributes.Add("onclick", "this.style.display = 'none';document.forma.BtnEspere.style.display='inline';")
            DoDataBind()
            DoDataBindOpciones()
        End If

    End Sub

    'Devuelve la lista de números tal cual si es válida, o vacío si no lo es
    Private Function SoloNumeros(ByVal Valor As String) As String
        ' Accepts only comma-separated integers with an optional minus sign and spaces, so it can
        ' be pasted into an IN (...) list. For example, "3, -1,12" passes unchanged and "3;4" does
        ' not. Nothing passes through as Nothing.
        If Valor Is Nothing OrElse System.Text.RegularExpressions.Regex.IsMatch(Valor, "^\s*-?\d+(\s*,\s*-?\d+)*\s*$") Then
            Return Valor
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Turns one option digit of the workstation's station into three 0/1 flags, which
    ''' BtnAplicarCorte later puts into the report URL.
    ''' </summary>
    Protected Sub DoDataBindOpciones()
        Dim OpcCorte As Integer
        Dim Cm As SqlCommand = New SqlCommand()
        Dim Cn As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim StrSQL As String = ""
        Dim CadenaConexion As String = Application("Conexion")
        Try
            Cn = New SqlConnection(CadenaConexion)
            Cn.Open()
            Cm.Connection = Cn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' Takes the sixth character of OpcionesEstacion. For example, "ABCDE5X" gives "5". If
            ' no row is found, or the character is not a digit, reading or converting it throws
            ' and the Catch goes to error page 19.
            StrSQL = "Select OpcionesEstacion = Right(Left(OpcionesEstacion, 6), 1) " & _
                     " From TEstaciones Where NumEs = (Select NumEs From TEstacionesTrabajo Where Identificador = '" & Replace(Session("adaptador").ToString(), "'", "''") & "' )"
            Cm.CommandText = (StrSQL)
            Dr = Cm.ExecuteReader()
            Dr.Read()
            OpcCorte = Dr("OpcionesEstacion")
        Catch
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=19&ref=" & Session("adaptador") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        Finally
            If Not Dr Is Nothing Then Dr.Close()
        End Try
        ' The digit works as a three-bit mask: 4 sets DetallesPosCarga, 2 sets DetallesDesp and 1
        ' sets Detalles. For example, 5 (binary 101) gives 1, 0, 1. Any value above 7 turns all
        ' three flags on.
        Select Case OpcCorte
            Case 0 : DetallesPosCarga.Text = "0" : DetallesDesp.Text = "0" : Detalles.Text = "0"
            Case 1 : DetallesPosCarga.Text = "0" : DetallesDesp.Text = "0" : Detalles.Text = "1"
            Case 2 : DetallesPosCarga.Text = "0" : DetallesDesp.Text = "1" : Detalles.Text = "0"
            Case 3 : DetallesPosCarga.Text = "0" : DetallesDesp.Text = "1" : Detalles.Text = "1"
            Case 4 : DetallesPosCarga.Text = "1" : DetallesDesp.Text = "0" : Detalles.Text = "0"
            Case 5 : DetallesPosCarga.Text = "1" : DetallesDesp.Text = "0" : Detalles.Text = "1"
            Case 6 : DetallesPosCarga.Text = "1" : DetallesDesp.Text = "1" : Detalles.Text = "0"
            Case 7 : DetallesPosCarga.Text = "1" : DetallesDesp.Text = "1" : Detalles.Text = "1"
            Case Else : DetallesPosCarga.Text = "1" : DetallesDesp.Text = "1" : Detalles.Text = "1"
        End Select
        Cn.Close()
        Cn = Nothing
    End Sub

    ''' <summary>
    ''' Fills the position grid and the total, volume and earliest-date labels from a working table
    ''' rebuilt on each first load.
    ''' </summary>
    Protected Sub DoDataBind()

        Dim i As Integer
        Dim Cm As SqlCommand = New SqlCommand()
        Dim Cn As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim StrSQL As String = ""
        Dim CadenaConexion As String = Application("Conexion")

        Try
            Cn = New SqlConnection(CadenaConexion)
            Cn.Open()
            Cm.Connection = Cn
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        Try
            ' Errors from the drop are ignored. If the table still exists, the SELECT INTO below
            ' fails and goes to error page 39.
            StrSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[RepInicialCorteTurno]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) drop table [dbo].[RepInicialCorteTurno]"
            Cm.CommandText = (StrSQL)
            Cm.ExecuteNonQuery()
        Catch
        End Try
        Try
            StrSQL = "Set DateFormat dmy " & _
                     "Select Descripcion = PosC.Descripcion, " & _
                     "PosC.NumPosCarga, " & _
                     "Monto = isnull(Sum(Movs.Monto), 0), " & _
                     "Volumen = isnull(Sum(Movs.Volumen), 0), " & _
                     "FechaMenor = Min(PosC.FechaCorte) " & _
                     "From TPosCarga as PosC Left Outer Join TMovs Movs " & _
                     "On PosC.NumPosCarga = Movs.NumPosCarga and PosC.NumEs = Movs.NumEs and " & _
                     "Movs.TipoMov = 2 and Movs.Producto > 0 and PosC.NumPosCarga > 0 and NumCorteTurno = 0 and " & _
                     "Movs.Fecha >= PosC.FechaCorte and  Movs.Fecha < '" & Replace(Request("FechaHasta"), "'", "''") & "' " & _
                     "Where " & vbTab & "PosC.NumPosCarga in (" & SoloNumeros(Request("PosAut")) & ") " & _
                     "Group By PosC.NumPosCarga, PosC.Descripcion " & _
                     "Order By PosC.NumPosCarga"
            ' One row per position and product. The left join keeps products with no movements as
            ' zero sums. Only uncut movements count (NumCorteTurno = 0, TipoMov 2 or 3), dated
            ' from the position's FechaCorte up to but not including FechaHasta. DateFormat dmy
            ' makes the server read FechaHasta day first.
            StrSQL = "Set DateFormat dmy " & _
                     "Select" & vbTab & "Descripcion = PosC.Descripcion, " & _
                     "PC = PosC.NumPosCarga, " & _
                     "P = Prod.Producto, 'Producto' = Prod.Descripcion, Monto = isnull(Sum(Movs.Monto), 0), Volumen = isnull(Sum(Movs.Volumen), 0), TotalizadorInicial = Max(Movs.Totalizador), TotalizadorFinal = Max(Movs.Totalizador), " & _
                     "Diferencia = Max(Movs.Totalizador), FechaCorte = PosC.FechaCorte" & _
                     " into dbo.RepInicialCorteTurno" & _
                     " From " & vbTab & "TPosCarga as PosC Inner Join TProductos as Prod ON PosC.Producto1 = Prod.Producto or PosC.Producto2 = Prod.Producto or PosC.Producto3 = Prod.Producto Left Outer Join TMovs Movs ON " & _
                     "Prod.Producto = Movs.Producto and PosC.NumPosCarga = Movs.NumPosCarga and Movs.Fecha >= PosC.FechaCorte and Movs.Fecha < '" & Replace(Request("FechaHasta"), "'", "''") & "' and TipoMov in (2, 3) and NumCorteTurno = 0 " & _
                     "Where " & vbTab & "Prod.Producto > 0 and PosC.NumPosCarga in (" & SoloNumeros(Request("PosAut")) & ")" & _
                     " Group By PosC.NumPosCarga, Prod.Producto, PosC.Descripcion, Prod.Descripcion, PosC.FechaCorte" & _
                     " Order By PosC.NumPosCarga, Prod.Producto"
            Cm.CommandText = StrSQL
            Cm.ExecuteNonQuery()
            ' Collapses the product rows into one row per position, and this reader becomes the
            ' grid's data source.
            StrSQL = "Set DateFormat dmy " & _
                     "Select Descripcion, PC, Monto = isnull(Sum(Monto), 0), Volumen = isnull(Sum(Volumen), 0), FechaMenor = Min(FechaCorte) From RepInicialCorteTurno Group By PC, Descripcion Order By PC"
            Cm.CommandText = StrSQL
            Dr = Cm.ExecuteReader()
            DatosPosCargas.DataSource = Dr
            DatosPosCargas.DataBind()

            ' The totals depend on the grid's column order: cell 4 is added to the amount, cell 2
            ' to the volume, and cell 5 holds the position's earliest cut date. CMontoTotal and
            ' CVolumenTotal must already hold numeric text before the loop starts.
            For i = 0 To DatosPosCargas.Items.Count - 1
                CMontoTotal.Text = CDbl(CMontoTotal.Text) + CDbl(DatosPosCargas.Items(i).Cells(4).Text)
                CVolumenTotal.Text = CDbl(CVolumenTotal.Text) + CDbl(DatosPosCargas.Items(i).Cells(2).Text)
                ' Keeps the earliest date seen. With rows dated D2 and then D1 earlier than D2,
                ' the label ends as D1.
                If CFechaInicial.Text = "" Then
                    CFechaInicial.Text = DatosPosCargas.Items(i).Cells(5).Text
                Else
                    If CDate(CFechaInicial.Text) > CDate(DatosPosCargas.Items(i).Cells(5).Text) Then
                        CFechaInicial.Text = DatosPosCargas.Items(i).Cells(5).Text
                    End If
                End If
            Next

            ' Rounding happens once, after all rows are summed. For example, 1234.5678 shows as
            ' 1234.57.
            CMontoTotal.Text = Math.Round(CDbl(CMontoTotal.Text), 2)
            CVolumenTotal.Text = Math.Round(CDbl(CVolumenTotal.Text), 2)

        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=39&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        Finally
            ' Finally also runs when the Catch redirects, so the connection is closed on both
            ' paths.
            Cn.Close()
            Cn = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Stores the positions, end date and station in Session with an empty title, then writes a
    ''' script that opens the preview report in a new window while this page stays open.
    ''' </summary>
    Private Sub BtnReporteInicial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReporteInicial.Click
        Session("PosCargas") = Request("PosAut")
        Session("FechaFinal") = Request("FechaHasta")
        Session("NumEs") = Request("NumEs")
        Session("Titulo") = ""
        Response.Write("<script>window.open('/privivan/gasolinera/administracion/corteturno/reporte_inicial_pc.aspx','ReporteCorteInicial','scrollbars=yes,width=1023,height=690,left=0,top=0');</script>")
    End Sub

    ''' <summary>
    ''' Every step shares one connection and transaction. Any failure rolls everything back, closes
    ''' the connection and goes to the error page, so a cut is either fully applied or not applied
    ''' at all.
    ''' </summary>
    Private Sub BtnAplicarCorte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAplicarCorte.Click
        Dim Cm As SqlCommand = New SqlCommand()
        Dim Cn As SqlConnection = Nothing
        Dim Dr As SqlDataReader = Nothing
        Dim StrSQL As String = ""
        Dim FechaInicial As String = ""
        Dim CadenaConexion As String = Application("Conexion")
        Dim Tran As SqlTransaction = Nothing

        Try
            Cn = New SqlConnection(CadenaConexion)
            Cn.Open()
            Tran = Cn.BeginTransaction()
            Cm.Connection = Cn
            Cm.Transaction = Tran
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The earliest FechaCorte of the selected positions is read before the cut procedure
            ' runs, and it later becomes Session FechaInicial, the report's start.
            StrSQL = "Select Min(FechaCorte) As FechaCorte From dbo.TPosCarga Where NumPosCarga in (" & SoloNumeros(Request("PosAut").ToString) & ")"
            Cm.CommandText = (StrSQL)
            Dr = Cm.ExecuteReader()
            Dr.Read()
            FechaInicial = Fechas.FechaHora(Dr("FechaCorte"))
            Dr.Close()
        Catch
            Tran.Rollback()
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        End Try

        Try
            ' Drops the two working tables by name so the SELECT INTO below can create
            ' TPosCargaASP again.
            StrSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TPosCargaASP]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) drop table [dbo].[TPosCargaASP] " & _
                     "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TPosCargaAux]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) drop table [dbo].[TPosCargaAux]"
            Cm.CommandText = (StrSQL)
            Cm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        End Try

        Try
            ' The comma join with the OR on Producto1 to Producto3 gives one row per position and
            ' product, up to three per position, limited to the posted station.
            StrSQL = "Select NumEs, NumPosCarga, NumDispensario, FechaCorte, TProductos.Producto as Producto, TProductos.Descripcion as DescProd  into dbo.TPosCargaASP" & _
                     " From TPosCarga, TProductos" & _
                     " Where NumPosCarga in (" & SoloNumeros(Request("PosAut").ToString) & ")" & _
                     " and (Producto1 = TProductos.Producto or Producto2 = TProductos.Producto or Producto3 = TProductos.Producto)" & _
                     " and NumEs = " & SoloNumeros(Request("NumEs").ToString)
            Cm.CommandText = (StrSQL)
            Cm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        End Try

        Try
            ' Runs the cut with the station, user number, typed description and end date.
            ' DateFormat dmy applies to the date string within this same batch.
            StrSQL = "Set DateFormat dmy " & _
                     "Exec dbo.CorteTurnoPC " & SoloNumeros(Request("NumEs").ToString) & ", " & SoloNumeros(CNumUsuario.Text) & ", '" & Replace(CDescripcion.Text, "'", "''") & "', '" & Replace(Request("FechaHasta"), "'", "''") & "'"
            Cm.CommandText = (StrSQL)
            Cm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        End Try

        Try
            ' The process record with Programa 3 and TipoProceso 3 is reset to ResultadoUP 0 with
            ' the server time, inside the same transaction as the cut.
            StrSQL = "Update TProcesos Set ResultadoUP = 0, Fecha = GetDate() Where Programa = 3 and TipoProceso = 3"
            Cm.CommandText = (StrSQL)
            Cm.ExecuteNonQuery()
        Catch
            Tran.Rollback()
            Cn.Close()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        End Try

        Try
            ' Nothing is committed until this point. If the commit fails, it is rolled back, and
            ' Finally closes the connection either way.
            Tran.Commit()
        Catch
            Tran.Rollback()
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & Codificar.QuitarCambioDeLinea(Err.Description, StrSQL))
        Finally
            Cn.Close()
            Cn = Nothing
        End Try

        ' Hands the cut range and station to the next pages through Session. IrA carries the three
        ' detail flags set by DoDataBindOpciones on the first load.
        Session("PosCargas") = Request("PosAut")
        Session("Titulo") = "Reporte de Corte de Turno"
        Session("NumEs") = Request("NumEs")
        Session("FechaInicial") = FechaInicial
        Session("FechaFinal") = Request("FechaHasta")
        Session("IrA") = "/privivan/gasolinera/administracion/corteturno/reporte_inicial_pc.aspx?DetallesPosCarga=" & DetallesPosCarga.Text & "&DetallesDesp=" & DetallesDesp.Text & "&Detalles=" & Detalles.Text

        ' IrA=1 is added to the attendant-list URL, and the report address itself is in
        ' Session("IrA").
        Response.Redirect("/privivan/gasolinera/administracion/corteturno/listar_despachadores_iniciar_corte_masivo_sencillo.aspx?IrA=1")

        BtnAplicarCorte.Visible = False
        BtnReporteInicial.Visible = False
        BtnIniciarTurno.Visible = True
        BtnCancela.Text = "Salir"
    End Sub

    ''' <summary>
    ''' Leaves the cut screen for the operations menu.
    ''' </summary>
    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        Response.Redirect("/privivan/selvoto_operacion.aspx")
    End Sub

    ''' <summary>
    ''' Goes to the attendant list without the IrA flag.
    ''' </summary>
    Private Sub BtnIniciarTurno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIniciarTurno.Click
        Response.Redirect("/privivan/gasolinera/administracion/corteturno/listar_despachadores_iniciar_corte_masivo_sencillo.aspx")
    End Sub

End Class
