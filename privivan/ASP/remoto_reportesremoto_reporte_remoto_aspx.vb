' Builds the remote report page's controls in code: a post form holding a Crystal report viewer
' that is bound by ID to a report source placed after it in the same form. The first constructed
' instance fills shared state (the markup string resource and the file dependency list), and a
' shared flag stops later instances from repeating this. FrameworkInitialize then points the page
' at that resource, builds the control tree, registers the dependencies and turns on request
' validation, in that order.
Imports privivan
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CrystalDecisions.Web

Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Partial Public Class remoto_reportesremoto_reporte_remoto_aspx
    Inherits Global.privivan.reporte_remoto

    ''' <summary>
    ''' Shared across all instances of the page, so the setup in the constructor runs once and later
    ''' instances reuse its results.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/remoto/reportesremoto/reporte_remoto.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/remoto/reportesremoto/reporte_remoto.aspx"
            dependencies(1) = "~/remoto/reportesremoto/reporte_remoto.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is counted in seconds, so 30000000 is about 347 days and long report
        ' renders are not cut off.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False means handlers such as Page_Load are not wired by name, so the base class must
            ' attach its own handlers.
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCrystalReportViewer1() As CrystalReportViewer
        Dim viewer As New CrystalReportViewer()
        Me.CrystalReportViewer1 = viewer
        ' The theme skin is applied before the explicit settings so that those settings win over
        ' it.
        viewer.ApplyStyleSheetSkin(Me)
        viewer.ID = "CrystalReportViewer1"
        viewer.Height = New Unit(50.0R, UnitType.Pixel)
        viewer.ReportSourceID = "CrystalReportSource1"
        viewer.Width = New Unit(350.0R, UnitType.Pixel)
        Return viewer
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCrystalReportSource1() As CrystalReportSource
        Dim source As New CrystalReportSource()
        Me.CrystalReportSource1 = source
        source.ID = "CrystalReportSource1"
        Return source
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlforma() As HtmlForm
        Dim htmlForm As New HtmlForm()
        Me.forma = htmlForm
        htmlForm.ID = "forma"
        htmlForm.Method = "post"
        Dim viewer As CrystalReportViewer
        Dim source As CrystalReportSource
        Dim parser As IParserAccessor = htmlForm
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab))
        viewer = Me.__BuildControlCrystalReportViewer1()
        parser.AddParsedSubObject(viewer)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        source = Me.__BuildControlCrystalReportSource1()
        parser.AddParsedSubObject(source)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
        Return htmlForm
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As remoto_reportesremoto_reporte_remoto_aspx)
        Me.InitializeCulture()
        Dim htmlForm As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        ' Emits 262 characters from offset 0 of the string resource, the markup before the form,
        ' so the resource pointer must already be set.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 262, True))
        htmlForm = Me.__BuildControlforma()
        parser.AddParsedSubObject(htmlForm)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Later reads of the form, query string and cookies are then checked for dangerous input.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1581745357
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
