Imports System.Data.sqlClient
Imports System.Data
Imports System.Web.UI.WebControls

''' <summary>
''' Page that lists the charge positions of the station held in Session("NumEs"). Each row gets a
''' drop-down for choosing a new operating mode. Two buttons stop or reactivate every position of
''' the station at once, after a confirmation.
''' </summary>
Public Class listar_modo_operacion
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' The confirmation box returns the key passed to ShowConfirmation ("Desactivar" or "Activar")
    ''' through YesChoosed, and that key becomes the Accion given to CambiarEstacion.
    ''' </summary>
    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents LRazonSocialES As System.Web.UI.WebControls.Label
    Protected WithEvents BtnReactivarEstacion As System.Web.UI.WebControls.Button
    Protected WithEvents BtnActualizar As System.Web.UI.WebControls.Button
    Protected WithEvents BtnDetenerEstacion As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' The code reads this grid's cells by position. Cell 0 names the position and prefixes the
    ''' drop-down values. Cell 1 goes into the navigation URL. Cell 3 is the mode excluded from the
    ''' drop-down. Cells 2 and 4 are compared to flag a mismatch.
    ''' </summary>
    Protected WithEvents DatosPosCarga As System.Web.UI.WebControls.DataGrid
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm
    ''' <summary>
    ''' Used only as a buffer: CambiarEstacion binds a reader to it so the rows stay readable after
    ''' the reader is closed. Its cells follow the column order of that SELECT.
    ''' </summary>
    Protected WithEvents DatosAUX As System.Web.UI.WebControls.DataGrid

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
    ''' Runs on every request, postbacks included. It restores the session from the request when
    ''' needed, rejects users without a numeric id or without permission, and binds the grid only on
    ''' the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Overwritten on every load, whether or not it is a postback.
        Session("Action") = "/coves/facturacion/selecciona_serie.aspx?algo=0"
        Dim acceso As AccesoCoves

        'Para la compatibilidad hacia tras
        If Request.Item("Bandera") = "1" Then
            ' Compatibility path. When Bandera is "1", the credentials and station come from the
            ' request and are copied into the session. After this, the page reads the user and
            ' station only from the session.
            Dim acceso_coves_viejo As AccesoCoves
            acceso_coves_viejo = New AccesoCoves
            acceso_coves_viejo.ValidarUsuarioCOVES(Application("Conexion"), Request.Item("CSobreNombre"), Request.Item("CClave"), Request.Item("NumEs"))
            Session("Usuario_COVES") = acceso_coves_viejo.NumUsuarioCOVES
            Session("SobreNombre") = acceso_coves_viejo.SobreNombre
            Session("NumEs") = Request.Item("NumEs")
            LUsuario.Text = Session("SobreNombre")

        End If

        'Validación adicional
        If Not IsNumeric(Session("Usuario_COVES")) Then
            ' A missing or non-numeric user id sends the user back to the login page.
            ' Response.Redirect ends the response here, so nothing below runs.
            Response.Redirect("/coves/coves.aspx?session=1")
        End If

        ' Repeated so the label is filled on the normal path too, when Bandera is not "1".
        LUsuario.Text = Session("SobreNombre")

        'Validacion de Permiso
        acceso = New AccesoCoves
        ' Only 0 and -1 leave the page. For 1, and for any value not listed, execution falls
        ' through and the page continues.
        Select Case acceso.Permiso(Application("Conexion"), Session("Usuario_COVES"), 71)
            Case 0 ' Error
                ' The error text comes from the VB Err object, not from a caught exception.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 'No tiene Permiso
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Cambio de Modo de operación   "
                Session("mensaje3") = "Opcion: Cambio de Modo de operación   "
                Response.Redirect("/coves/coves.aspx?mensaje=1")
            Case 1 'Tiene Permiso
        End Select

        ' Postbacks keep the grid from view state. Refreshing and paging rebind explicitly through
        ' DoDataBind.
        If Not Page.IsPostBack Then
            DoDataBind()
        End If
    End Sub

    ''' <summary>
    ''' Uses one connection for the whole bind. It reads the station name, loads the positions with
    ''' the descriptions of both their modes, then builds a mode drop-down for each grid row.
    ''' </summary>
    Protected Sub DoDataBind()

        Dim DsDatos As DataSet
        Dim X, Y, NumES As Integer
        Dim sqlCmd As sqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim Conexion As String = Application("Conexion")
        dim AdapDatos as sqlDataAdapter
        Dim Conn as sqlConnection = nothing
        Dim SQLAuxiliar As String = ""

        sqlCmd = New sqlCommand  ' Abre la Conexión para la consulta
        Try
            ' If the connection cannot be opened, the user goes to the error page before any query
            ' runs.
            Conn = New SqlConnection(Conexion) : Conn.Open()
            sqlCmd.Connection = Conn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Busca la Estacion de la Posicion de Carga
        Try
            ' If the station has no row, dr.Read returns False, dr.Item throws, and the Catch
            ' below closes the connection and redirects.
            SQLAuxiliar = "Select NumEs, RazonSocial From TEstaciones Where NumEs = @NumEs"
            sqlCmd.CommandText = SQLAuxiliar
            sqlCmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            dr = sqlcmd.ExecuteReader
            dr.Read
            ' NumEs is kept as an Integer and concatenated into the next query.
            NumEs = dr.Item("NumEs")
            LRazonSocialES.Text = dr.Item("RazonSocial")
            dr.Close()
        Catch
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
        End Try

        Try
  			' The two subqueries turn the ModoActual and ModoOperacion codes into their
  			' descriptions. NumPosCarga > 0 keeps position 0 and below out of the list.
  			SQLAuxiliar = "Select NumPosCarga, Descripcion, ModoOperacion, " & _
					"ModoRealDesc=	(Select Descripcion From TTModoOperPc Where ModoOperPc = TPosCarga.ModoActual), " & _
					"ModoDeseado=	(Select Descripcion From TTModoOperPc Where ModoOperPc = TPosCarga.ModoOperacion) " & _
                    "From TPosCarga " & _
                    "Where NumPosCarga > 0 " & _
                    " and NumEs = " & NumES.ToString & _
                    " Order by NumPosCarga"
            ' This adapter is reused in the loop, with its SelectCommand rewritten for the mode
            ' query.
            adapdatos = New SqlDataAdapter(SQLAuxiliar, Conn)
            DsDatos = New DataSet
            AdapDatos.Fill(DsDatos, "TPosCarga")
            ' When the grid pages, Items holds only the rows of the current page, so the loop
            ' below builds drop-downs only for visible rows.
            DatosPosCarga.DataSource = DsDatos.Tables("TPosCarga").DefaultView
            DatosPosCarga.DataBind()
            For X = 0 To DatosPosCarga.Items.Count - 1
                ' Offers modes 2, 3 and 4 minus the row's configured mode. For example, a row
                ' whose cell 3 is "2" gets only 3 and 4, so every option is a change.
                SQLAuxiliar = "Select * " & _
                    "From TTModoOperPc " & _
                    "Where ModoOperPc in (2, 3, 4) and ModoOperPc <> @ModoOperacion" & _
                    " Order by Descripcion"
                adapdatos.SelectCommand.CommandText = SQLAuxiliar
                ' The same command is reused on each pass. Without Clear, the second row would add
                ' a duplicate @ModoOperacion parameter and fail.
                adapdatos.SelectCommand.Parameters.Clear()
                adapdatos.SelectCommand.Parameters.AddWithValue("@ModoOperacion", DatosPosCarga.Items.Item(X).Cells(3).Text)
                ' Each row fills its own DataTable, named by the text of cell 0. If two rows had
                ' the same text, Fill would append to one table and both lists would show the
                ' options twice.
                adapdatos.Fill(DsDatos, DatosPosCarga.Items.Item(X).Cells(0).Text)
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).DataTextField = "Descripcion"
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).DataValueField = "ModoOperPc"
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).DataSource = DsDatos.Tables(DatosPosCarga.Items.Item(X).Cells(0).Text).DefaultView
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).DataBind()
                ' Inserted after DataBind so the placeholder is not a data row. Its value is its
                ' own text.
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).Items.Insert(0, "-Seleccione Modo-")
                ' Choosing an option navigates in the browser to the mode change page, without a
                ' postback. The row's description is passed along in the query string.
                CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).Attributes("onchange") = "location='/coves/gasolinera/modooperacion/modo_operacion.aspx?PosCargaModo='+this.options[this.selectedIndex].value+'&Descripcion=" & DatosPosCarga.Items.Item(X).Cells(1).Text & "';"
                ' Prefixes each value with the position, so the target page gets both in one
                ' parameter. For example, position 5 with mode 3 becomes "5-3", and the
                ' placeholder becomes "5--Seleccione Modo-".
                For Y = 0 To CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).Items.Count - 1
                    CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).Items.Item(Y).Value = DatosPosCarga.Items.Item(X).Cells(0).Text + "-" + CType(DatosPosCarga.Items.Item(X).FindControl("CModoOperPc"), DropDownList).Items.Item(Y).Value
                Next

                ' When the texts of cells 2 and 4 differ, cell 4 turns red to flag the difference.
                If DatosPosCarga.Items.Item(X).Cells(2).Text <> DatosPosCarga.Items.Item(X).Cells(4).Text Then
                    DatosPosCarga.Items.Item(X).Cells(4).ForeColor = Drawing.Color.Red
                End If
            Next
        Catch
            ' Any failure in the load or the loop sends the user to the error page with back=-2.
            ' The Finally still closes the connection while the redirect ends the request.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
        Finally
            Conn.Close()
        End Try
     End Sub

    Private Sub DatosPosCarga_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosPosCarga.PageIndexChanged
        ' Rebinding rebuilds the drop-downs for the rows that the new page shows.
        DatosPosCarga.CurrentPageIndex = e.NewPageIndex
        DoDataBind()
    End Sub

    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Response.Redirect("/coves/coves.aspx")
    End Sub

    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        DoDataBind()
    End Sub
    ''' <summary>
    ''' Changes every position of the station inside one transaction. It updates the modes, and when
    ''' stopping it records each hose as out of service. It then logs the event, commits, and
    ''' reloads this page. Any step that fails rolls back and redirects to the error page.
    ''' </summary>
    Protected Sub CambiarEstacion(ByVal Accion As String)

        Dim X, NumDispensario, NumComb1, NumComb2, NumComb3, NumPc As Integer
        Dim Bitacora As String
        Dim NewModoOperacion As Integer
        Dim sqlcmd As SqlCommand
        Dim Conn As SqlConnection = nothing
        Dim dr As SqlDataReader = nothing
        Dim Conexion As String = Application("Conexion")
        Dim SQLAuxiliar As String
        dim trans as SqlTransaction = nothing

        dr = Nothing
        sqlcmd = New SqlCommand
        SQLAuxiliar = ""
        'Abre una transaccion
        '*********************************
        Try
            Conn = New SqlConnection(Conexion) : Conn.Open()
            ' Every command on this connection must carry the transaction while it is pending,
            ' which is why sqlcmd.Transaction is set once and the command is reused.
            trans = Conn.BeginTransaction
            sqlcmd.Connection = Conn
            sqlcmd.Transaction = trans
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try


        'Resetea todas las Posiciones a la misma
        '*********************************
        Select Case Accion
            Case "Activar"
                ' The string "2" is converted implicitly to the Integer 2.
                NewModoOperacion = "2"
                Bitacora = "Activacion de Estacion de Servicio"
            Case "Desactivar"
                NewModoOperacion = "4"
                Bitacora = "Desactivacion de Estacion de Servicio"
        End Select
        Try
  			' "Activar" sets only ModoOperacion to 2 and leaves ModoActual as it is. "Desactivar"
  			' produces "Update TPosCarga set ModoOperacion = 4, ModoActual = 4 Where NumPosCarga >
  			' 0 and NumEs = @NumEs".
  			SQLAuxiliar = "Update TPosCarga set " & _
                    " ModoOperacion = " & NewModoOperacion.ToString
            If NewModoOperacion = 4 Then
                SQLAuxiliar += ", ModoActual = " & NewModoOperacion.ToString
            End If
            SQLAuxiliar += " Where NumPosCarga > 0 " & _
                    " and NumEs = @NumEs"
            sqlcmd.CommandText = SQLAuxiliar
            ' The command still holds parameters from earlier statements, so they are cleared
            ' before each new statement.
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            sqlcmd.ExecuteNonQuery()
        Catch
            trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=251&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
        End Try

        'Opcion que apaga los dispensarios en el caso que modo operacion sea = 4
        '*************************************************************
                If NewModoOperacion = 4 Then
                    Try
                        SQLAuxiliar = "Select NumDispensario, NumPosCarga, NumManguera1=isnull(NumManguera1, 0), NumManguera2=isnull(NumManguera2, 0), NumManguera3=isnull(NumManguera3, 0) " & _
                                                "From TPoscarga " & _
                                                "Where NumPosCarga > 0 " & _
                                                " and NumEs = @NumEs"
                        Titulo.Text = SQLAuxiliar
                        sqlcmd.CommandText = SQLAuxiliar
                        sqlcmd.Parameters.Clear()
                        sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                        ' By default a connection cannot run another command while a reader is
                        ' open. The rows are therefore copied into DatosAUX and the reader closed
                        ' before the inserts below.
                        dr = sqlcmd.ExecuteReader
                        DatosAUX.DataSource = dr
                        DatosAUX.DataBind()
                        dr.Close()
                        For X = 0 To DatosAUX.Items.Count - 1
                            ' The columns arrive in SELECT order. isnull turns a missing hose into
                            ' 0, so CInt always gets a number and a 0 skips that hose.
                            NumDispensario = CInt(DatosAUX.Items.Item(X).Cells(0).Text)
                            NumPc = CInt(DatosAUX.Items.Item(X).Cells(1).Text)
                            NumComb1 = CInt(DatosAUX.Items.Item(X).Cells(2).Text)
                            NumComb2 = CInt(DatosAUX.Items.Item(X).Cells(3).Text)
                            NumComb3 = CInt(DatosAUX.Items.Item(X).Cells(4).Text)
                            ' Writes up to three rows per position, one for each hose above 0. For
                            ' example, dispenser 3, position 5, with hoses 1, 2 and 0 produces two
                            ' rows with mode 4 and 'FUERA SERV'.
                            If NumComb1 > 0 Then 'Apaga el Dispesando en caso que exista
                                Try
                                    SQLAuxiliar = "Insert Into TEstadosDispensarios " & _
                                                "(NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Descripcion) " & _
                                                "Values (@NumEs, " & NumDispensario.ToString & ", " & NumPc.ToString & ", " & NumComb1.ToString & ", 4, 'FUERA SERV')"
                                    sqlcmd.CommandText = SQLAuxiliar
                                    sqlcmd.Parameters.Clear()
                                    sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                                    sqlcmd.ExecuteNonQuery()
                                Catch
                                    ' This Redirect ends the request by raising
                                    ' ThreadAbortException. The enclosing Catch also receives it,
                                    ' so the rollback and close there run as well.
                                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
                                End Try
                            End If

                            If NumComb2 > 0 Then 'Apaga el Dispesando en caso que exista
                                Try
                                    SQLAuxiliar = "Insert Into TEstadosDispensarios " & _
                                                "(NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Descripcion) " & _
                                                "Values (@NumEs, " & NumDispensario.ToString & ", " & NumPc.ToString & ", " & NumComb2.ToString & ", 4, 'FUERA SERV')"
                                    sqlcmd.CommandText = SQLAuxiliar
                                    sqlcmd.Parameters.Clear()
                                    sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                                    sqlcmd.ExecuteNonQuery()
                                Catch
                                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
                                End Try
                            End If

                            If NumComb3 > 0 Then 'Apaga el Dispesando en caso que exista
                                Try
                                    SQLAuxiliar = "Insert Into TEstadosDispensarios " & _
                                                "(NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Descripcion) " & _
                                                "Values (@NumEs, " & NumDispensario.ToString & ", " & NumPc.ToString & ", " & NumComb3.ToString & ", 4, 'FUERA SERV')"
                                    sqlcmd.CommandText = SQLAuxiliar
                                    sqlcmd.Parameters.Clear()
                                    sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
                                    sqlcmd.ExecuteNonQuery()
                                Catch
                                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
                                End Try
                            End If

                        Next
                    Catch
                        trans.Rollback()
                        Conn.Close()
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
                    End Try
                End If

        'Agrega Bitacora del evento de toda la Estacion
        Try
            ' One log row for the whole station, tied to the session user and station. The text
            ' comes from Bitacora, set above by Accion.
            SQLAuxiliar = "Insert Into TBitacoraCoves " & _
                            "(NumUsuarioCoves, NumEs, Descripcion) " & _
                            "Values (@NumUsuarioCoves, @NumEs, '" & Bitacora + "')"
            sqlcmd.CommandText = SQLAuxiliar
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.AddWithValue("@NumUsuarioCoves", Session("Usuario_COVES").ToString)
            sqlcmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            sqlcmd.ExecuteNonQuery()
        Catch
            trans.Rollback()
            Conn.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=118&ref=Cambio Modo Operacion: " + Request("Descripcion") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
        End Try


        'Realiza el Commit
        '*********************************
        Try
            ' The update, any hose states and the log row become visible together only here. A
            ' failed commit is rolled back, and the Finally closes the connection on both paths.
            trans.Commit()
        Catch
            trans.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQLAuxiliar))
        Finally
            Conn.Close()
        End Try

        '*********************************
        Response.Redirect("/coves/gasolinera/modooperacion/listar_modo_operacion.aspx")
    End Sub

    Private Sub BtnDetenerEstacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDetenerEstacion.Click
        ' Nothing changes yet. The stop runs only if the user confirms, through Mensaje_YesChoosed
        ' with the key "Desactivar".
        Mensaje.ShowConfirmation("Estas Seguro de DETENER Toda la Estacion de Servicio", "Desactivar", true, false)
    End Sub

    Private Sub BtnReactivarEstacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReactivarEstacion.Click
        ' As with stopping: "Activar" reaches CambiarEstacion only after the user confirms.
        Mensaje.ShowConfirmation("Estas Seguro de REACTIVAR Toda la Estacion de Servicio", "Activar", true, false)
    End Sub

    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        ' The key goes through unchanged, so it must be exactly "Activar" or "Desactivar" to
        ' select a mode in CambiarEstacion.
        CambiarEstacion(Key)
    End Sub
End Class
