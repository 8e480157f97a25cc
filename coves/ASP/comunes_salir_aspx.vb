' Serves ~/comunes/salir.aspx as a page built on the salir base class, and its only markup is a
' literal that closes the browser window. The constructor fills shared caches once per process.
' FrameworkInitialize then uses those caches to set the string resource, build the control tree
' and register file dependencies before the request is processed.
Imports coves
Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class comunes_salir_aspx
    Inherits Global.coves.salir

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/comunes/salir.aspx"
        ' The shared flag makes the resource read and the dependency wrapping run only for the
        ' first instance, and later instances reuse the cached objects.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/comunes/salir.aspx"
            dependencies(1) = "~/comunes/salir.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds and is set on every construction, not only the
        ' first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False stops handlers from being wired by method name, so the base class's Handles
    ''' clauses attach Page_Load instead.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_salir_aspx)
        Me.InitializeCulture()
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<html>" & vbCrLf & vbTab & "<head>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab & "<script>" & vbCrLf & vbTab & "window.close();" & vbTab & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so later reads of the form, query string or cookies are
        ' checked for markup.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1236230536
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
