''' <summary>
''' Clears the idPrepago column of one station's rows in TPosCarga and then returns the user to the
''' operation-selection page. Page_Load opens a SQL Server connection from the application-wide
''' connection string and runs one parameterised UPDATE for the NumEs value in the request. On
''' success it redirects to selvoto_operacion.aspx and passes idenvalidar through unchanged. A
''' failure to connect or to update sends the user to the configured error page instead.
''' </summary>
Public Class clean
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Conexion As SqlClient.SqlConnection = Nothing
        Dim comando As New SqlClient.SqlCommand
        Dim Lquery As String = ""
        Dim ConexionSQL As String = Application("Conexion")
        Conexion = New SqlClient.SqlConnection(ConexionSQL)
        Try
            Conexion.Open()
            comando.Connection = Conexion
        Catch
            ' Redirect with one argument ends the response, so a failed connection stops the page
            ' before the update is attempted. The err=0 code and the ref text, built from the
            ' database and server names in application state, separate this case from the update
            ' failure below.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Lquery = "Update TPosCarga Set idPrepago='' Where NumPosCarga > 0 and NumEs = @NumEs"
            comando.CommandText = Lquery
            ' NumEs goes in as a bound parameter rather than being pasted into the SQL text, so
            ' its raw request value never becomes SQL.
            comando.Parameters.AddWithValue("@NumEs", Request("NumEs"))
            comando.ExecuteNonQuery()
        Catch
            ' err=-1 marks an update failure, and the query text goes to QuitarCambioDeLinea
            ' together with the error description.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Lquery))
        Finally
            ' Finally runs even when the Catch redirect ends the response, so the connection is
            ' closed on both success and error.
            Conexion.Close()
            Conexion = Nothing
        End Try
        ' This line is reached only when the update succeeded, because both error paths have
        ' already redirected.
        Response.Redirect("/privivan/selvoto_operacion.aspx?idenvalidar=" & Request("idenvalidar"))
    End Sub

End Class
