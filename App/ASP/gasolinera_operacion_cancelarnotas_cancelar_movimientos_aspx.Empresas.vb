' Builds part of the control tree for a page that cancels movements. The first part is a panel
' with a search box, search and back buttons, and a paged grid of companies, each row with a push
' button to pick it. Below that sit a two-row table of bold labels beside captions with a second
' back button, a start date and hhmm time input with their validators, and a button for searching
' by dates. Each builder creates one control, stores it in the page field of the same name,
' applies the theme skin, sets properties and returns it to a parent builder. The parent adds
' children through IParserAccessor.AddParsedSubObject in render order, so the call sequence
' decides where each piece appears between the literal HTML fragments.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
Partial Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits privivan.cancelar_movimientos

    ''' <summary>
    ''' Third grid column, bound to the Siglas field. Its header and item styles are set by passing
    ''' the column's own style objects to control11 and control12, so the column is complete before
    ''' control7 adds it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As BoundColumn
        Dim column As New BoundColumn()
        column.DataField = "Siglas"
        column.HeaderText = "Nombre Corto"
        __BuildControl__control11(column.HeaderStyle)
        __BuildControl__control12(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Header width for the RazonSocial column: 55% of the grid, the largest share set here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control14(ByVal style As TableItemStyle)
        style.Width = New Unit(55.0R, UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Fourth grid column, showing RazonSocial under the caption "Nombre" with a 55% header and
    ''' centered cells.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As BoundColumn
        Dim column As New BoundColumn()
        column.DataField = "RazonSocial"
        column.HeaderText = "Nombre"
        __BuildControl__control14(column.HeaderStyle)
        __BuildControl__control15(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control17(ByVal style As TableItemStyle)
        style.Width = New Unit(10.0R, UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control18(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Fifth column, bound to RFC. The header text keeps its trailing space as written.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As BoundColumn
        Dim column As New BoundColumn()
        column.DataField = "RFC"
        column.HeaderText = "RFC "
        __BuildControl__control17(column.HeaderStyle)
        __BuildControl__control18(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(ByVal style As TableItemStyle)
        style.Width = New Unit(10.0R, UnitType.Percentage)
    End Sub

    ''' <summary>
    ''' Right alignment for the Saldo cells, so that amounts of different lengths line up on their
    ''' last digit.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control21(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Right
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As BoundColumn
        Dim column As New BoundColumn()
        column.DataField = "Saldo"
        column.HeaderText = "Saldo"
        ' {0:c} formats the bound value as currency in the request's current culture; under en-US,
        ' 1234.5 renders as "$1,234.50". Text that is not numeric passes through unformatted.
        column.DataFormatString = "{0:c}"
        __BuildControl__control20(column.HeaderStyle)
        __BuildControl__control21(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control23(ByVal style As TableItemStyle)
        style.Width = New Unit(5.0R, UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control24(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As BoundColumn
        Dim column As New BoundColumn()
        column.DataField = "TipoEmpresa"
        column.HeaderText = "Tipo Empresa"
        __BuildControl__control23(column.HeaderStyle)
        __BuildControl__control24(column.ItemStyle)
        Return column
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control26(ByVal style As TableItemStyle)
        style.Width = New Unit(10.0R, UnitType.Percentage)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' The "Elegir" column renders one submit button per row. Because its CommandName is "Edit", a
    ''' click makes the DataGrid raise EditCommand as well as ItemCommand, and the event's
    ''' Item.ItemIndex gives the clicked row's position on the current page (0 to 4 with a page size
    ''' of 5).
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As ButtonColumn
        Dim column As New ButtonColumn()
        column.Text = "Elegir"
        column.ButtonType = ButtonColumnType.PushButton
        column.HeaderText = "Aceptar"
        column.CommandName = "Edit"
        __BuildControl__control26(column.HeaderStyle)
        __BuildControl__control27(column.ItemStyle)
        Return column
    End Function

    ''' <summary>
    ''' Last column, bound to NumDepto and never rendered because Visible is False. It still holds a
    ''' position in Columns and in each item's Cells, at index 8.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As BoundColumn
        Dim column As New BoundColumn()
        column.Visible = False
        column.DataField = "NumDepto"
        column.HeaderText = "NumDepto"
        Return column
    End Function

    ''' <summary>
    ''' Adds the nine columns in display order, so each column's index in Columns and in every
    ''' item's Cells follows this sequence: 0 and 1 come from control8 and control9, then Siglas 2,
    ''' RazonSocial 3, RFC 4, Saldo 5, TipoEmpresa 6, the Elegir button 7 and the hidden NumDepto 8.
    ''' Inserting or reordering columns shifts every index after the change.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control7(ByVal columns As DataGridColumnCollection)
        Dim column1 As BoundColumn = __BuildControl__control8()
        columns.Add(column1)
        Dim column2 As BoundColumn = __BuildControl__control9()
        columns.Add(column2)
        Dim column3 As BoundColumn = __BuildControl__control10()
        columns.Add(column3)
        Dim column4 As BoundColumn = __BuildControl__control13()
        columns.Add(column4)
        Dim column5 As BoundColumn = __BuildControl__control16()
        columns.Add(column5)
        Dim column6 As BoundColumn = __BuildControl__control19()
        columns.Add(column6)
        Dim column7 As BoundColumn = __BuildControl__control22()
        columns.Add(column7)
        Dim column8 As ButtonColumn = __BuildControl__control25()
        columns.Add(column8)
        Dim column9 As BoundColumn = __BuildControl__control28()
        columns.Add(column9)
    End Sub

    ''' <summary>
    ''' Numeric page links replace the default previous and next arrows. With 12 rows and PageSize
    ''' 5, the pager shows links 1, 2 and 3.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control29(ByVal style As DataGridPagerStyle)
        style.Mode = PagerMode.NumericPages
    End Sub

    ''' <summary>
    ''' Builds the company grid and stores it in DatosEmpresa before configuring it, so page code
    ''' works with the same instance that the panel renders.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlDatosEmpresa() As DataGrid
        Dim grid As New DataGrid()
        DatosEmpresa = grid
        ' The skin is applied first so that every property set below overrides any value the theme
        ' supplies for the same property.
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "DatosEmpresa"
        ' PageSize 5 together with AllowPaging shows at most five rows at a time. The grid does
        ' not switch pages by itself: changing CurrentPageIndex and rebinding happen in response
        ' to PageIndexChanged.
        grid.PageSize = 5
        grid.Width = New Unit(95.0R, UnitType.Percentage)
        grid.ShowFooter = True
        ' With generation off, the grid shows only the columns added by control7, whatever fields
        ' the data source contains.
        grid.AutoGenerateColumns = False
        grid.Font.Size = FontUnit.XSmall
        ' Font.Names takes an array, here holding a single family.
        Dim fontNames(0) As String
        fontNames(0) = "Verdana"
        grid.Font.Names = fontNames
        grid.HorizontalAlign = HorizontalAlign.Center
        grid.AllowPaging = True
        ' The item and header styles go to control5 and control6, the columns to control7, and the
        ' pager style to control29. Each receives the grid's own collection or style object and
        ' changes it in place.
        __BuildControl__control5(grid.ItemStyle)
        __BuildControl__control6(grid.HeaderStyle)
        __BuildControl__control7(grid.Columns)
        __BuildControl__control29(grid.PagerStyle)
        Return grid
    End Function

    ''' <summary>
    ''' Builds PanelEmpresa. Its children mix literal HTML with server controls, and because the
    ''' literals open and close TD, TR and TABLE tags, the order of the AddParsedSubObject calls
    ''' must stay as it is or the rendered table nesting breaks.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlPanelEmpresa() As Panel
        Dim panel As New Panel()
        PanelEmpresa = panel
        panel.ApplyStyleSheetSkin(Me)
        ' The style attribute is written raw through IAttributeAccessor, so it reaches the
        ' rendered tag exactly as given.
        DirectCast(panel, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        panel.ID = "PanelEmpresa"
        Dim searchBox As TextBox
        Dim searchButton, backButton As Button
        Dim grid As DataGrid
        Dim parser As IParserAccessor = panel
        ' Inserts a block of static markup stored in the page's resource data rather than as an
        ' inline string. The two numbers select that block and are left exactly as they are.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9845, 596, False))
        searchBox = __BuildControlCBusqueda()
        parser.AddParsedSubObject(searchBox)
        ' Ends the cell that holds the search box and opens the next one for the buttons. The tab
        ' runs only indent the output HTML.
        parser.AddParsedSubObject(New LiteralControl("<BR>" & vbCrLf & StrDup(23, vbTab) & "</TD>" & vbCrLf & StrDup(23, vbTab) & "<TD>" & vbCrLf & StrDup(24, vbTab)))
        searchButton = __BuildControlBtnBuscar()
        parser.AddParsedSubObject(searchButton)
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(24, vbTab)))
        backButton = __BuildControlBtnRegresar1()
        parser.AddParsedSubObject(backButton)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10441, 384, True))
        grid = __BuildControlDatosEmpresa()
        parser.AddParsedSubObject(grid)
        ' Closes the cell, row and table that the resource block opened around the grid.
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(16, vbTab) & "</TR>" & vbCrLf & StrDup(15, vbTab) & "</TABLE>" & vbCrLf & StrDup(14, vbTab)))
        Return panel
    End Function

    ''' <summary>
    ''' Caption cells like this one hold fixed text only. The value cell beside each caption holds a
    ''' bold label.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Razón Social"))
        Return cell
    End Function

    ''' <summary>
    ''' Bold label with no initial text, stored in CRazonSocial so page code can fill it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCRazonSocial() As Label
        Dim label As New Label()
        CRazonSocial = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "CRazonSocial"
        label.Font.Bold = True
        Return label
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim label As Label
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        label = __BuildControlCRazonSocial()
        parser.AddParsedSubObject(label)
        Return cell
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("Nombre Corto"))
        Return cell
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCSiglas() As Label
        Dim label As New Label()
        CSiglas = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "CSiglas"
        label.Font.Bold = True
        Return label
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim label As Label
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        label = __BuildControlCSiglas()
        parser.AddParsedSubObject(label)
        Return cell
    End Function

    ''' <summary>
    ''' The first row alternates caption and value cells: Razón Social, its label, Nombre Corto, its
    ''' label. The second row keeps the same four-cell layout so the columns of the two rows stay
    ''' aligned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control32(ByVal cells As HtmlTableCellCollection)
        Dim cell1 As HtmlTableCell = __BuildControl__control33()
        cells.Add(cell1)
        Dim cell2 As HtmlTableCell = __BuildControl__control34()
        cells.Add(cell2)
        Dim cell3 As HtmlTableCell = __BuildControl__control35()
        cells.Add(cell3)
        Dim cell4 As HtmlTableCell = __BuildControl__control36()
        cells.Add(cell4)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As HtmlTableRow
        Dim row As New HtmlTableRow()
        __BuildControl__control32(row.Cells)
        Return row
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("RFC"))
        Return cell
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCRFC() As Label
        Dim label As New Label()
        CRFC = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "CRFC"
        label.Font.Bold = True
        Return label
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim label As Label
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        label = __BuildControlCRFC()
        parser.AddParsedSubObject(label)
        Return cell
    End Function

    ''' <summary>
    ''' An empty cell that takes the place of a caption, so the back button lands in the fourth
    ''' column under the Nombre Corto value.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Return cell
    End Function

    ''' <summary>
    ''' Second back button. With CausesValidation False, clicking it posts back without running the
    ''' date and hour validators, so the user can leave with those fields empty or invalid.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnRegresar2() As Button
        Dim button As New Button()
        BtnRegresar2 = button
        button.ApplyStyleSheetSkin(Me)
        DirectCast(button, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        button.ID = "BtnRegresar2"
        button.TabIndex = 2S
        button.Text = "Regresar"
        button.CausesValidation = False
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        Dim button As Button
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        button = __BuildControlBtnRegresar2()
        parser.AddParsedSubObject(button)
        Return cell
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control38(ByVal cells As HtmlTableCellCollection)
        Dim cell1 As HtmlTableCell = __BuildControl__control39()
        cells.Add(cell1)
        Dim cell2 As HtmlTableCell = __BuildControl__control40()
        cells.Add(cell2)
        Dim cell3 As HtmlTableCell = __BuildControl__control41()
        cells.Add(cell3)
        Dim cell4 As HtmlTableCell = __BuildControl__control42()
        cells.Add(cell4)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As HtmlTableRow
        Dim row As New HtmlTableRow()
        __BuildControl__control38(row.Cells)
        Return row
    End Function

    ''' <summary>
    ''' Table2 gets exactly two rows: the name and short-name row, then the RFC and back-button row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control30(ByVal rows As HtmlTableRowCollection)
        Dim row1 As HtmlTableRow = __BuildControl__control31()
        rows.Add(row1)
        Dim row2 As HtmlTableRow = __BuildControl__control37()
        rows.Add(row2)
    End Sub

    ''' <summary>
    ''' HtmlTable has no CssClass property, so the TablaAncha class is written as a raw attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTable2() As HtmlTable
        Dim table As New HtmlTable()
        Table2 = table
        table.ID = "Table2"
        DirectCast(table, IAttributeAccessor).SetAttribute("class", "TablaAncha")
        table.Align = "center"
        __BuildControl__control30(table.Rows)
        Return table
    End Function

    ''' <summary>
    ''' Cell height is passed as the string "24" and rendered as the height attribute. The inline
    ''' STRONG and FONT tags give the caption its color and weight.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        cell.Height = "24"
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl("<STRONG><FONT color=""#000099"">Fecha Inicial</FONT></STRONG>"))
        Return cell
    End Function

    ''' <summary>
    ''' Plain HTML text input for the start date. The title attribute shows the expected DD-MM-YYYY
    ''' shape as a tooltip.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFechaInicial() As HtmlInputText
        Dim input As New HtmlInputText()
        CFechaInicial = input
        input.ID = "CFechaInicial"
        DirectCast(input, IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
        ' Clicking the field calls a client-side displayCalendar function, passing the input
        ' element itself.
        DirectCast(input, IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
        input.Size = 10
        input.Name = "CFechaInicial"
        Return input
    End Function

    ''' <summary>
    ''' Start-hour box. MaxLength 4 fits the four hhmm digits that REHoraInicial requires, and
    ''' Columns 1 only sets the display width.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCHoraInicial() As TextBox
        Dim textBox As New TextBox()
        CHoraInicial = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "CHoraInicial"
        textBox.Columns = 1
        textBox.MaxLength = 4
        Return textBox
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        cell.Height = "24"
        Dim dateInput As HtmlInputText
        Dim timeBox As TextBox
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        dateInput = __BuildControlCFechaInicial()
        parser.AddParsedSubObject(dateInput)
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & StrDup(24, vbTab)))
        timeBox = __BuildControlCHoraInicial()
        parser.AddParsedSubObject(timeBox)
        Return cell
    End Function

    ''' <summary>
    ''' Shows "*" when the start date is empty. This check is needed because the compare validator
    ''' below does not run on an empty value.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVFechaInicial() As RequiredFieldValidator
        Dim validator As New RequiredFieldValidator()
        VFechaInicial = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "VFechaInicial"
        validator.ErrorMessage = "*"
        validator.ControlToValidate = "CFechaInicial"
        Return validator
    End Function

    ''' <summary>
    ''' Requires the start date to parse as a Date and to be later than the fixed ValueToCompare.
    ''' Text that does not parse as a date also fails, and both failures show "dd-mm-aa".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREFechaInicial() As CompareValidator
        Dim validator As New CompareValidator()
        REFechaInicial = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "REFechaInicial"
        validator.ErrorMessage = "dd-mm-aa"
        validator.ControlToValidate = "CFechaInicial"
        validator.Operator = ValidationCompareOperator.GreaterThan
        validator.ValueToCompare = "01-01-2003"
        validator.Type = ValidationDataType.Date
        Return validator
    End Function

    ''' <summary>
    ''' Shows "*" when the hour is empty. REHoraInicial passes empty input, so without this check an
    ''' empty hour would be accepted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlVHoraInicial() As RequiredFieldValidator
        Dim validator As New RequiredFieldValidator()
        VHoraInicial = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "VHoraInicial"
        validator.ErrorMessage = "*"
        validator.ControlToValidate = "CHoraInicial"
        Return validator
    End Function

    ''' <summary>
    ''' Checks the hour box against the pattern, and the whole entry must match. "0930" and "2359"
    ''' pass. "2400" fails because the first pair allows 00 to 23, "0960" fails because the second
    ''' pair allows 00 to 59, and "930" fails because each pair needs two digits.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlREHoraInicial() As RegularExpressionValidator
        Dim validator As New RegularExpressionValidator()
        REHoraInicial = validator
        validator.ApplyStyleSheetSkin(Me)
        validator.ID = "REHoraInicial"
        validator.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        validator.ErrorMessage = "hhmm"
        validator.ControlToValidate = "CHoraInicial"
        Return validator
    End Function

    ''' <summary>
    ''' Puts all four validators in one cell next to the inputs, in this order: required date, date
    ''' comparison, required hour, hour format. Each one's message renders at its own position in
    ''' the cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As HtmlTableCell
        Dim cell As New HtmlTableCell("TD")
        cell.Height = "24"
        Dim dateRequired As RequiredFieldValidator
        Dim dateCompare As CompareValidator
        Dim timeRequired As RequiredFieldValidator
        Dim timeFormat As RegularExpressionValidator
        Dim parser As IParserAccessor = cell
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        dateRequired = __BuildControlVFechaInicial()
        parser.AddParsedSubObject(dateRequired)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        dateCompare = __BuildControlREFechaInicial()
        parser.AddParsedSubObject(dateCompare)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        timeRequired = __BuildControlVHoraInicial()
        parser.AddParsedSubObject(timeRequired)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(24, vbTab)))
        timeFormat = __BuildControlREHoraInicial()
        parser.AddParsedSubObject(timeFormat)
        Return cell
    End Function

    ''' <summary>
    ''' Button captioned "Buscar por Fechas", fixed at 150 pixels wide.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnTodas() As Button
        Dim button As New Button()
        BtnTodas = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "BtnTodas"
        button.Text = "Buscar por Fechas"
        ' CausesValidation False means the click posts back without running the date and hour
        ' validators on this page.
        button.CausesValidation = False
        button.Width = New Unit(150.0R, UnitType.Pixel)
        Return button
    End Function

End Class
End Namespace
