Imports System.Web.UI.WebControls

Namespace privivan
    ' One condition of a report: the panel matching CTipoCondicion is shown (1 a date range,
    ' 2 one date, 3 text, 4 a number); the hidden fields keep the report column and SQL parameter.
    Partial Public Class condicion_reporte
        Inherits System.Web.UI.UserControl

        Protected WithEvents LDateTime1 As Label
        Protected WithEvents CFechaInicial As System.Web.UI.HtmlControls.HtmlInputText
        Protected WithEvents CHoraInicial As TextBox
        Protected WithEvents LDateTime2 As Label
        Protected WithEvents CFechaFinal As System.Web.UI.HtmlControls.HtmlInputText
        Protected WithEvents CHoraFinal As TextBox
        Protected WithEvents VFechaInicial As RequiredFieldValidator
        Protected WithEvents VHoraInicial As RequiredFieldValidator
        Protected WithEvents REFechaInicial As CompareValidator
        Protected WithEvents REHoraInicial As RegularExpressionValidator
        Protected WithEvents VFechaFinal As RequiredFieldValidator
        Protected WithEvents VHoraFinal As RequiredFieldValidator
        Protected WithEvents REFechaFinal As CompareValidator
        Protected WithEvents REHoraFinal As RegularExpressionValidator
        ''' <summary>
        ''' Holds the start and end date and hour inputs, with their validators, used when
        ''' CTipoCondicion is "1".
        ''' </summary>
        Protected WithEvents PanelFechasBetween As Panel
        Protected WithEvents LDateTime As Label
        Protected WithEvents CFecha As System.Web.UI.HtmlControls.HtmlInputText
        Protected WithEvents CHora As TextBox
        Protected WithEvents Requiredfieldvalidator1 As RequiredFieldValidator
        Protected WithEvents Requiredfieldvalidator2 As RequiredFieldValidator
        Protected WithEvents Comparevalidator1 As CompareValidator
        Protected WithEvents Regularexpressionvalidator1 As RegularExpressionValidator
        ''' <summary>
        ''' Holds the single date and hour used when CTipoCondicion is "2".
        ''' </summary>
        Protected WithEvents PanelFechaMenorMayor As Panel
        Protected WithEvents LChar As Label
        Protected WithEvents CCharr As TextBox
        Protected WithEvents VRazonSocial As RegularExpressionValidator
        Protected WithEvents PanelChar As Panel
        Protected WithEvents LFloat As Label
        Protected WithEvents CFloat As TextBox
        Protected WithEvents Regularexpressionvalidator2 As RegularExpressionValidator
        Protected WithEvents PanelFloat As Panel
        Protected WithEvents Label1 As Label
        ''' <summary>
        ''' These values are not user input. CNumColumnaReporte and LNombreParametroSQL carry the
        ''' report column and SQL parameter name, and CTipoCondicion selects the panel.
        ''' </summary>
        Protected WithEvents CNumColumnaReporte As TextBox
        Protected WithEvents CTipoCondicion As TextBox
        Protected WithEvents LNombreParametroSQL As Label

        ''' <summary>
        ''' This runs at PreRender, after load and postback events. A CTipoCondicion value set
        ''' during those events still decides which panel renders.
        ''' </summary>
        Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
            ' Only the exact text "1" to "4" matches. Any other value, such as an empty string or
            ' " 1", hides all four panels, and at most one panel is ever visible.
            PanelFechasBetween.Visible = CTipoCondicion.Text = "1"
            PanelFechaMenorMayor.Visible = CTipoCondicion.Text = "2"
            PanelChar.Visible = CTipoCondicion.Text = "3"
            PanelFloat.Visible = CTipoCondicion.Text = "4"
        End Sub
    End Class
End Namespace
