Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI


Public Class redirigir_a_centro
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTA: el Diseñador de Web Forms requiere el siguiente marcador de posición de declaración.
    'No se debe eliminar o mover.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        If Request("NumCentro") <> "" Then
            Try
                Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
                Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            Catch
                ' Redirect ends the request, so nothing below runs after a failure.
                Response.Redirect(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try

            '----- Inicio de conexión a la base -------------------------
            Dim c As New SqlClient.SqlCommand()
            Dim Cn As SqlClient.SqlConnection = Nothing
            Dim Sql As String, pos As Integer
            Dim dr As SqlClient.SqlDataReader = Nothing

            Dim Conex As String = Application("Conexion")
            Sql = ""
            Try
                Cn = New SqlClient.SqlConnection(Conex)
                Cn.Open()
                c.Connection = Cn
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            End Try
            '------------- FIN -----------------------------------------------------

            ' Consulta la IP del Centro para saber si el cliente pertenece a la misma sucursal.
            Try
                Sql = "Select * From TCentrosSelvoto Where NumCentro = @NumCentro"
                c.CommandText = Sql
                c.Parameters.AddWithValue("@NumCentro", Request("NumCentro"))
                dr = c.ExecuteReader
                ' Only the first matching row is used. If none matches, reading the column
                ' throws and the error page is shown.
                dr.Read()
                Session("al") = "http://" + dr("IPClientes").ToString.Trim + "/centro/remotogas/movil_remotogas.aspx"
                Session("ad") = Session("idenvalidar")
            Catch
                Cn.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                ' The first reader must be closed before the same command and connection run
                ' the next query, because a connection allows only one open reader.
                If dr IsNot Nothing Then
                    dr.Close()
                End If
            End Try

            Try
                Sql = "Select NumEs From TEstaciones Where NumEs > 0"
                c.CommandText = Sql
                dr = c.ExecuteReader
                dr.Read()
                ' The first row with NumEs above zero gives the station number.
                Session("na") = dr("NumEs")
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
            Finally
                dr.Close()
                Cn.Close()
                Cn = Nothing
            End Try


            pos = InStr(UCase(Request.Url.ToString), "HTTP://")

            Dim sh As Integer = InStr(UCase(Mid(Request.Url.ToString, (pos + 7))), "/")
            Session("re") = "http://" + Mid(Request.Url.ToString, pos + 7, sh - 1) + "/privivan/selvoto_operacion.aspx"

        End If
    End Sub

    Protected WithEvents ad As System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents al As System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents re As System.Web.UI.HtmlControls.HtmlInputHidden

End Class
