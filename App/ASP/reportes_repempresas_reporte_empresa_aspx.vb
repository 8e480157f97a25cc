' Builds the full markup and server-control tree of a company statement page on top of the
' inherited privivan.reporte_empresa page, which owns the fields each builder fills.
' FrameworkInitialize drives the build: __BuildControlTree writes the html shell,
' __BuildControlbodys adds the body, __BuildControlforma adds a posting form holding two panels,
' and each panel builder calls one small builder per child control in render order. One panel
' hosts a Crystal Reports viewer linked by ID to a report source. The other mixes literal HTML
' with labels and a twelve-column DataGrid of movements. Static markup for that second panel comes
' from a string resource that is read once per type in the constructor and pointed to before the
' tree is built.
Imports CrystalDecisions
Imports CrystalDecisions.Web
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

''' <summary>
''' Page class that builds the statement's control tree in code on top of privivan.reporte_empresa.
''' The form holds two panels: ReporteCrystal, visible at first, and ReporteASPX, hidden at first.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class reportes_repempresas_reporte_empresa_aspx
    Inherits privivan.reporte_empresa

    ''' <summary>
    ''' Shared across all instances: the first constructor run fills __stringResource and
    ''' __fileDependencies and then sets this flag, so later instances reuse the same resource
    ''' object and dependency list instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's string resource; FrameworkInitialize hands it to SetStringResourcePointer
    ''' so each CreateResourceBasedLiteralControl call in __BuildControlReporteASPX can read its
    ''' stretch of markup from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the markup file and its code file, registered with
    ''' AddWrappedFileDependencies each time FrameworkInitialize runs.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Set on every instance, outside the one-time block, so each page object carries its own
        ' app-relative path.
        Me.AppRelativeVirtualPath = "~/reportes/repempresas/reporte_empresa.aspx"
        ' Guards the one-time setup, so the resource read and the dependency list are built only
        ' by the first instance constructed while the flag is False.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(1) makes a two-element array (indices 0 and 1), matching the two paths
            ' assigned below.
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/reportes/repempresas/reporte_empresa.aspx"
            dependencies(1) = "~/reportes/repempresas/reporte_empresa.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            ' Raised last, after both shared fields have been assigned.
            __initialized = True
        End If
        'Evitando el "TimeOut Exception"
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of Page_Load-style handlers by their names, so
    ''' handlers in the base class run only if attached explicitly with Handles or AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCrystalReportViewer1() As CrystalReportViewer
        Dim ctrl As CrystalReportViewer = New CrystalReportViewer()
        ' The inherited field is assigned before any property is set, so it refers to the same
        ' instance that ends up in the control tree.
        CrystalReportViewer1 = ctrl
        ' The theme skin is applied first so the explicit ID, height and logo settings below
        ' override whatever the skin sets.
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CrystalReportViewer1"
        ' The viewer finds its report source by this ID, which must match the ID given in
        ' __BuildControlCrystalReportSource1; renaming either one alone breaks the link.
        ctrl.ReportSourceID = "CrystalReportSource1"
        ctrl.Height = New Unit(50.0R, UnitType.Pixel)
        ctrl.HasCrystalLogo = False
        Return ctrl
    End Function

    ''' <summary>
    ''' Creates the report source the viewer points at and stores it in the inherited
    ''' CrystalReportSource1 field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlCrystalReportSource1() As CrystalReportSource
        Dim ctrl As CrystalReportSource = New CrystalReportSource()
        CrystalReportSource1 = ctrl
        ctrl.ID = "CrystalReportSource1"
        ' With view state off, the source's state is not carried in the page's hidden field
        ' between posts.
        ctrl.EnableViewState = False
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the initially visible panel and fills it through IParserAccessor in this order:
    ''' whitespace, viewer, whitespace, report source, whitespace; reordering the AddParsedSubObject
    ''' calls changes where each child renders.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlReporteCrystal() As Panel
        Dim ctrl As Panel = New Panel()
        ReporteCrystal = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ReporteCrystal"
        ctrl.Visible = True
        Dim viewer As CrystalReportViewer
        Dim source As CrystalReportSource
        Dim parser As IParserAccessor = ctrl
        ' Whitespace literals only reproduce the indentation of the markup; they render as plain
        ' text and hold no logic.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab))
        viewer = __BuildControlCrystalReportViewer1()
        parser.AddParsedSubObject(viewer)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        source = __BuildControlCrystalReportSource1()
        parser.AddParsedSubObject(source)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Period label; it and the four labels built after it (LFechaEmision, LRazonSocial, LSiglas,
    ''' LRFC) are bold, while the totals labels from LSaldoIni onward set no font weight of their
    ''' own.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLPeriodo() As Label
        Dim ctrl As Label = New Label()
        LPeriodo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LPeriodo"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLFechaEmision() As Label
        Dim ctrl As Label = New Label()
        LFechaEmision = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LFechaEmision"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLRazonSocial() As Label
        Dim ctrl As Label = New Label()
        LRazonSocial = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRazonSocial"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLSiglas() As Label
        Dim ctrl As Label = New Label()
        LSiglas = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSiglas"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLRFC() As Label
        Dim ctrl As Label = New Label()
        LRFC = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LRFC"
        ctrl.Font.Bold = True
        Return ctrl
    End Function

    ''' <summary>
    ''' Opening-balance label, the first of the seven labels that set no font weight here, so their
    ''' look comes from any skin or enclosing markup.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLSaldoIni() As Label
        Dim ctrl As Label = New Label()
        LSaldoIni = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSaldoIni"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTAbonos() As Label
        Dim ctrl As Label = New Label()
        LTAbonos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTAbonos"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTMovimientos() As Label
        Dim ctrl As Label = New Label()
        LTMovimientos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTMovimientos"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLSaldoFin() As Label
        Dim ctrl As Label = New Label()
        LSaldoFin = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LSaldoFin"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTConsumos() As Label
        Dim ctrl As Label = New Label()
        LTConsumos = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTConsumos"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTConsumosT() As Label
        Dim ctrl As Label = New Label()
        LTConsumosT = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTConsumosT"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlLTVentas() As Label
        Dim ctrl As Label = New Label()
        LTVentas = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "LTVentas"
        Return ctrl
    End Function

    ''' <summary>
    ''' Body rows never wrap, so long values widen their column instead of breaking onto a second
    ''' line.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildDatosMovsItemStyle(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Header row: Verdana, bold, no wrap, centered, white text on RGB(0, 0, 153). Font.Names takes
    ''' an array, so a one-element array is built to name a single family.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildDatosMovsHeaderStyle(ByVal style As TableItemStyle)
        Dim font As FontInfo = style.Font
        Dim names As String() = New String(0) {}
        names(0) = "Verdana"
        font.Names = names
        style.Font.Bold = True
        style.Wrap = False
        style.HorizontalAlign = HorizontalAlign.Center
        style.ForeColor = Color.White
        style.BackColor = Color.FromArgb(0, 0, 153)
    End Sub

    ''' <summary>
    ''' Column item-style helpers like this one only align that column's body cells; header
    ''' alignment comes from BuildDatosMovsHeaderStyle.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnFolioItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' DataField must match a column or property name in the source bound to DatosMovs; a name the
    ''' bound rows lack makes the grid throw during data binding.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnFolio() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "NumMov"
        column.HeaderText = "Folio"
        BuildColumnFolioItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnFechaItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' No DataFormatString is set, so Fecha shows the bound value's default string form under the
    ''' request culture; FechaFact below behaves the same way.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnFecha() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Fecha"
        column.HeaderText = "Fecha"
        BuildColumnFechaItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnFechaFactItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnFechaFact() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "FechaFact"
        column.HeaderText = "Fecha Fact"
        BuildColumnFechaFactItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnConductorItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnConductor() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Conductor"
        column.HeaderText = "Conductor"
        BuildColumnConductorItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnVehiculoItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnVehiculo() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Vehiculo"
        column.HeaderText = "Vehiculo"
        BuildColumnVehiculoItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnDescripcionItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnDescripcion() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Descripcion"
        column.HeaderText = "Descripcion"
        BuildColumnDescripcionItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnTMItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Header text and bound field are both "TM", used as they stand.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnTM() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "TM"
        column.HeaderText = "TM"
        BuildColumnTMItemStyle(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Every font decoration is set to False explicitly rather than left unset, so this column's
    ''' cells carry plain-font values of their own instead of taking those flags from the grid's
    ''' item style.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnFacturaItemStyle(ByVal style As TableItemStyle)
        style.Font.Bold = False
        style.Font.Italic = False
        style.Font.Overline = False
        style.Font.Strikeout = False
        style.Font.Underline = False
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnFactura() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Factura"
        column.HeaderText = "Factura"
        BuildColumnFacturaItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnProductoItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' The header reads "Prod" while the bound field is "Producto"; only DataField ties the column
    ''' to the data.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnProducto() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Producto"
        column.HeaderText = "Prod"
        BuildColumnProductoItemStyle(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Volumen, Monto and Saldo are right-aligned so figures line up on their last digit; Volumen
    ''' has no format string, so it shows the bound value as is.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnVolumenItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnVolumen() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Volumen"
        column.HeaderText = "Volumen"
        BuildColumnVolumenItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnMontoItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' "{0:c}" formats the value as currency for the current culture, which InitializeCulture sets
    ''' before the tree is built; for example, 1234.5 under en-US renders as $1,234.50.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnMonto() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Monto"
        column.HeaderText = "Monto"
        column.DataFormatString = "{0:c}"
        BuildColumnMontoItemStyle(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildColumnSaldoItemStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' Same currency format and right alignment as Monto.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function BuildColumnSaldo() As BoundColumn
        Dim column As BoundColumn = New BoundColumn()
        column.DataField = "Saldo"
        column.HeaderText = "Saldo"
        column.DataFormatString = "{0:c}"
        BuildColumnSaldoItemStyle(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Adds twelve columns in display order: Folio, Fecha, Fecha Fact, Conductor, Vehiculo,
    ''' Descripcion, TM, Factura, Prod, Volumen, Monto, Saldo. A cell's index in a row is its place
    ''' in this list, from Folio at 0 to Saldo at 11, so inserting a column shifts every later
    ''' index.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub BuildDatosMovsColumns(ByVal columns As DataGridColumnCollection)
        Dim folio As BoundColumn = BuildColumnFolio()
        columns.Add(folio)
        Dim volumen As BoundColumn, monto As BoundColumn, saldo As BoundColumn
        Dim fecha As BoundColumn = BuildColumnFecha()
        columns.Add(fecha)
        Dim fechaFact As BoundColumn = BuildColumnFechaFact()
        columns.Add(fechaFact)
        Dim conductor As BoundColumn = BuildColumnConductor()
        columns.Add(conductor)
        Dim vehiculo As BoundColumn = BuildColumnVehiculo()
        columns.Add(vehiculo)
        Dim descripcion As BoundColumn = BuildColumnDescripcion()
        columns.Add(descripcion)
        Dim tm As BoundColumn = BuildColumnTM()
        columns.Add(tm)
        Dim factura As BoundColumn = BuildColumnFactura()
        columns.Add(factura)
        Dim producto As BoundColumn = BuildColumnProducto()
        columns.Add(producto)
        volumen = BuildColumnVolumen()
        columns.Add(volumen)
        monto = BuildColumnMonto()
        columns.Add(monto)
        saldo = BuildColumnSaldo()
        columns.Add(saldo)
    End Sub

    ''' <summary>
    ''' Movements grid, stored in the inherited DatosMovs field: white, centered, Verdana
    ''' extra-small at full width. The three style and column helpers called at the end only set
    ''' properties on separate objects, so their relative order does not change the result.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlDatosMovs() As DataGrid
        Dim ctrl As DataGrid = New DataGrid()
        DatosMovs = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "DatosMovs"
        ctrl.BackColor = Color.White
        ctrl.HorizontalAlign = HorizontalAlign.Center
        Dim font As FontInfo = ctrl.Font
        Dim names As String() = New String(0) {}
        names(0) = "Verdana"
        font.Names = names
        ctrl.Font.Size = FontUnit.XSmall
        ' Turned off so only the columns from BuildDatosMovsColumns appear, whatever extra fields
        ' the bound data carries.
        ctrl.AutoGenerateColumns = False
        ' A footer row is rendered, though no column here sets footer text or footer style.
        ctrl.ShowFooter = True
        ctrl.Width = New Unit(100.0R, UnitType.Percentage)
        BuildDatosMovsItemStyle(ctrl.ItemStyle)
        BuildDatosMovsHeaderStyle(ctrl.HeaderStyle)
        BuildDatosMovsColumns(ctrl.Columns)
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the hidden panel by alternating static HTML with server controls. Each
    ''' CreateResourceBasedLiteralControl call takes a position and length in the string resource
    ''' set in FrameworkInitialize, while the two inline LiteralControl strings carry their markup
    ''' directly. Each label therefore renders between the literal added before it and the literal
    ''' added after it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlReporteASPX() As Panel
        Dim ctrl As Panel = New Panel()
        ReporteASPX = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ReporteASPX"
        ' A hidden panel renders nothing, children included, until its Visible property is set to
        ' True.
        ctrl.Visible = False
        Dim periodo As Label, consumos As Label, consumosT As Label, ventas As Label
        Dim movimientos As DataGrid
        Dim fechaEmision As Label, razonSocial As Label, siglas As Label, rfc As Label, saldoIni As Label, abonos As Label, totalMovimientos As Label, saldoFin As Label
        Dim parser As IParserAccessor = ctrl
        ' Each numeric pair must stay matched to the resource content; the third argument tells
        ' the page whether that stretch of text is ASCII only.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19532, 994, False))
        periodo = __BuildControlLPeriodo()
        parser.AddParsedSubObject(periodo)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20526, 269, True))
        fechaEmision = __BuildControlLFechaEmision()
        parser.AddParsedSubObject(fechaEmision)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20795, 678, True))
        razonSocial = __BuildControlLRazonSocial()
        parser.AddParsedSubObject(razonSocial)
        ' Inline markup that closes the business-name cell and opens the "Nombre Corto" cell
        ' holding LSiglas.
        parser.AddParsedSubObject(New LiteralControl("</font></td>" & vbCrLf & "                      <td><font size=""2"" face=""Verdana, Arial, Helvetica, sans-serif"">Nombre " & vbCrLf & "                        Corto:</font> <font size=""2"" face=""Verdana, Arial, Helvetica, sans-serif""> " & vbCrLf & "                        "))
        siglas = __BuildControlLSiglas()
        parser.AddParsedSubObject(siglas)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21473, 275, True))
        rfc = __BuildControlLRFC()
        parser.AddParsedSubObject(rfc)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21748, 802, True))
        saldoIni = __BuildControlLSaldoIni()
        parser.AddParsedSubObject(saldoIni)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22550, 349, True))
        abonos = __BuildControlLTAbonos()
        parser.AddParsedSubObject(abonos)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22899, 363, True))
        totalMovimientos = __BuildControlLTMovimientos()
        parser.AddParsedSubObject(totalMovimientos)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23262, 397, True))
        saldoFin = __BuildControlLSaldoFin()
        parser.AddParsedSubObject(saldoFin)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23659, 325, True))
        consumos = __BuildControlLTConsumos()
        parser.AddParsedSubObject(consumos)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23984, 336, True))
        consumosT = __BuildControlLTConsumosT()
        parser.AddParsedSubObject(consumosT)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24320, 591, True))
        ventas = __BuildControlLTVentas()
        parser.AddParsedSubObject(ventas)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24911, 514, True))
        ' The grid is added after every label and literal but the last, so it renders after the
        ' summary figures.
        movimientos = __BuildControlDatosMovs()
        parser.AddParsedSubObject(movimientos)
        ' Closes the rows and nested tables that the earlier resource-based literals opened; edits
        ' to those literals must keep this tail balanced with them.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                  </td>" & vbCrLf & "              </tr>" & vbCrLf & "            </table></td>" & vbCrLf & "        </tr>" & vbCrLf & "      </table></td>" & vbCrLf & "  </tr>" & vbCrLf & "  <tr>" & vbCrLf & "    <td>&nbsp;</td>" & vbCrLf & "  </tr>" & vbCrLf & "</table>" & vbCrLf))
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the posting form and places the Crystal panel before the HTML panel. Both panels are
    ''' always in the tree; their Visible flags alone decide which ones render.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlforma() As HtmlForm
        Dim ctrl As HtmlForm = New HtmlForm()
        forma = ctrl
        ctrl.ID = "forma"
        ' With post, form values travel in the request body rather than the query string.
        ctrl.Method = "post"
        Dim crystal As Panel, aspx As Panel
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
        crystal = __BuildControlReporteCrystal()
        parser.AddParsedSubObject(crystal)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        aspx = __BuildControlReporteASPX()
        parser.AddParsedSubObject(aspx)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
        Return ctrl
    End Function

    ''' <summary>
    ''' The body element is a server control with an ID, so it can be reached through the inherited
    ''' bodys field; apart from whitespace it contains only the form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlbodys() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("body")
        bodys = ctrl
        ctrl.ID = "bodys"
        Dim form As HtmlForm
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
        form = __BuildControlforma()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab))
        Return ctrl
    End Function

    ''' <summary>
    ''' Root of the build: it turns on event validation and applies the culture, then adds the
    ''' opening html/head literal, the body control and the closing tag in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal page As reportes_repempresas_reporte_empresa_aspx)
        page.EnableEventValidation = True
        ' Runs before any control is created, so culture-dependent output in this request, such as
        ' the currency columns, follows the culture chosen here.
        InitializeCulture()
        Dim body As HtmlGenericControl
        Dim parser As IParserAccessor = page
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<html>" & vbCrLf & vbTab & "<head>" & vbCrLf & vbTab & vbTab & "<script>" & vbCrLf & vbTab & vbTab & vbTab & "function subm()" & vbCrLf & vbTab & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "/*document.forma.action = ""reporte_empresa.asp"";" & vbCrLf & vbTab & vbTab & vbTab & vbTab & "document.forma.submit();*/" & vbCrLf & vbTab & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab))
        body = __BuildControlbodys()
        parser.AddParsedSubObject(body)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Called by the page framework before the page lifecycle runs. The base runs first; the
    ''' resource pointer must then be set before __BuildControlTree, because the resource-based
    ''' literals read from it while the tree is built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation for this request; form, query string and cookie values are
        ' checked when they are first read.
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed constant, the same for every instance of this type.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 2034071745
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
