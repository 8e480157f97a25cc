Imports System
Imports System.Web
Imports System.Data.SqlClient
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.SessionState


Public Class _error
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Msg As String = ""
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim Conexion As String = Application.Item("Conexion")
        Dim Ref As String
        ' This local Err hides the Visual Basic Err object throughout the method.
        Dim Err As String
        Dim Ref2 As String
        Dim Ref3 As String

        Err = Request("err")
        Ref = Request("ref")
        Ref2 = Request("ref2")
        Ref3 = Request("ref3")

        ' Both values come from the query string and are HTML-encoded before display.
        LError.Text = Server.HtmlEncode(Request("error"))
        LSQL.Text = Server.HtmlEncode(Request("sql"))
        ' err is matched as a number, but 0 as text, so a missing err is not taken for 0. 0 is
        ' what the pump control sends when the connection fails.
        Select Case Err

            Case "0" 'no se pudo conectar
                Label1.Text = "No se pudo Conectar a la Base de Datos"
                Label2.Text = Server.HtmlEncode(Ref)
                ' No query ran, so any sql text passed in is dropped.
                LSQL.Text = ""
            ' Leaves the headings empty and shows only LError and LSQL.
            Case 1 'cancelar
            Case -1
                Label1.Text = "Pagina Debug"
                Label2.Text = Server.HtmlEncode(Ref)
                Label3.Text = Server.HtmlEncode(Ref2)
                Label4.Text = Server.HtmlEncode(Ref3)
        End Select
    End Sub

End Class
