' Builds the control tree for a status page: an HTML shell with a form that holds a title, three
' empty labels and four DataGrids. Each control is stored in the matching field of
' privivan.conexiones, so that class can fill and bind them. FrameworkInitialize drives the build.
' __BuildControlTree writes the html and head markup and calls __BuildControlforma, which adds
' literal table markup and calls each control builder in document order. Each grid builder styles
' its header, adds its BoundColumns through a column-collection helper and sets the pager mode.
' Shared fields hold the string resource and file dependencies; the first instance constructed
' fills them and later instances reuse them.
Imports privivan
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Global.ASP
    ''' <summary>
    ''' This page class derives from privivan.conexiones. It builds the control tree for
    ''' conexiones.aspx and assigns each built control to the base-class field of the same name.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class conexiones_aspx
        Inherits privivan.conexiones

        ''' <summary>
        ''' Shared flag that guards the one-time setup in the constructor. It is set only after both
        ''' shared fields are filled, so later instances skip straight to the per-instance steps.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Filled once by ReadStringResource and handed to SetStringResourcePointer in
        ''' FrameworkInitialize, starting at offset 0, on every instance.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of virtual paths built once in the constructor and attached to each
        ''' instance by AddWrappedFileDependencies in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            ' Runs for every instance, not only the first, so each page object carries the virtual
            ' path ~/conexiones.aspx.
            Me.AppRelativeVirtualPath = "~/conexiones.aspx"
            ' Only the first construction reads the resource and builds the dependency list. Every
            ' later construction finds the flag True and keeps the shared values.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(3) allocates four slots, indexes 0 to 3, one for each of the four
                ' paths assigned below.
                Dim dependencies As String() = New String(3) {}
                dependencies(0) = "~/conexiones.aspx"
                ' The list covers this page, its code file, and the page under ~/comunes with its
                ' code file. The page's dependencies therefore reach beyond its own two files.
                dependencies(1) = "~/comunes/sql.aspx"
                dependencies(2) = "~/comunes/sql.aspx.vb"
                dependencies(3) = "~/conexiones.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 allows about 347 days (30000000 / 86400).
            ' It is set on each instance before the request is processed.
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                ' Returning False means Page_Load and similar methods are not wired up by their
                ' names. Handlers in privivan.conexiones have to be attached with Handles or
                ' AddHandler, or they never run.
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlTitulo() As Label
            Dim control As New Label()
            ' The base-class field is assigned before the control is configured, so code in
            ' privivan.conexiones reaches this same instance.
            Titulo = control
            ' The stylesheet theme skin is applied before the properties below are set. Values set
            ' in this method therefore override values that come from the skin.
            control.ApplyStyleSheetSkin(Me)
            ' The ID must stay "Titulo" to match the markup name. Code that looks the control up
            ' by ID depends on it.
            control.ID = "Titulo"
            Dim parser As IParserAccessor = control
            ' The title text is added as a child literal. A Label with child controls renders
            ' those children instead of its Text; setting Text later clears them.
            parser.AddParsedSubObject(New LiteralControl("Conexiones Selvoto"))
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = System.Drawing.Color.White
            __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
            ' Header widths in the DatosCentros grid add up to 100 percent: 10 here, 55 for
            ' Descripcion, 30 for IP and 5 for Conexion. The hidden column has no header width.
            __ctrl.Width = New Unit(10.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As BoundColumn
            ' Column index 0 of DatosCentros. It binds the NumCentro field, gets a 10 percent
            ' header width from __BuildControl__control5 and centered cells from
            ' __BuildControl__control6.
            Dim column As New BoundColumn()
            column.DataField = "NumCentro"
            column.HeaderText = "No. Centro"
            ' These helpers write into this column's own HeaderStyle and ItemStyle. For this
            ' column, those settings take precedence over the grid-level HeaderStyle.
            __BuildControl__control5(column.HeaderStyle)
            __BuildControl__control6(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(55.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As BoundColumn
            Dim column As New BoundColumn()
            ' Column index 1, bound to Descripcion, with bold centered cells. Its 55 percent
            ' header makes it the widest column.
            column.DataField = "Descripcion"
            column.HeaderText = "Descripcion"
            __BuildControl__control8(column.HeaderStyle)
            __BuildControl__control9(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(30.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As BoundColumn
            Dim column As New BoundColumn()
            ' Column index 2, bound to a field named "IP". The other two grids bind different
            ' field names under the same "Direccion IP" header, so each grid needs a data source
            ' with its own field names.
            column.DataField = "IP"
            column.HeaderText = "Direccion IP"
            __BuildControl__control11(column.HeaderStyle)
            __BuildControl__control12(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As BoundColumn
            Dim column As New BoundColumn()
            ' The column is hidden but still holds index 3 in the Columns collection, between IP
            ' and the visible Conexion column. Code that reaches columns or cells by position has
            ' to count it. It sets no HeaderText and no header style.
            column.Visible = False
            column.DataField = "EstadoConexion"
            __BuildControl__control14(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(5.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BackColor = System.Drawing.Color.White
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As BoundColumn
            Dim column As New BoundColumn()
            ' Index 4 binds the same EstadoConexion field as the hidden column, this time visibly,
            ' in a narrow 5 percent column with bold, centered cells on a white background.
            column.DataField = "EstadoConexion"
            column.HeaderText = "Conexion"
            __BuildControl__control16(column.HeaderStyle)
            __BuildControl__control17(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As DataGridColumnCollection)
            Dim numberColumn As BoundColumn = __BuildControl__control4()
            __ctrl.Add(numberColumn)
            Dim descriptionColumn As BoundColumn = __BuildControl__control7()
            __ctrl.Add(descriptionColumn)
            Dim addressColumn As BoundColumn = __BuildControl__control10()
            __ctrl.Add(addressColumn)
            Dim hiddenStateColumn As BoundColumn = __BuildControl__control13()
            __ctrl.Add(hiddenStateColumn)
            Dim stateColumn As BoundColumn = __BuildControl__control15()
            __ctrl.Add(stateColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control18(ByVal __ctrl As DataGridPagerStyle)
            ' Numeric page links appear only when AllowPaging is True, and this builder does not
            ' set AllowPaging.
            __ctrl.Mode = PagerMode.NumericPages
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDatosCentros() As DataGrid
            Dim grid As New DataGrid()
            ' As with the labels, the field is assigned before any property is set.
            ' privivan.conexiones sees the same instance that is added to the form.
            DatosCentros = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "DatosCentros"
            ' ShowFooter renders a footer row even when no code fills it in.
            grid.ShowFooter = True
            ' This grid spans 95 percent of its cell; the other three grids use 100 percent.
            grid.Width = New Unit(95.0R, UnitType.Percentage)
            grid.HorizontalAlign = HorizontalAlign.Center
            ' With AutoGenerateColumns False, only the five columns from __BuildControl__control3
            ' are shown. Data-source fields without a column are not rendered.
            grid.AutoGenerateColumns = False
            grid.Font.Size = FontUnit.XSmall
            grid.Font.Names = New String() {"Verdana"}
            ' Grid-level header style first, then the columns, then the pager. Column-level styles
            ' set inside __BuildControl__control3 still take precedence over the grid header for
            ' their own columns.
            __BuildControl__control2(grid.HeaderStyle)
            __BuildControl__control3(grid.Columns)
            __BuildControl__control18(grid.PagerStyle)
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLProximoEnvio() As Label
            Dim control As New Label()
            ' The label is created empty. Its text has to come from privivan.conexiones or the
            ' page renders an empty cell.
            LProximoEnvio = control
            control.ApplyStyleSheetSkin(Me)
            control.ID = "LProximoEnvio"
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLUltimaConexionVeeder() As Label
            Dim control As New Label()
            ' Like LProximoEnvio, this label starts with no text; only the code that fills it
            ' decides what appears in its row.
            LUltimaConexionVeeder = control
            control.ApplyStyleSheetSkin(Me)
            control.ID = "LUltimaConexionVeeder"
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLMiIp() As Label
            Dim control As New Label()
            ' Empty on creation as well. It sits in its own table row below LUltimaConexionVeeder.
            LMiIp = control
            control.ApplyStyleSheetSkin(Me)
            control.ID = "LMiIp"
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = System.Drawing.Color.White
            __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control22(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(10.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As BoundColumn
            Dim column As New BoundColumn()
            ' Index 0 of DatosDispensarios, bound to NumDispensario. Widths follow the same
            ' 10/55/30/5 split as the first grid.
            column.DataField = "NumDispensario"
            column.HeaderText = "No. Disp"
            __BuildControl__control22(column.HeaderStyle)
            __BuildControl__control23(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(55.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "Descripcion"
            column.HeaderText = "Descripcion"
            __BuildControl__control25(column.HeaderStyle)
            __BuildControl__control26(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(30.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As BoundColumn
            Dim column As New BoundColumn()
            ' This grid reads the address from DireccionIP, where DatosCentros reads IP; both show
            ' the header "Direccion IP".
            column.DataField = "DireccionIP"
            column.HeaderText = "Direccion IP"
            __BuildControl__control28(column.HeaderStyle)
            __BuildControl__control29(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As BoundColumn
            Dim column As New BoundColumn()
            ' Hidden index-3 column bound to EstadoConexion, set up the same way as in
            ' DatosCentros.
            column.Visible = False
            column.DataField = "EstadoConexion"
            __BuildControl__control31(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control33(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(5.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BackColor = System.Drawing.Color.White
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "EstadoConexion"
            column.HeaderText = "Conexion"
            __BuildControl__control33(column.HeaderStyle)
            __BuildControl__control34(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal __ctrl As DataGridColumnCollection)
            Dim numberColumn As BoundColumn = __BuildControl__control21()
            __ctrl.Add(numberColumn)
            Dim descriptionColumn As BoundColumn = __BuildControl__control24()
            __ctrl.Add(descriptionColumn)
            Dim addressColumn As BoundColumn = __BuildControl__control27()
            __ctrl.Add(addressColumn)
            Dim hiddenStateColumn As BoundColumn = __BuildControl__control30()
            __ctrl.Add(hiddenStateColumn)
            Dim stateColumn As BoundColumn = __BuildControl__control32()
            __ctrl.Add(stateColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control35(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.Mode = PagerMode.NumericPages
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDatosDispensarios() As DataGrid
            Dim grid As New DataGrid()
            DatosDispensarios = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "DatosDispensarios"
            grid.ShowFooter = True
            ' Set to 100 percent of its table cell. This grid shares a row with DatosImpresoras,
            ' each in its own cell with a spacer cell between them.
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            grid.HorizontalAlign = HorizontalAlign.Center
            grid.AutoGenerateColumns = False
            grid.Font.Size = FontUnit.XSmall
            grid.Font.Names = New String() {"Verdana"}
            __BuildControl__control19(grid.HeaderStyle)
            __BuildControl__control20(grid.Columns)
            __BuildControl__control35(grid.PagerStyle)
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(ByVal __ctrl As TableItemStyle)
            ' Header style for DatosImpresoras, identical in value to the other grids' header
            ' helpers.
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = System.Drawing.Color.White
            __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control39(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(10.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control40(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As BoundColumn
            Dim column As New BoundColumn()
            ' Index 0 of DatosImpresoras, bound to NumImpresora, with the same 10 percent header
            ' width as the other numbered columns.
            column.DataField = "NumImpresora"
            column.HeaderText = "No. Imp"
            __BuildControl__control39(column.HeaderStyle)
            __BuildControl__control40(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(55.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "Descripcion"
            column.HeaderText = "Descripcion"
            __BuildControl__control42(column.HeaderStyle)
            __BuildControl__control43(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(30.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As BoundColumn
            Dim column As New BoundColumn()
            ' Under the "Direccion IP" header this grid binds NombreODireccion, so a row can show
            ' whatever value that field carries.
            column.DataField = "NombreODireccion"
            column.HeaderText = "Direccion IP"
            __BuildControl__control45(column.HeaderStyle)
            __BuildControl__control46(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control48(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As BoundColumn
            Dim column As New BoundColumn()
            ' Hidden index-3 column, matching the layout of the other two bound grids.
            column.Visible = False
            column.DataField = "EstadoConexion"
            __BuildControl__control48(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(5.0R, UnitType.Percentage)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Bold = True
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BackColor = System.Drawing.Color.White
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As BoundColumn
            Dim column As New BoundColumn()
            column.DataField = "EstadoConexion"
            column.HeaderText = "Conexion"
            __BuildControl__control50(column.HeaderStyle)
            __BuildControl__control51(column.ItemStyle)
            Return column
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As DataGridColumnCollection)
            Dim numberColumn As BoundColumn = __BuildControl__control38()
            __ctrl.Add(numberColumn)
            Dim descriptionColumn As BoundColumn = __BuildControl__control41()
            __ctrl.Add(descriptionColumn)
            Dim addressColumn As BoundColumn = __BuildControl__control44()
            __ctrl.Add(addressColumn)
            Dim hiddenStateColumn As BoundColumn = __BuildControl__control47()
            __ctrl.Add(hiddenStateColumn)
            Dim stateColumn As BoundColumn = __BuildControl__control49()
            __ctrl.Add(stateColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control52(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.Mode = PagerMode.NumericPages
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDatosImpresoras() As DataGrid
            ' Same setup sequence as the other grids: field first, then skin, ID and fixed
            ' properties, then header style, columns and pager.
            Dim grid As New DataGrid()
            DatosImpresoras = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "DatosImpresoras"
            grid.ShowFooter = True
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            grid.HorizontalAlign = HorizontalAlign.Center
            grid.AutoGenerateColumns = False
            grid.Font.Size = FontUnit.XSmall
            grid.Font.Names = New String() {"Verdana"}
            __BuildControl__control36(grid.HeaderStyle)
            __BuildControl__control37(grid.Columns)
            __BuildControl__control52(grid.PagerStyle)
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control53(ByVal __ctrl As TableItemStyle)
            __ctrl.Font.Names = New String() {"Verdana"}
            __ctrl.Font.Bold = True
            __ctrl.Wrap = False
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.ForeColor = System.Drawing.Color.White
            __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control54(ByVal __ctrl As DataGridPagerStyle)
            __ctrl.Mode = PagerMode.NumericPages
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDatosVersiones() As DataGrid
            Dim grid As New DataGrid()
            DatosVersiones = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "DatosVersiones"
            grid.Font.Names = New String() {"Verdana"}
            grid.Font.Size = FontUnit.XSmall
            grid.HorizontalAlign = HorizontalAlign.Center
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            grid.ShowFooter = True
            __BuildControl__control53(grid.HeaderStyle)
            ' Gets a header style and pager mode but no column helper, unlike the other three
            ' grids.
            __BuildControl__control54(grid.PagerStyle)
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlforma() As HtmlForm
            ' The form holds every server control on the page. It is assigned to the forma field
            ' before its children are built.
            Dim form As New HtmlForm()
            forma = form
            form.ID = "forma"
            form.Name = "forma"
            ' onsubmit calls subm(), which __BuildControlTree defines in the head script. That
            ' function's body is empty, so it does nothing before submission.
            DirectCast(form, IAttributeAccessor).SetAttribute("onsubmit", "subm();")
            Dim parser As IParserAccessor = form
            ' Opens a table whose rows use colSpan 3: title plus refresh button, the DatosCentros
            ' grid, three label rows, DatosDispensarios and DatosImpresoras side by side, then
            ' DatosVersiones, with hr rows between groups.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" colSpan=""2"">"))
            ' Each builder runs at the point where its control belongs. AddParsedSubObject appends
            ' to the form's children in call order, and that order is the render order between the
            ' literal fragments.
            Dim tituloControl As Label = __BuildControlTitulo()
            parser.AddParsedSubObject(tituloControl)
            ' The "Actualizar Pantalla" button is plain HTML, not a server control.
            ' window.history.go(0) reloads the page in the browser without posting the form, so no
            ' server-side event is raised.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""right""><INPUT onclick=""window.history.go(0);"" type=""button"" value=""Actualizar Pantalla""></td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td align=""middle"" colSpan=""3"">"))
            ' DatosCentros fills a full-width cell with colSpan 3, between the first two hr rows.
            Dim centrosGrid As DataGrid = __BuildControlDatosCentros()
            parser.AddParsedSubObject(centrosGrid)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"" height=""19"">"))
            ' The three labels each get their own row with colSpan 3 and height 19, in the order
            ' LProximoEnvio, LUltimaConexionVeeder, LMiIp.
            Dim proximoEnvioLabel As Label = __BuildControlLProximoEnvio()
            parser.AddParsedSubObject(proximoEnvioLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"" height=""19"">"))
            Dim ultimaConexionLabel As Label = __BuildControlLUltimaConexionVeeder()
            parser.AddParsedSubObject(ultimaConexionLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3"" height=""19"">"))
            Dim miIpLabel As Label = __BuildControlLMiIp()
            parser.AddParsedSubObject(miIpLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td vAlign=""top"" align=""middle"">"))
            ' Left cell with vAlign top. The literal after this grid adds a spacer cell of three
            ' non-breaking spaces, then opens the right cell for DatosImpresoras.
            Dim dispensariosGrid As DataGrid = __BuildControlDatosDispensarios()
            parser.AddParsedSubObject(dispensariosGrid)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td vAlign=""top"" align=""middle"">"))
            Dim impresorasGrid As DataGrid = __BuildControlDatosImpresoras()
            parser.AddParsedSubObject(impresorasGrid)
            ' Closes the two-grid row and opens the last full-width row. The trailing tabs are
            ' kept as literal text before the DatosVersiones grid.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<hr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<tr>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<td colSpan=""3"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab))
            ' DatosVersiones is the last control in the form. The closing literal ends its cell,
            ' row and table.
            Dim versionesGrid As DataGrid = __BuildControlDatosVersiones()
            parser.AddParsedSubObject(versionesGrid)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</td>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf &
                vbTab & vbTab & vbTab & "</table>" & vbCrLf &
                vbTab & vbTab))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As conexiones_aspx)
            ' Runs before any control is created, so culture settings made in InitializeCulture
            ' are in effect while the tree is built.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' The stylesheet link uses the absolute path /privivan/css/Estilo1.css, so it resolves
            ' from the site root, not from this page's folder. The head also defines the empty
            ' subm() that the form's onsubmit calls.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "<html>" & vbCrLf &
                vbTab & "<head>" & vbCrLf &
                vbTab & vbTab & "<title>Conexiones Selvoto</title>" & vbCrLf &
                vbTab & vbTab & "<LINK href=""/privivan/css/Estilo1.css"" rel=""stylesheet""></LINK>" & vbCrLf &
                vbTab & vbTab & "<script>" & vbCrLf &
                vbTab & vbTab & "function subm()" & vbCrLf &
                vbTab & vbTab & "{" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & "</script>" & vbCrLf &
                vbTab & "</head>" & vbCrLf &
                vbTab & "<body>" & vbCrLf &
                vbTab & vbTab))
            Dim form As HtmlForm = __BuildControlforma()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                vbTab & "</body>" & vbCrLf &
                "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, then the string resource pointer is set, before
            ' __BuildControlTree adds any control.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            ' The whole tree is built here, early in the request. The fields of
            ' privivan.conexiones are set before any later page event runs.
            __BuildControlTree(Me)
            ' Attaches the shared dependency list, built once in the constructor, to this
            ' instance.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation. Form, query string and cookie values are checked when
            ' they are first read, and content judged dangerous raises
            ' HttpRequestValidationException at that point.
            Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1979273265
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
