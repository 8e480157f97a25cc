' Renders a receipt-style page: a form holding an image, small-font labels separated by dotted
' rules, and captions such as Folio, Fecha and Monto, wrapped in markup read from a shared string
' resource. The constructor fills shared state once per type: the string resource and a list of
' four file dependencies. FrameworkInitialize then points the page at that resource, builds the
' control tree in document order, registers the dependencies and turns on request validation. Each
' label builder creates an empty label, stores it in an inherited field, applies the theme skin
' and sets its ID; no label text is set here.
Imports privivan
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class comunes_comprobante_cargo_abono_ticket_aspx
    Inherits privivan.comprobante_cargo_abono_ticket

    ''' <summary>
    ''' Shared across all instances, so only the first construction reads the resource and builds
    ''' the dependency list; later instances reuse both shared fields.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's string resource, read once; FrameworkInitialize attaches it to each
    ''' instance before the tree is built, because the first literal control is cut from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the four dependency paths, added to every request in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Runs on every construction, before the one-time block.
        Me.AppRelativeVirtualPath = "~/comunes/comprobante_cargo_abono_ticket.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB array bounds are inclusive, so (3) gives four slots, indexed 0 to 3; adding a
            ' fifth file means raising the bound.
            Dim dependencies(3) As String
            dependencies(0) = "~/comunes/comprobante_cargo_abono_ticket.aspx"
            dependencies(1) = "~/comunes/sql.aspx"
            dependencies(2) = "~/comunes/sql.aspx.vb"
            dependencies(3) = "~/comunes/comprobante_cargo_abono_ticket.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is reassigned on every construction, not only inside the
        ' one-time block.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means handlers such as Page_Load are not bound to page events by name, so
    ''' any handler must be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRazonSocialES() As Label
        ' The label is assigned to its field before the skin and ID are applied, so the field and
        ' the tree share the same instance.
        Dim ctrl As New Label()
        Me.LRazonSocialES = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRazonSocialES"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRFCES() As Label
        Dim ctrl As New Label()
        Me.LRFCES = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRFCES"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRazonSocial() As Label
        Dim ctrl As New Label()
        Me.LRazonSocial = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRazonSocial"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLRFC() As Label
        Dim ctrl As New Label()
        Me.LRFC = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRFC"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLTipoMov() As Label
        Dim ctrl As New Label()
        Me.LTipoMov = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTipoMov"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLNumMov() As Label
        Dim ctrl As New Label()
        Me.LNumMov = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LNumMov"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLFecha() As Label
        Dim ctrl As New Label()
        Me.LFecha = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LFecha"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLDescripcion() As Label
        Dim ctrl As New Label()
        Me.LDescripcion = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LDescripcion"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLMonto() As Label
        Dim ctrl As New Label()
        Me.LMonto = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LMonto"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLCB() As Label
        Dim ctrl As New Label()
        Me.LCB = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LCB"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlForm1() As HtmlForm
        Dim form As New HtmlForm()
        ' The form is stored in the Form1 field before its children are added.
        Me.Form1 = form
        form.ID = "Form1"
        form.Method = "post"
        ' These locals only receive the built labels; the order of AddParsedSubObject calls below
        ' fixes the rendered order.
        Dim razonSocialES, cb, rfcES, razonSocial, rfc, tipoMov, numMov, fecha, descripcion, monto As Label
        Dim parser As IParserAccessor = form
        ' This literal opens the size-1 font element that stays open across every label and is
        ' closed in the final literal of this method.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & "<img src=""/privivan/design/selvoto2010.gif"" width=""130""><br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""1"">" & vbCrLf & vbTab & vbTab & vbTab))
        razonSocialES = Me.__BuildControlLRazonSocialES()
        parser.AddParsedSubObject(razonSocialES)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab))
        rfcES = Me.__BuildControlLRFCES()
        parser.AddParsedSubObject(rfcES)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & "<br>" & vbCrLf & vbTab & vbTab & vbTab & ".................................<br>" & vbCrLf & vbTab & vbTab & vbTab))
        razonSocial = Me.__BuildControlLRazonSocial()
        parser.AddParsedSubObject(razonSocial)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab))
        rfc = Me.__BuildControlLRFC()
        parser.AddParsedSubObject(rfc)
        ' Each caption gets its own size-2 font element and is placed directly before the label it
        ' introduces, so moving a label means moving its caption literal with it.
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & ".................................<br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""2"">Tipo Movimiento:</font>"))
        tipoMov = Me.__BuildControlLTipoMov()
        parser.AddParsedSubObject(tipoMov)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & ".................................<br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""2"">Folio:</font>"))
        numMov = Me.__BuildControlLNumMov()
        parser.AddParsedSubObject(numMov)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""2"">Fecha:</font>"))
        fecha = Me.__BuildControlLFecha()
        parser.AddParsedSubObject(fecha)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""2"">Descripcion:</font>" & vbCrLf & vbTab & vbTab & vbTab))
        descripcion = Me.__BuildControlLDescripcion()
        parser.AddParsedSubObject(descripcion)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab & "<font size=""2"">Monto:</font>" & vbCrLf & vbTab & vbTab & vbTab))
        monto = Me.__BuildControlLMonto()
        parser.AddParsedSubObject(monto)
        parser.AddParsedSubObject(New LiteralControl("<br>" & vbCrLf & vbTab & vbTab & vbTab))
        ' LCB is added last, after Monto, with no caption before it.
        cb = Me.__BuildControlLCB()
        parser.AddParsedSubObject(cb)
        parser.AddParsedSubObject(New LiteralControl("<br></font>" & vbCrLf & vbTab & vbTab))
        Return form
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_comprobante_cargo_abono_ticket_aspx)
        ' Culture is set before any control is created, so anything built below runs under it.
        Me.InitializeCulture()
        Dim form As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        ' The two numbers select a span of the shared string resource. That span renders
        ' everything before the form, so SetStringResourcePointer must have run first.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1794, 290, True))
        form = Me.__BuildControlForm1()
        parser.AddParsedSubObject(form)
        ' Closes body and html after the form; the opening tags come from the resource span above.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Must precede the tree build, because the resource-based literal reads from this pointer.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Dependencies are attached after the tree is built, once per request.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Marks the request collections for validation, so suspicious input is rejected when those
        ' collections are read, not at this call.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Fixed hash identifying this page type; it has to change whenever the page's structure
        ' does.
        Return 1423301287
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Adds nothing of its own and passes request handling straight to the base page pipeline.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
