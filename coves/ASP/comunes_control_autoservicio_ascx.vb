Imports coves
Namespace Global.ASP
''' <summary>
''' Built from the ascx markup and derived from the code-behind class. It creates the child controls
''' and gives them the fields the code-behind uses.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class comunes_control_autoservicio_ascx
    Inherits Global.coves.control_autoservicio_chico

    ''' <summary>
    ''' Shared, so the first instance created in the application domain sets it, and every later
    ''' instance sees it already True.
    ''' </summary>
    Private Shared __initialized As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor runs before the virtual path is set, so the base class cannot see
        ' that path during its own construction.
        MyBase.New()
        ' The path names control_autoservicio_chico.ascx, not a file matching this class name.
        ' URLs relative to the control resolve against this path, so it must match where the
        ' markup actually lives.
        Me.AppRelativeVirtualPath = "~/comunes/control_autoservicio_chico.ascx"
        ' The branch only raises the flag and does no other one-time setup, so each construction
        ' does the same work.
        If Not __initialized Then
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Events are wired with Handles clauses, so the page is not asked to bind Page_Load and
    ''' similar methods by name.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlImagePosCarga() As Global.System.Web.UI.WebControls.Image
        Dim ctrl As New Global.System.Web.UI.WebControls.Image()
        ' The base-class field is assigned before the control is configured or added. Code in
        ' control_autoservicio_chico therefore reaches the same instance that ends up in the tree.
        Me.ImagePosCarga = ctrl
        ' The skin is applied before the properties below, so the values set here override the
        ' skin's values.
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "ImagePosCarga"
        ' Shown until Cargar replaces the URL.
        ctrl.ImageUrl = "/coves/design/imgautoservicio/PC1-15.jpg"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLMonto() As Global.System.Web.UI.WebControls.Label
        Dim ctrl As New Global.System.Web.UI.WebControls.Label()
        Me.LMonto = ctrl
        ' The skin comes from the hosting page's theme, not the user control's. The skin is
        ' applied before the ID is set.
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LMonto"
        ' The placeholder goes in as a child literal. A Label with child controls renders those
        ' children instead of its Text.
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        ' Setting Text in Cargar replaces this placeholder literal.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("$100.00"))
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLVolumen() As Global.System.Web.UI.WebControls.Label
        Dim ctrl As New Global.System.Web.UI.WebControls.Label()
        Me.LVolumen = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LVolumen"
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        ' Unlike the amount and prepaid placeholders, this one has no currency sign.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("7.80"))
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLPrepago() As Global.System.Web.UI.WebControls.Label
        Dim ctrl As New Global.System.Web.UI.WebControls.Label()
        Me.LPrepago = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LPrepago"
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("$250.00"))
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLSiglas() As Global.System.Web.UI.WebControls.Label
        Dim ctrl As New Global.System.Web.UI.WebControls.Label()
        Me.LSiglas = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LSiglas"
        Dim parser As Global.System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("DORVALIO"))
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLNoAut() As Global.System.Web.UI.WebControls.Label
        Dim ctrl As New Global.System.Web.UI.WebControls.Label()
        Me.LNoAut = ctrl
        ctrl.ApplyStyleSheetSkin(Me.Page)
        ctrl.ID = "LNoAut"
        ' Hidden from the start: whatever Cargar writes here, error text or sound markup, is not
        ' rendered while Visible stays False.
        ctrl.Visible = False
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_control_autoservicio_ascx)
        Dim imagen As Global.System.Web.UI.WebControls.Image
        Dim monto, volumen, prepago, siglas, noAut As Global.System.Web.UI.WebControls.Label
        ' The parser is the user control itself, so each AddParsedSubObject appends to its
        ' Controls in call order. That call order is the render order.
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        ' This opens an outer bordered one-cell table, then an inner table whose first row centres
        ' the image.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<table border=""1"" cellpadding=""0"" cellspacing=""0"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><table>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        imagen = Me.__BuildControlImagePosCarga()
        parser.AddParsedSubObject(imagen)
        ' The amount and volume rows are right-aligned in size-1 Verdana. Each literal closes the
        ' previous cell and row and opens the next label's cell.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right""><FONT size=""1"" face=""Verdana"">"))
        monto = Me.__BuildControlLMonto()
        parser.AddParsedSubObject(monto)
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</FONT></td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right""><FONT size=""1"" face=""Verdana"">"))
        volumen = Me.__BuildControlLVolumen()
        parser.AddParsedSubObject(volumen)
        ' The prepaid row adds a LimeGreen colour and bold. The <b> and <FONT> opened here are
        ' closed by the literal after the label.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</FONT></td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right""><FONT color=""LimeGreen"" size=""1"" face=""Verdana""><b>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        prepago = Me.__BuildControlLPrepago()
        parser.AddParsedSubObject(prepago)
        ' The siglas row uses the same green bold style, but centred instead of right-aligned.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</b></FONT></td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle""><FONT color=""LimeGreen"" size=""1"" face=""Verdana""><b>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        siglas = Me.__BuildControlLSiglas()
        parser.AddParsedSubObject(siglas)
        ' This closes the siglas cell, the inner table and the outer table in that order. Any new
        ' row must be inserted before this literal.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</b></FONT></td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "</table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf))
        ' LNoAut sits after the closing table, outside the pump box.
        noAut = Me.__BuildControlLNoAut()
        parser.AddParsedSubObject(noAut)
        ' A trailing newline ends the control's output after the hidden label.
        parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        ' The base setup runs first, then the control tree is built.
        MyBase.FrameworkInitialize()
        ' The tree is built only after the base initialisation has run. The build methods assign
        ' base-class fields, so those fields are Nothing until this call returns.
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
