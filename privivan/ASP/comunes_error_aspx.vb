' Builds and renders an error page made of eight child controls: four plain labels, two red
' labels, a data grid, and a form holding a hidden download link. The first constructor call
' caches the page's string resource and its file dependencies in shared fields.
' FrameworkInitialize then builds the control tree and attaches a render delegate that mixes
' stored and literal table markup with the children, picking each child by index. Because of this,
' the order in which __BuildControlTree adds children must match the indexes used in
' __Render__control1.
Imports privivan
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Global.ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class comunes_error_aspx
	Inherits privivan._error

    ''' <summary>
    ''' These are shared by every instance and filled only by the first constructor call, so later
    ''' pages reuse the same resource and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
	Public Sub New()
        Me.AppRelativeVirtualPath = "~/comunes/error.aspx"
        ' The virtual path is set on every instance, but the shared fields are filled only while
        ' __initialized is still False.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' A Visual Basic upper bound of 3 gives four slots, indexes 0 to 3, one for each file
            ' listed below.
            Dim dependencies(3) As String
            dependencies(0) = "~/comunes/error.aspx"
            dependencies(1) = "~/comunes/sql.aspx"
            dependencies(2) = "~/comunes/sql.aspx.vb"
            dependencies(3) = "~/comunes/error.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' This is set on every construction, not only the first one.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means page event handlers are not wired up automatically by method name.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel1() As Label
        Dim ctrl As New Label()
        ' The field is assigned before styling, so page code works with the same instance that is
        ' added to the tree.
        Label1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label1"
        ctrl.Font.Bold = True
        ' RGB (0, 0, 192) gives a dark blue, combined with bold, larger, Verdana text.
        ctrl.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
        ctrl.Font.Size = FontUnit.Larger
        Dim fontInfo As FontInfo = ctrl.Font
        ' An upper bound of 0 gives a one-element array holding the single font name.
        Dim fontNames(0) As String
        fontNames(0) = "Verdana"
        fontInfo.Names = fontNames
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel2() As Label
        Dim ctrl As New Label()
        ' Label2, Label3 and Label4 get only a skin and an ID here; nothing in this file gives
        ' them text or styling.
        Label2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label2"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel3() As Label
        Dim ctrl As New Label()
        Label3 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label3"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel4() As Label
        Dim ctrl As New Label()
        Label4 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label4"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLError() As Label
        Dim ctrl As New Label()
        LError = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LError"
        ' LError and LSQL are the only labels drawn in red.
        ctrl.ForeColor = System.Drawing.Color.Red
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLSQL() As Label
        Dim ctrl As New Label()
        LSQL = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSQL"
        ctrl.ForeColor = System.Drawing.Color.Red
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControldg() As DataGrid
        Dim ctrl As New DataGrid()
        dg = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "dg"
        ctrl.Font.Size = FontUnit.Smaller
        __BuildControl__control2(ctrl.HeaderStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnLID() As HyperLink
        Dim ctrl As New HyperLink()
        BtnLID = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "BtnLID"
        ' The link starts hidden, and while Visible is False, RenderControl writes nothing for it.
        ctrl.Visible = False
        ctrl.NavigateUrl = "/privivan/utilerias/TC.exe"
        Dim parser As IParserAccessor = ctrl
        ' This literal becomes the link's visible text.
        parser.AddParsedSubObject(New LiteralControl("Descargar Terminal Vellaro (LID)"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlforma() As HtmlForm
        Dim ctrl As New HtmlForm()
        forma = ctrl
        ctrl.ID = "forma"
        ctrl.Name = "forma"
        Dim link As HyperLink
        Dim parser As IParserAccessor = ctrl
        ' Whitespace literals go before and after the link, so the link is child index 1 inside
        ' the form.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
        link = __BuildControlBtnLID()
        parser.AddParsedSubObject(link)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As comunes_error_aspx)
        ' The culture is set before any control is created.
        InitializeCulture()
        Dim label1Control As Label = __BuildControlLabel1()
        Dim label2Control, label3Control, label4Control, errorControl, sqlControl As Label
        Dim gridControl As DataGrid
        Dim formControl As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        ' Children are added in the order index 0 to 7: Label1, Label2, Label3, Label4, LError,
        ' LSQL, dg, forma. The render delegate relies on exactly this order.
        parser.AddParsedSubObject(label1Control)
        label2Control = __BuildControlLabel2()
        parser.AddParsedSubObject(label2Control)
        label3Control = __BuildControlLabel3()
        parser.AddParsedSubObject(label3Control)
        label4Control = __BuildControlLabel4()
        parser.AddParsedSubObject(label4Control)
        errorControl = __BuildControlLError()
        parser.AddParsedSubObject(errorControl)
        sqlControl = __BuildControlLSQL()
        parser.AddParsedSubObject(sqlControl)
        gridControl = __BuildControldg()
        parser.AddParsedSubObject(gridControl)
        formControl = __BuildControlforma()
        parser.AddParsedSubObject(formControl)
        ' This replaces the default child rendering, so the page outputs only what
        ' __Render__control1 writes.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the whole page: a stored leading chunk, then each child by index, with table rows and
    ''' horizontal rules written between them.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' The first stored chunk runs from offset 0 for 358 characters.
        Me.WriteUTF8ResourceString(__w, 0, 358, True)
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<td>")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td><hr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<td>")
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write("</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & vbTab & vbTab & vbTab & "<tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<td>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "<td align=center>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab)
        parameterContainer.Controls(6).RenderControl(__w)
        ' The second chunk starts at offset 358, right where the first one ended (0 + 358), and
        ' runs for 274 characters. The literal written after it begins with a closing quote, so
        ' this chunk ends inside an attribute value that the script below fills in.
        Me.WriteUTF8ResourceString(__w, 358, 274, False)
        ' A "back" value of exactly "0" sends the browser to the selvoto page. Any other value
        ' becomes a history step.
        If Request("back") = "0" Then
            Response.Write("location='/privivan/selvoto.aspx';")
        Else
            Dim backSteps As Integer
            ' TryParse leaves backSteps at 0 when parsing fails. For example, a missing value or
            ' "abc" yields history.go(0), while "-2" yields history.go(-2).
            Integer.TryParse(Request("back"), backSteps)
            Response.Write("history.go(" & backSteps.ToString() & ")")
        End If
        __w.Write(""" type=""button"" value=""Aceptar"" name=""Button1"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab)
        ' Child 7 is forma, which renders the hidden or shown BtnLID link.
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf & vbTab & vbTab & vbTab & "</tr>" & vbCrLf & _
            vbTab & vbTab & "</table>" & vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' This points the page at the resource cached by the constructor, starting at offset 0.
        ' The offsets used when rendering are relative to this pointer.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' This ties the page to the four files listed in the constructor.
        AddWrappedFileDependencies(__fileDependencies)
        ' Request validation is enabled once the tree has been built.
        Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 268026296
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
