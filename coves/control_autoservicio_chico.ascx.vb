' Renders one self-service pump position as a small control showing amount, volume, prepayment,
' company initials and a state image. Callers set NumPosCarga and then call Cargar, which queries
' that position and fills the labels. Page_Load does nothing, so nothing is shown until Cargar
' runs.
Imports System.Web.UI.WebControls

Public Class control_autoservicio_chico
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Pump position to display, which must be set before Cargar because it is appended to the
    ''' query's where clause.
    ''' </summary>
    Public NumPosCarga As Integer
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
        'Introducir aquí el código de usuario para inicializar la página
    End Sub
    Sub Cargar()
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim Consulta As String 'para hacer las consultas
        'Criterios de busqueda
        Dim Conexion As String = Application.Item("Conexion")
        Dim Msg As String = ""
        Dim NoAut As Boolean = False
        Try
            Conn = New SqlClient.SqlConnection(Conexion)
            Conn.Open()
            Cmd.Connection = Conn
        Catch ex As Exception
            ' Redirects to the error page with err=0, which that page shows as a database
            ' connection failure.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0")
        End Try
        Try
            ' Returns only rows in operating mode 3 with NumEs above zero, joined to their
            ' company.
            Consulta = "Select Siglas, TPosCarga.NumEmpresa, NumPosCarga, EstadoActual, Producto, Monto, Volumen, Prepago From TPosCarga, TEmpresas Where " & _
                "TPosCarga.NumEmpresa = TEmpresas.NumEmpresa and ModoOperacion = 3 And NumEs > 0 And NumPosCarga = " & NumPosCarga.ToString
            Cmd.CommandText = Consulta
            Reader = Cmd.ExecuteReader()
            ' The result of Read is not checked, so when no row matches, the next field access
            ' throws and the Catch puts the message in LNoAut.
            Reader.Read()
            LMonto.Text = FormatCurrency(Reader("Monto"), 2)
            LVolumen.Text = FormatNumber(Reader("Volumen"), 2)
            If Reader("Prepago") > 0 Then
                LPrepago.Text = FormatCurrency(Reader("Prepago"), 2)
            Else
                LPrepago.Text = "&nbsp;"
            End If
            If Reader("NumEmpresa") = 0 Then
                LSiglas.Text = "&nbsp;"
            Else
                LSiglas.Text = Reader("Siglas")
            End If
            ' Image name is PC<position>-<state>, but state 1 with a prepayment uses 15 as the
            ' state, so position 4 in state 1 with a prepayment of 200 gives PC4-15.
            If Reader("EstadoActual").ToString = "1" And CDbl(Reader("Prepago")) > 0 Then
                ImagePosCarga.ImageUrl = "/coves/design/imgautoservicio/PC" + Reader("NumPosCarga").ToString + "-15"
            Else
                ImagePosCarga.ImageUrl = "/coves/design/imgautoservicio/PC" + Reader("NumPosCarga").ToString + "-" + Reader("EstadoActual").ToString
            End If

            'Segunda preventa
            If Reader("EstadoActual").ToString = "7" Or Reader("EstadoActual").ToString = "6" Then
                ' States 6 and 7 add a product letter, with 1 giving -M, 2 giving -P and 3 giving
                ' -D, so position 2 in state 7 with product 2 ends as PC2-7-P.jpg.
                Select Case Reader("Producto").ToString
                    Case "1"
                        ImagePosCarga.ImageUrl = ImagePosCarga.ImageUrl + "-M"
                    Case "2"
                        ImagePosCarga.ImageUrl = ImagePosCarga.ImageUrl + "-P"
                    Case "3"
                        ImagePosCarga.ImageUrl = ImagePosCarga.ImageUrl + "-D"
                End Select
                'no autorizado
            ElseIf Reader("EstadoActual").ToString = "11" And Not NoAut Then
                NoAut = True
            End If
            ' The extension is added last so that every suffix comes before it.
            ImagePosCarga.ImageUrl = ImagePosCarga.ImageUrl + ".jpg"
            If NoAut = True Then
                LNoAut.Text = LNoAut.Text + "<BGSOUND SRC='/coves/design/imgautoservicio/NoAutorizado.wav' >"
            End If
        Catch
            LNoAut.Text = Err.Description
        Finally
            If Not Reader Is Nothing Then Reader.Close()
            ' The reader is closed before the connection it reads from.
            Conn.Close()

        End Try
    End Sub
End Class
