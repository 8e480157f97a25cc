Imports System.Data.SqlClient
Partial Class modo_operacion
    Inherits System.Web.UI.Page


#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTA: el Diseñador de Web Forms requiere el método siguiente
    'No debe eliminarse o moverse.
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Changes one charging position's operation mode and redirects to the list page. The order is:
    ''' optional login, permission check, connection and transaction, station lookup, old mode
    ''' description, update, hose rows for mode 4, new mode description, log row, then commit. Each
    ''' failure redirects to PaginaError with an err code, and Response.Redirect(url) ends the
    ''' response, so later steps do not run.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PosCargas As Array
        Dim linea As Integer
        Dim manguera1 As Integer
        Dim manguera2 As Integer
        Dim dispensario As Integer
        Dim cDescripcion As String
        Dim modoactual As Integer
        Dim NumEs As Integer
        Dim Producto1 As Integer
        Dim Producto2 As Integer
        Dim TranReporte As SqlClient.SqlTransaction
        Dim dcReporte As SqlClient.SqlCommand
        Dim drReporte As SqlClient.SqlDataReader
        Dim cReporte As SqlClient.SqlConnection
        Dim strSql As String
        Dim strcadenagas As String
        ' Set on every request before the session checks, so it is stored even when the user is
        ' redirected away.
        Session("Action") = "/coves/gasolinera/modooperacion/modo_operacion.aspx?algo=0"
        ' When Bandera is "1", the request carries the login fields, and the session user,
        ' nickname and station are refilled from AccesoCoves.
        If Request("Bandera") = "1" Then
            'Creamos el objeto de clase acceso
            Dim objAcceso = New AccesoCoves()
            objAcceso.ValidarUsuarioCOVES(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_COVES") = objAcceso.NumUsuarioCOVES
            Session("SobreNombre") = objAcceso.SobreNombre
            Session("NumEs") = Request("NumEs")
        End If
        ' A missing or non-numeric user id, meaning no login or a failed validation, sends the
        ' user to the login page with session=1.
        If Not IsNumeric(Session("Usuario_COVES")) Then
            Response.Redirect("/coves/coves.aspx?session=1")
        End If
        '1.- Validamos que el usuario tenga permisos para Cambio de Modo de operación
        Dim objAccesoX = New AccesoCoves()
        ' Permiso's result is 0 or -1 as labelled; 1, and any other value since there is no Case
        ' Else, continues to the database work.
        Select Case objAccesoX.Permiso(Application("Conexion"), Session("Usuario_COVES"), 71)
            Case 0 'No se pudo validar el permiso
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" +
                                  encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1 'El usuario no tiene permisos
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Cambio de Modo de operación   "
                Session("mensaje3") = "Opcion: Cambio de Modo de operación   "
                Response.Redirect("/coves/coves.aspx?mensaje=1")
            Case 1
        End Select
        ' The objects start as Nothing so the Catch blocks below can refer to them whichever step
        ' failed.
        cReporte = Nothing
        TranReporte = Nothing
        drReporte = Nothing
        dcReporte = New SqlClient.SqlCommand
        strSql = ""
        'Asignando valores a los objetos de la conexión
        strcadenagas = Application("Conexion")
        ' The connection, transaction and command are bound together, so every later statement
        ' runs in one transaction that is committed only at the end.
        Try
            cReporte = New SqlClient.SqlConnection(strcadenagas)
            'abriendo la conexion a base de datos
            cReporte.Open()
            'empezamos la transacion
            TranReporte = cReporte.BeginTransaction()
            dcReporte.Connection = cReporte
            dcReporte.Transaction = TranReporte
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            strSql = "Select NumEs, RazonSocial From TEstaciones Where NumEs = @NumEs"
            dcReporte.Parameters.Clear()
            ' The session station is parameterized here; the NumEs read back is then concatenated
            ' into the later SQL strings.
            dcReporte.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            dcReporte.CommandText = strSql
            drReporte = dcReporte.ExecuteReader
            ' Read's result is not checked: with no matching station, reading NumEs throws, and
            ' the Catch redirects with err=19.
            drReporte.Read()
            NumEs = drReporte("NumEs")
            drReporte.Close()
        Catch
            cReporte.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=19&ref=" + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        End Try

        ' PosCargaModo has the form position-mode; for example "3-4" gives linea 3 and modoactual
        ' 4 through Integer conversion.
        PosCargas = Split(Request("PosCargaModo"), "-")
        linea = PosCargas(0)
        modoactual = PosCargas(1)

        Try
            ' The subquery maps the position's stored ModoOperacion code to its TTModoOperPc
            ' description. It runs before the update, so cDescripcion starts with the old mode's
            ' text.
            strSql = "Select ModoOperPc = (Select Descripcion From TTModoOperPc Where ModoOperPc = TPosCarga.ModoOperacion) From TPosCarga " &
                       " Where NumPosCarga = " & linea.ToString & " and NumEs = " & NumEs.ToString
            dcReporte.CommandText = strSql
            drReporte = dcReporte.ExecuteReader
            drReporte.Read()
            cDescripcion = "Cambio Modo Operacion: " & Trim(drReporte("ModoOperPc"))
        Catch
            drReporte.Close()
            TranReporte.Rollback()
            cReporte.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=Cambio Modo Operacion: " + Request("Descripcion") + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        Finally
            ' Finally closes the reader on both paths; closing an already closed SqlDataReader has
            ' no effect.
            drReporte.Close()
        End Try

        Try
            ' ModoOperacion is always set, and ModoActual too only for mode 4. With "3-4" the
            ' statement is "Update TPosCarga set ModoOperacion = 4, ModoActual = 4 Where
            ' NumPosCarga = 3 and NumEs = <station>"; with "3-1" only ModoOperacion = 1 is set.
            strSql = "Update TPosCarga set  ModoOperacion = " & modoactual.ToString
            If modoactual = 4 Then
                strSql = strSql & ", ModoActual = " & modoactual.ToString
            End If
            strSql = strSql & " Where NumPosCarga = " & linea.ToString & " and NumEs = " & NumEs.ToString
            dcReporte.CommandText = strSql
            dcReporte.ExecuteNonQuery()
        Catch
            TranReporte.Rollback()
            cReporte.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=251&ref=" + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        End Try

        ' For mode 4, each of the position's two hoses with a number above zero gets a
        ' TEstadosDispensarios row with mode 4 and 'FUERA SERV'. isnull turns a missing hose
        ' number into 0, so that hose is skipped.
        If modoactual = 4 Then 'LO MANDAMOS A INACTIVO
            Try
                strSql = "Select NumDispensario, Producto1, " &
                          "Producto2, " &
                          "NumManguera1=isnull(NumManguera1, 0), " &
                          "NumManguera2=isnull(NumManguera2, 0) " &
                          "From TPoscarga Where NumPosCarga = " & linea.ToString & " and NumEs = " & NumEs.ToString
                dcReporte.CommandText = strSql
                drReporte = dcReporte.ExecuteReader
                drReporte.Read()
                dispensario = drReporte("NumDispensario")
                Producto1 = drReporte("Producto1")
                Producto2 = drReporte("Producto2")
                manguera1 = drReporte("NumManguera1")
                manguera2 = drReporte("NumManguera2")
                ' The reader must be closed before ExecuteNonQuery on the same connection, which
                ' allows one open reader at a time.
                drReporte.Close()

                If manguera1 > 0 Then
                    Try
                        strSql = "Insert Into TEstadosDispensarios (NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Descripcion) " &
                                 "Values (" & NumEs.ToString & ", " & dispensario.ToString & ", " & linea.ToString & ", " & manguera1.ToString & ", 4, 'FUERA SERV')"
                        dcReporte.CommandText = strSql
                        dcReporte.ExecuteNonQuery()
                    Catch
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" +
                                          encripta.QuitarCambioDeLinea(Err.Description, strSql))
                    End Try
                End If

                If manguera2 > 0 Then
                    Try
                        strSql = "Insert Into TEstadosDispensarios (NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Descripcion) " &
                                 "Values (" & NumEs.ToString & ", " & dispensario.ToString & ", " & linea.ToString & ", " & manguera2.ToString & ", 4, 'FUERA SERV')"
                        dcReporte.CommandText = strSql
                        dcReporte.ExecuteNonQuery()
                    Catch
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" +
                                          encripta.QuitarCambioDeLinea(Err.Description, strSql))
                    End Try
                End If

            Catch
                drReporte.Close()
                TranReporte.Rollback()
                cReporte.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + "&error=" +
                                  encripta.QuitarCambioDeLinea(Err.Description, strSql))
            End Try
        End If

        Try
            ' This is the same query as before, now after the update, so it yields the new
            ' description. cDescripcion becomes "Cambio Modo Operacion: <old>-<new>".
            strSql = "Select ModoOperPc = (Select Descripcion From TTModoOperPc Where ModoOperPc = TPosCarga.ModoOperacion) From TPosCarga " &
                       " Where NumPosCarga = " & linea.ToString & " and NumEs = " & NumEs.ToString
            dcReporte.CommandText = strSql
            drReporte = dcReporte.ExecuteReader
            drReporte.Read()
            cDescripcion = cDescripcion & "-" & Trim(drReporte("ModoOperPc"))
        Catch
            drReporte.Close()
            TranReporte.Rollback()
            cReporte.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=Cambio Modo Operacion: " + Request("Descripcion") + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        Finally
            drReporte.Close()
        End Try

        Try
            ' The log row is written inside the same transaction, so it is committed or lost
            ' together with the mode change.
            strSql = "Insert Into TBitacoraCoves (NumUsuarioCoves, NumEs, NumPosCarga, Descripcion) " &
                      "Values (@NumUsuarioCoves, @NumEsBitacora, " & linea.ToString & ", @Descripcion)"
            ' Clears the @NumEs parameter left from the station query, since the command object is
            ' reused.
            dcReporte.Parameters.Clear()
            dcReporte.Parameters.AddWithValue("@NumUsuarioCoves", Session("Usuario_COVES").ToString)
            dcReporte.Parameters.AddWithValue("@NumEsBitacora", Session("NumEs").ToString)
            ' If() turns a Nothing description into an empty string.
            dcReporte.Parameters.AddWithValue("@Descripcion", If(cDescripcion, String.Empty))
            dcReporte.CommandText = strSql
            dcReporte.ExecuteNonQuery()
        Catch
            TranReporte.Rollback()
            cReporte.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=118&ref=Cambio Modo Operacion: " + Request("Descripcion") + "&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        End Try

        Try
            ' The commit makes the update, the hose rows and the log row permanent together.
            TranReporte.Commit()
        Catch
            TranReporte.Rollback()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" +
                              encripta.QuitarCambioDeLinea(Err.Description, strSql))
        Finally
            ' The connection is closed whether the commit succeeds or fails.
            cReporte.Close()
        End Try

        ' Reached only when no earlier redirect has ended the request.
        Response.Redirect("/coves/gasolinera/modooperacion/listar_modo_operacion.aspx")

    End Sub

End Class
