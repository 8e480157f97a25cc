Imports coves
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace Global.ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class gasolinera_modooperacion_modo_operacion_aspx
        Inherits Global.coves.modo_operacion

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            ' The path is assigned on every construction; the shared resource and dependency list
            ' below are filled only once per type.
            Me.AppRelativeVirtualPath = "~/gasolinera/modooperacion/modo_operacion.aspx"
            ' __initialized is Shared, so only the first instance reads the string resource and
            ' builds the dependency list, and later instances reuse the shared fields.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(1) creates two elements, indexes 0 and 1: the markup file and its
                ' code-behind.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/gasolinera/modooperacion/modo_operacion.aspx"
                dependencies(1) = "~/gasolinera/modooperacion/modo_operacion.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds and is set on every instance, unlike the block above.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' With False, the framework does not wire Page_Load by name; the code-behind binds its
        ''' handlers through Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlForm1() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            Me.Form1 = ctrl
            ctrl.ID = "Form1"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = ctrl
            ' The form's only child is a whitespace literal, so it holds no server controls.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As gasolinera_modooperacion_modo_operacion_aspx)
            Me.InitializeCulture()
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' The markup before the form is taken from the shared string resource at the given
            ' offset and length, so SetStringResourcePointer must already have run.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6344, 414, True))
            form = Me.__BuildControlForm1()
            parser.AddParsedSubObject(form)
            ' Closes the body and html elements after the form.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before __BuildControlTree, whose resource-based literal reads from this
            ' pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for form, query string and cookie values when they are
            ' read later.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -511707810
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
