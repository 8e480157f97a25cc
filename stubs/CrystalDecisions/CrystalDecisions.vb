' Stand-in for Crystal Reports (CrystalDecisions.*). Crystal Reports renders .rpt files; this stand-in
' renders no report: its viewer shows the report's file name and every parameter with its value(s),
' which is what the pages compute and hand over.
Imports System.Collections.Generic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace CrystalDecisions.Shared
    Public MustInherit Class ParameterValue
    End Class

    Public Class ParameterDiscreteValue
        Inherits ParameterValue
        Public Property Value As Object
    End Class

    Public Class ParameterValues
        Inherits List(Of ParameterValue)
    End Class

    Public Class ParameterField
        Public Property ParameterFieldName As String = ""
        Public ReadOnly Property CurrentValues As New ParameterValues
    End Class

    Public Class ParameterFields
        Inherits List(Of ParameterField)
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    ' The report a source loads: only its file name is kept (the .rpt is not read).
    Public Class ReportDocument
        Public Property FileName As String = ""
    End Class
End Namespace

Namespace CrystalDecisions.Web
    Public Class Report
        Inherits CrystalDecisions.CrystalReports.Engine.ReportDocument
    End Class

    ' Names the report file; renders nothing.
    Public Class CrystalReportSource
        Inherits Control
        Public ReadOnly Property Report As New Report
    End Class

    ' Shows the file name of the report its source names and each parameter with its values.
    Public Class CrystalReportViewer
        Inherits WebControl
        Public Property ReportSourceID As String = ""
        Public Property HasCrystalLogo As Boolean = True
        Public Property ParameterFieldInfo As New CrystalDecisions.Shared.ParameterFields

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim source As CrystalReportSource = TryCast(NamingContainer.FindControl(ReportSourceID), CrystalReportSource)
            writer.Write("<div id=""" & ClientID & """ class=""crystalreport"">")
            writer.Write("<div class=""reporte"">" & HttpUtility.HtmlEncode(If(source Is Nothing, "", source.Report.FileName)) & "</div>")
            writer.Write("<table class=""parametros"">")
            For Each campo As CrystalDecisions.Shared.ParameterField In ParameterFieldInfo
                Dim valores As New List(Of String)
                For Each valor As CrystalDecisions.Shared.ParameterValue In campo.CurrentValues
                    Dim discreto As CrystalDecisions.Shared.ParameterDiscreteValue = TryCast(valor, CrystalDecisions.Shared.ParameterDiscreteValue)
                    If discreto IsNot Nothing Then valores.Add(Convert.ToString(discreto.Value))
                Next
                writer.Write("<tr><td>" & HttpUtility.HtmlEncode(campo.ParameterFieldName) & "</td><td>" & HttpUtility.HtmlEncode(String.Join("|", valores)) & "</td></tr>")
            Next
            writer.Write("</table></div>")
        End Sub
    End Class
End Namespace
