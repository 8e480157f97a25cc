' Builds the page tree for the custom report view on top of privivan.reporte_personalizado. The
' first instance caches the string resource and the file dependency list in shared fields. On
' every request, FrameworkInitialize points at that resource and then calls __BuildControlTree,
' which nests the form and its controls in document order. Each __BuildControl function creates
' one control, stores it in the matching page field, sets its ID and style, and returns it so the
' caller can place it among literal HTML. Nothing here sets label text or binds the two grids;
' other code does that through the page fields.
Imports privivan
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace Global.ASP
    ''' <summary>
    ''' Inherits from privivan.reporte_personalizado. Fields such as LRazonSocial, Datos and forma
    ''' are not declared in this class, so they come from that base type, and this class only
    ''' assigns them.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class reportes_reportespersonalizados_reporte_personalizado_aspx
        Inherits Global.privivan.reporte_personalizado

        ''' <summary>
        ''' Shared across all instances in the application domain. It stays False until the resource
        ''' and dependency list are cached, so later constructions skip that setup.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds what ReadStringResource returned for the first instance. FrameworkInitialize
        ''' passes it to SetStringResourcePointer on every request so resource-based literals can
        ''' read from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped dependency list built once from the four paths in the constructor and attached
        ''' to every instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()> _
        Public Sub New()
            MyBase.New()
            ' Ties this class to its .aspx path relative to the application root; it is set on
            ' every construction, before the one-time shared setup.
            Me.AppRelativeVirtualPath = "~/reportes/reportespersonalizados/reporte_personalizado.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In VB, an upper bound of 3 gives four slots, indexes 0 to 3, one for each path
                ' below. Adding a file means raising the bound before assigning index 4.
                Dim dependencies(3) As String
                dependencies(0) = "~/reportes/reportespersonalizados/reporte_personalizado.aspx"
                dependencies(1) = "~/comunes/sql.aspx"
                dependencies(2) = "~/comunes/sql.aspx.vb"
                dependencies(3) = "~/reportes/reportespersonalizados/reporte_personalizado.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set only after both calls return. If ReadStringResource or
                ' GetWrappedFileDependencies throws, the flag stays False and the next instance
                ' repeats the setup.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 is about 347 days. It is assigned on every
            ' construction, not only on the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' With False, methods such as Page_Load are not attached to page events by their names;
        ''' handlers must be connected explicitly, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLRazonSocial() As Label
            ' Pattern used by every builder below: create the control, store it in the page field,
            ' apply the skin, then set the ID and properties. Values set after ApplyStyleSheetSkin
            ' override any skin values.
            Dim ctrl As New Label()
            Me.LRazonSocial = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LRazonSocial"
            ctrl.Font.Bold = True
            ' The seven issuer-header labels and LSQL1 and LSQL2 all render with class Labels. The
            ' header labels are also bold.
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLSiglas() As Label
            Dim ctrl As New Label()
            Me.LSiglas = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LSiglas"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLDireccion() As Label
            Dim ctrl As New Label()
            Me.LDireccion = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LDireccion"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLCiudad() As Label
            Dim ctrl As New Label()
            Me.LCiudad = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LCiudad"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLRFC() As Label
            Dim ctrl As New Label()
            Me.LRFC = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LRFC"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLTelefono() As Label
            Dim ctrl As New Label()
            Me.LTelefono = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LTelefono"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLFax() As Label
            Dim ctrl As New Label()
            Me.LFax = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LFax"
            ctrl.Font.Bold = True
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlTitulo() As Label
            Dim ctrl As New Label()
            Me.Titulo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo"
            ' Unlike the header labels, Titulo gets no CSS class, only an explicit black fore
            ' color.
            ctrl.ForeColor = Color.Black
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLinkExcel() As LinkButton
            Dim ctrl As New LinkButton()
            Me.LinkExcel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LinkExcel"
            ' Sets the style attribute through the control's attribute collection rather than
            ' typed style properties. The same inline style recurs on several controls below.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            Dim parser As IParserAccessor = ctrl
            ' The literal becomes the LinkButton's child, so "Excel" is the clickable text. A
            ' LinkButton posts back through script and must render inside the server form, which
            ' forma provides.
            parser.AddParsedSubObject(New LiteralControl("Excel"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLinkTexto() As LinkButton
            Dim ctrl As New LinkButton()
            Me.LinkTexto = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ' Here the style is set before the ID, the reverse of LinkExcel; the two settings are
            ' independent, so the rendered output is the same.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LinkTexto"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Texto"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLPeriodo() As Label
            Dim ctrl As New Label()
            Me.LPeriodo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LPeriodo"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLFechaEmision() As Label
            Dim ctrl As New Label()
            Me.LFechaEmision = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LFechaEmision"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLBD() As Label
            Dim ctrl As New Label()
            ' LBD renders bold right after the issue date, in the same cell, with no separating
            ' literal text.
            Me.LBD = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LBD"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLRazonSocialEmpresa() As Label
            Dim ctrl As New Label()
            Me.LRazonSocialEmpresa = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LRazonSocialEmpresa"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLSiglasEmpresa() As Label
            Dim ctrl As New Label()
            Me.LSiglasEmpresa = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LSiglasEmpresa"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLRFCEmpresa() As Label
            Dim ctrl As New Label()
            Me.LRFCEmpresa = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LRFCEmpresa"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlPanelEmpresa() As Panel
            Dim ctrl As New Panel()
            ' PanelEmpresa holds the company block: a resource literal, then three bold labels
            ' separated by table-cell markup.
            Me.PanelEmpresa = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PanelEmpresa"
            ' The panel starts hidden, so it and its three labels render only if other code sets
            ' PanelEmpresa.Visible to True during the request. The labels still exist and can be
            ' assigned while hidden.
            ctrl.Visible = False
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            Dim parser As IParserAccessor = ctrl
            ' CreateResourceBasedLiteralControl takes an offset, a length and an ASCII flag into
            ' the string resource set in FrameworkInitialize. Both numbers must match that
            ' resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(48774, 397, True))
            parser.AddParsedSubObject(Me.__BuildControlLRazonSocialEmpresa())
            ' StrDup(15, vbTab) yields fifteen tab characters. The tabs only indent the HTML
            ' source; the tags between the labels are what shape the table.
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD>Siglas</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLSiglasEmpresa())
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>RFC</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD>" & vbCrLf & StrDup(16, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLRFCEmpresa())
            ' Closes the row, the inner table, the enclosing cell and row, and the outer table.
            ' Their opening tags come from the resource text at the top of the panel, so
            ' reordering or dropping any literal here leaves unbalanced markup.
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD></TD>" & vbCrLf & StrDup(15, vbTab) & "<TD></TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "</TABLE>" & vbCrLf & StrDup(12, vbTab) & "</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab)))
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlTitulo1() As Label
            Dim ctrl As New Label()
            Me.Titulo1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control2(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Size = FontUnit.Smaller
            itemStyle.Font.Bold = True
            itemStyle.ForeColor = Color.White
            itemStyle.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control3(ByVal itemStyle As TableItemStyle)
            ' Edit rows only shrink the font; no color change.
            itemStyle.Font.Size = FontUnit.Smaller
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control4(ByVal itemStyle As TableItemStyle)
            ' Alternating rows in Datos are extra small, centered and gray (204, 204, 204). Plain
            ' rows, styled by __control5, get no background, so the grid shows stripes.
            itemStyle.Font.Size = FontUnit.XSmall
            itemStyle.HorizontalAlign = HorizontalAlign.Center
            itemStyle.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control5(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Size = FontUnit.XSmall
            itemStyle.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control6(ByVal itemStyle As TableItemStyle)
            ' Header row: bold white Verdana, centered, on the same dark blue as the selected
            ' rows.
            itemStyle.Font.Names = New String() {"Verdana"}
            itemStyle.Font.Bold = True
            itemStyle.HorizontalAlign = HorizontalAlign.Center
            itemStyle.ForeColor = Color.White
            itemStyle.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control7(ByVal pagerStyle As DataGridPagerStyle)
            ' The pager style takes effect only when paging is on. AllowPaging is not set on
            ' either grid here, so it stays at its default unless other code changes it.
            pagerStyle.HorizontalAlign = HorizontalAlign.Center
            pagerStyle.ForeColor = Color.Black
            pagerStyle.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Function __BuildControlDatos() As DataGrid
            Dim ctrl As New DataGrid()
            Me.Datos = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Datos"
            ' Datos takes 95 percent of its container's width. Totales below takes 50 percent, so
            ' the totals sit narrower and centered under the detail grid.
            ctrl.Width = New Unit(95.0R, UnitType.Percentage)
            ctrl.HorizontalAlign = HorizontalAlign.Center
            ctrl.Font.Names = New String() {"Verdana"}
            ctrl.Font.Size = FontUnit.XSmall
            ' Only vertical lines between columns are drawn; rows are set apart by the alternating
            ' background.
            ctrl.GridLines = GridLines.Vertical
            ctrl.CellPadding = 3
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            ' Each helper styles a different style object of this grid, so their order does not
            ' matter. Helpers 2 to 7 serve Datos and 8 to 14 serve Totales.
            Me.__BuildControl__control2(ctrl.SelectedItemStyle)
            Me.__BuildControl__control3(ctrl.EditItemStyle)
            Me.__BuildControl__control4(ctrl.AlternatingItemStyle)
            Me.__BuildControl__control5(ctrl.ItemStyle)
            Me.__BuildControl__control6(ctrl.HeaderStyle)
            Me.__BuildControl__control7(ctrl.PagerStyle)
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLSQL1() As Label
            Dim ctrl As New Label()
            Me.LSQL1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LSQL1"
            ' LSQL1 and LSQL2 sit in rows with class Oculto; their text comes from other code.
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlTitulo2() As Label
            Dim ctrl As New Label()
            Me.Titulo2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Titulo2"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control8(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Size = FontUnit.Smaller
            itemStyle.Font.Bold = True
            itemStyle.ForeColor = Color.White
            itemStyle.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control9(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Size = FontUnit.Smaller
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control10(ByVal itemStyle As TableItemStyle)
            ' Unlike Datos, alternating rows in Totales get no gray background. They match plain
            ' rows, so the totals grid is not striped.
            itemStyle.Font.Size = FontUnit.XSmall
            itemStyle.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control11(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Size = FontUnit.XSmall
            itemStyle.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control12(ByVal itemStyle As TableItemStyle)
            itemStyle.Font.Names = New String() {"Verdana"}
            itemStyle.Font.Bold = True
            itemStyle.HorizontalAlign = HorizontalAlign.Center
            itemStyle.ForeColor = Color.White
            itemStyle.BackColor = Color.FromArgb(0, 0, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control13(ByVal itemStyle As TableItemStyle)
            ' Footer style for Totales: small bold Verdana, right-aligned, on gray. It only shows
            ' because ShowFooter is True.
            itemStyle.Font.Size = FontUnit.Small
            itemStyle.Font.Names = New String() {"Verdana"}
            itemStyle.Font.Bold = True
            itemStyle.HorizontalAlign = HorizontalAlign.Right
            itemStyle.BackColor = Color.FromArgb(204, 204, 204)
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub __BuildControl__control14(ByVal pagerStyle As DataGridPagerStyle)
            pagerStyle.HorizontalAlign = HorizontalAlign.Center
            pagerStyle.ForeColor = Color.Black
            pagerStyle.BackColor = Color.FromArgb(153, 153, 153)
        End Sub

        <DebuggerNonUserCode()> _
        Private Function __BuildControlTotales() As DataGrid
            Dim ctrl As New DataGrid()
            Me.Totales = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Totales"
            ctrl.Width = New Unit(50.0R, UnitType.Percentage)
            ctrl.HorizontalAlign = HorizontalAlign.Center
            ctrl.Font.Names = New String() {"Verdana"}
            ctrl.Font.Size = FontUnit.XSmall
            ctrl.GridLines = GridLines.Vertical
            ctrl.CellPadding = 3
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderColor = Color.FromArgb(153, 153, 153)
            ' Turns on the footer row, which Datos does not have, so a summary line can appear
            ' under the totals.
            ctrl.ShowFooter = True
            Me.__BuildControl__control8(ctrl.SelectedItemStyle)
            Me.__BuildControl__control9(ctrl.EditItemStyle)
            Me.__BuildControl__control10(ctrl.AlternatingItemStyle)
            Me.__BuildControl__control11(ctrl.ItemStyle)
            Me.__BuildControl__control12(ctrl.HeaderStyle)
            Me.__BuildControl__control13(ctrl.FooterStyle)
            Me.__BuildControl__control14(ctrl.PagerStyle)
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlLSQL2() As Label
            Dim ctrl As New Label()
            Me.LSQL2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
            ctrl.ID = "LSQL2"
            ctrl.CssClass = "Labels"
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Function __BuildControlforma() As HtmlForm
            ' forma is the page's only server form, and it posts back to the page itself. The
            ' LinkButtons and grids are nested inside it so their postbacks and view state work.
            Dim ctrl As New HtmlForm()
            Me.forma = ctrl
            ctrl.ID = "forma"
            ctrl.Method = "post"
            Dim parser As IParserAccessor = ctrl
            ' Opens the main table with id T1, which the inline calls to ver use. The logo image
            ' is fixed at a height of 100 pixels.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<table id=""T1"" class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<TABLE>" & vbCrLf & StrDup(7, vbTab) & "<TR>" & vbCrLf & StrDup(8, vbTab) & "<TD vAlign=""top""><IMG src=""/privivan/design/selvoto2010.gif"" height=""100"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</TD>" & vbCrLf & StrDup(8, vbTab) & "<TD><B>"))
            parser.AddParsedSubObject(Me.__BuildControlLRazonSocial())
            ' The siglas label is wrapped in literal parentheses, so the header reads as razon
            ' social followed by the siglas in brackets.
            parser.AddParsedSubObject(New LiteralControl("&nbsp;(" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLSiglas())
            parser.AddParsedSubObject(New LiteralControl(")<BR>" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLDireccion())
            parser.AddParsedSubObject(New LiteralControl("<BR>" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLCiudad())
            parser.AddParsedSubObject(New LiteralControl("<BR>" & vbCrLf & StrDup(10, vbTab) & "<FONT size=""2"">RFC</FONT>" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLRFC())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp;" & vbCrLf & StrDup(10, vbTab) & "<FONT size=""2"">Tel.:</FONT>" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLTelefono())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;&nbsp;" & vbCrLf & StrDup(10, vbTab) & "<FONT size=""2"">Fax.:</FONT>" & vbCrLf & StrDup(10, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLFax())
            parser.AddParsedSubObject(New LiteralControl("</B></TD>" & vbCrLf & StrDup(7, vbTab) & "</TR>" & vbCrLf & StrDup(6, vbTab) & "</TABLE>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">" & vbCrLf & StrDup(6, vbTab) & "<table class=""TablaAncha"">" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""4"" align=""middle"">"))
            parser.AddParsedSubObject(Me.__BuildControlTitulo())
            ' A second resource slice sits between Titulo and the two export links, read through
            ' the same string resource pointer as the panel's.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(49171, 270, True))
            parser.AddParsedSubObject(Me.__BuildControlLinkExcel())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLinkTexto())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td width=""104"">Periodo:" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""388"">" & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLPeriodo())
            ' This anchor has only an onclick and the text "."; it calls ver from ocultar.js with
            ' 'T1' and 7. The LBD anchor passes 13 instead.
            parser.AddParsedSubObject(New LiteralControl("<A onclick=""ver('T1',7);"">.</A></td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""123"">Fecha Emision:" & vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(8, vbTab) & "<td>" & vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLFechaEmision())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(9, vbTab)))
            parser.AddParsedSubObject(Me.__BuildControlLBD())
            parser.AddParsedSubObject(New LiteralControl("<A onclick=""ver('T1',13);"">.</A></td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colspan=""4"">" & vbCrLf & StrDup(9, vbTab)))
            ' The hidden company panel sits in a full-width cell spanning four columns, below the
            ' period and date row.
            parser.AddParsedSubObject(Me.__BuildControlPanelEmpresa())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(8, vbTab) & "</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(6, vbTab) & "</table>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            parser.AddParsedSubObject(Me.__BuildControlTitulo1())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            parser.AddParsedSubObject(Me.__BuildControlDatos())
            ' Starts a row with class Oculto that holds LSQL1. The same layout follows Totales for
            ' LSQL2.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20""></td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr class=""Oculto"">" & vbCrLf & StrDup(5, vbTab) & "<td>"))
            parser.AddParsedSubObject(Me.__BuildControlLSQL1())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"" align=""middle"">"))
            parser.AddParsedSubObject(Me.__BuildControlTitulo2())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20"">&nbsp;</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            ' Totales is placed after Titulo2 and a spacer row, keeping the order: detail title,
            ' detail grid, SQL row, totals title, totals grid, SQL row.
            parser.AddParsedSubObject(Me.__BuildControlTotales())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td height=""20""></td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr class=""Oculto"">" & vbCrLf & StrDup(5, vbTab) & "<td>"))
            parser.AddParsedSubObject(Me.__BuildControlLSQL2())
            ' The script is emitted after the table closes, so the element with id T1 already
            ' exists when ver('T1') runs. ver comes from ocultar.js, loaded in the head.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(3, vbTab) & "<script>" & vbCrLf & StrDup(4, vbTab) & "ver('T1');" & vbCrLf & StrDup(3, vbTab) & "</script>" & vbCrLf & vbTab & vbTab))
            Return ctrl
        End Function

        <DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal page As reportes_reportespersonalizados_reporte_personalizado_aspx)
            ' Culture is set before any control is created, so settings that depend on culture
            ' apply from the first control on.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            ' The head loads Estilo3.css and ocultar.js. The script must load before the body's
            ' inline ver calls and the onclick handlers use it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<html>" & vbCrLf & vbTab & "<head>" & vbCrLf & vbTab & vbTab & "<title>Reporte Personalizado</title>" & vbCrLf & vbTab & vbTab & "<LINK rel=""stylesheet"" href=""/privivan/css/Estilo3.css""></LINK>" & vbCrLf & vbTab & vbTab & "<SCRIPT language=""JavaScript"" src=""/privivan/js/ocultar.js""></SCRIPT>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab))
            ' The page has three children: the literal opening markup, forma, and the closing
            ' literal.
            parser.AddParsedSubObject(Me.__BuildControlforma())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must run before __BuildControlTree. Both resource-based literals read their text
            ' through this pointer, offset 0 into the cached resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Attaches the cached list, so the framework notices when any of the four listed files
            ' changes.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Marks Form, QueryString and Cookies for validation. The check runs when a collection
            ' is first read and throws HttpRequestValidationException if input looks dangerous.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed constant that identifies this page type to the framework; it is returned
            ' unchanged on every call.
            Return -1812827150
        End Function

        <DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
            ' Adds nothing of its own; request handling is left to the base page.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
