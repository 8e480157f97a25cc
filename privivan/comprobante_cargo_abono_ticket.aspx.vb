Imports System.Data.SqlClient

' The ticket of a company's charge or credit (?NumMov=n): the station, the company, and the
' movement's type, folio, date, description and amount.
Public Class comprobante_cargo_abono_ticket
    Inherits System.Web.UI.Page

    Protected WithEvents LRazonSocialES As System.Web.UI.WebControls.Label
    Protected WithEvents LRFCES As System.Web.UI.WebControls.Label
    Protected WithEvents LRazonSocial As System.Web.UI.WebControls.Label
    Protected WithEvents LRFC As System.Web.UI.WebControls.Label
    Protected WithEvents LTipoMov As System.Web.UI.WebControls.Label
    Protected WithEvents LNumMov As System.Web.UI.WebControls.Label
    Protected WithEvents LFecha As System.Web.UI.WebControls.Label
    Protected WithEvents LDescripcion As System.Web.UI.WebControls.Label
    Protected WithEvents LMonto As System.Web.UI.WebControls.Label
    Protected WithEvents LCB As System.Web.UI.WebControls.Label
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The station is left-joined, so a movement with no station still returns a row, with
        ' isnull turning its name and RFC into empty texts; the inner joins return nothing when
        ' the company or movement type is missing.
        Dim sql As String = "Select RazonSocialES = isnull(TEstaciones.RazonSocial,''), RFCES = isnull(TEstaciones.RFC,''), TEmpresas.RazonSocial, TEmpresas.RFC, " & _
            "TipoMov = TTipoMov.Descripcion, TMovs.NumMov, TMovs.Fecha, TMovs.Descripcion, TMovs.Monto " & _
            "From TMovs Inner Join TEmpresas On TEmpresas.NumEmpresa = TMovs.NumEmpresa " & _
            "Inner Join TTipoMov On TTipoMov.TipoMov = TMovs.TipoMov " & _
            "Left Join TEstaciones On TEstaciones.NumEs = TMovs.NumEs " & _
            "Where TMovs.NumMov = @NumMov"
        Try
            Using cn As New SqlConnection(Application("Conexion"))
                cn.Open()
                Dim cmd As New SqlCommand(sql, cn)
                ' Val takes the leading number of the query text, so "12abc" gives 12, and a
                ' missing or non-numeric NumMov gives 0.
                cmd.Parameters.AddWithValue("@NumMov", CInt(Val(Request("NumMov"))))
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    ' Only the first row is read; when no movement matches, no label is filled and
                    ' no error is raised.
                    If dr.Read() Then
                        ' A null company or movement field can't become a label's text; that cast
                        ' fails and ends in the Catch.
                        LRazonSocialES.Text = dr("RazonSocialES")
                        LRFCES.Text = dr("RFCES")
                        LRazonSocial.Text = dr("RazonSocial")
                        LRFC.Text = dr("RFC")
                        LTipoMov.Text = dr("TipoMov")
                        LNumMov.Text = dr("NumMov")
                        LFecha.Text = FechaHora(dr("Fecha"))
                        LDescripcion.Text = dr("Descripcion")
                        ' FormatCurrency follows the current culture's currency format, unlike the
                        ' fixed day/month/year text FechaHora gives the date.
                        LMonto.Text = FormatCurrency(dr("Monto"))
                    End If
                End Using
            End Using
        Catch
            ' Every failure, from the connection to a field's conversion, redirects to the error
            ' page with back=-1, err=-1, the raw NumMov as ref, and the message passed with the
            ' query text through QuitarCambioDeLinea.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=" & Request("NumMov") & "&error=" & Codificar.QuitarCambioDeLinea(Err.Description, sql))
        End Try
    End Sub
End Class
