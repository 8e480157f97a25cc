Imports System.Data.SqlClient

' Code-behind of conexiones.aspx (ASP.conexiones_aspx): the connection state of the centres,
' dispensers and printers, the program versions, the next send, the last tank-gauge (Veeder)
' connection and the client's own address.
Public Class conexiones
    Inherits System.Web.UI.Page

    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents DatosCentros As System.Web.UI.WebControls.DataGrid
    Protected WithEvents DatosDispensarios As System.Web.UI.WebControls.DataGrid
    Protected WithEvents DatosImpresoras As System.Web.UI.WebControls.DataGrid
    Protected WithEvents DatosVersiones As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LProximoEnvio As System.Web.UI.WebControls.Label
    Protected WithEvents LUltimaConexionVeeder As System.Web.UI.WebControls.Label
    Protected WithEvents LMiIp As System.Web.UI.WebControls.Label
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Cn As SqlConnection = Nothing
        Dim Sql As String = ""
        Try
            ' Each request opens its own connection from the application-level connection string,
            ' and every query below shares it until the Finally block closes it.
            Cn = New SqlConnection(Application("Conexion"))
            Cn.Open()
        Catch
            ' Response.Redirect ends the request here, so the queries below never run if the
            ' connection could not be opened.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Centre 0 and rows whose description is 'BORRADO.' are left out of the grid, and
            ' IPClientes is renamed IP.
            Sql = "Select NumCentro, Descripcion, IPClientes As IP, EstadoConexion From TCentrosSelvoto Where NumCentro > 0 and Descripcion <> 'BORRADO.' Order By NumCentro"
            Llenar(Cn, DatosCentros, Sql)
            Sql = "Select NumDispensario, Descripcion, DireccionIP, EstadoConexion From TDispensarios Order By NumDispensario"
            Llenar(Cn, DatosDispensarios, Sql)
            Sql = "Select NumImpresora, Descripcion, NombreODireccion, EstadoConexion From TImpresoras Order By NumImpresora"
            Llenar(Cn, DatosImpresoras, Sql)
            ' Select * lets the versions grid show whatever columns TVersiones holds.
            Sql = "Select * From TVersiones"
            Llenar(Cn, DatosVersiones, Sql)
            Sql = "Select Variable, Valor From TConfiguracion Where Variable in ('ProximoEnvio', 'UltimaConexionVeeder')"
            ' Both settings come back in one query as Variable/Valor rows, and Valor picks each
            ' one out of that table in memory.
            Dim t As DataTable = Tabla(Cn, Sql)
            LProximoEnvio.Text = "Proximo Envio: " + Valor(t, "ProximoEnvio")
            LUltimaConexionVeeder.Text = "Ultima Conexion Veeder: " + Valor(t, "UltimaConexionVeeder")
        Catch
            ' Sql still holds the last query assigned before the failure, so the error page
            ' receives the statement that failed.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            Cn.Close()
        End Try
        ' REMOTE_ADDR is the address the request arrived from, which is a proxy's address if one
        ' sits in front of the server.
        LMiIp.Text = "Mi IP: " + Request.ServerVariables("REMOTE_ADDR")
    End Sub

    Private Shared Function Tabla(ByVal Cn As SqlConnection, ByVal Sql As String) As DataTable
        Dim t As New DataTable()
        ' Fill leaves an already open connection open, so the same connection serves each
        ' following query.
        Dim adp As New SqlDataAdapter(Sql, Cn)
        adp.Fill(t)
        Return t
    End Function

    Private Shared Sub Llenar(ByVal Cn As SqlConnection, ByVal grid As System.Web.UI.WebControls.DataGrid, ByVal Sql As String)
        grid.DataSource = Tabla(Cn, Sql).DefaultView
        grid.DataBind()
    End Sub

    Private Shared Function Valor(ByVal t As DataTable, ByVal variable As String) As String
        ' If several rows match, only the first is used, and a missing variable yields an empty
        ' string rather than an error.
        Dim filas() As DataRow = t.Select("Variable = '" + variable + "'")
        If filas.Length = 0 Then Return ""
        Return filas(0)("Valor").ToString()
    End Function
End Class
