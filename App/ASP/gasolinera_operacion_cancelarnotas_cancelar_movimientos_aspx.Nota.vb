Namespace ASP
Partial Public Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits privivan.cancelar_movimientos

    ''' <summary>
    ''' Creates the centred HTML table Table3 with class TablaAncha. The Table3 field gets the new
    ''' instance before any property is set, so page code that reads Table3 works on the same object
    ''' this method returns to its caller for placement. The rows are not added as parsed
    ''' sub-objects. Instead the Rows collection is passed to __BuildControl__control43, which
    ''' appends them directly.
    ''' </summary>
    Private Function __BuildControlTable3() As Global.System.Web.UI.HtmlControls.HtmlTable
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlTable

        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlTable

        Me.Table3 = __ctrl

        __ctrl.ID = "Table3"
        ' HtmlTable has no CssClass property, so the class name goes in as a raw attribute and is
        ' written to the tag unchanged.
        __ctrl.Attributes("class") = "TablaAncha"
        __ctrl.Align = "center"

        ' Rows are attached after ID, class and alignment are set. The order of those settings has
        ' no effect on output, because they all render as attributes of the same table tag.
        Me.__BuildControl__control43(__ctrl.Rows)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Appends five rows, each made by its own builder. The order of the Add calls is the
    ''' top-to-bottom render order of Table3, so moving a call moves that row. Each builder returns
    ''' a new HtmlTableRow per call, and no row object is shared between tables.
    ''' </summary>
    Private Sub __BuildControl__control43(ByVal __ctrl As Global.System.Web.UI.HtmlControls.HtmlTableRowCollection)
        Dim __ctrl1 As Global.System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl1 = Me.__BuildControl__control44

        __ctrl.Add(__ctrl1)

        Dim __ctrl2 As Global.System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl2 = Me.__BuildControl__control50

        __ctrl.Add(__ctrl2)

        Dim __ctrl3 As Global.System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl3 = Me.__BuildControl__control56

        __ctrl.Add(__ctrl3)

        Dim __ctrl4 As Global.System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl4 = Me.__BuildControl__control62

        __ctrl.Add(__ctrl4)

        Dim __ctrl5 As Global.System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl5 = Me.__BuildControl__control65

        __ctrl.Add(__ctrl5)
    End Sub

    ''' <summary>
    ''' Creates the date panel. It is hidden from the start and holds Table2 and Table3, interleaved
    ''' with static markup. PanelBusquedaEmpresas builds it and nests it below PanelEmpresa.
    ''' </summary>
    Private Function __BuildControlPanelFechas() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        Me.PanelFechas = __ctrl

        ' The skin from the page's style sheet theme is applied before ID, Visible and the style
        ' attribute are assigned. Anything set explicitly afterwards therefore overrides a value
        ' the skin supplies.
        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.Attributes("style") = "Z-INDEX: 0"

        __ctrl.ID = "PanelFechas"
        ' A Panel with Visible false writes no markup, and neither do its children, Table2 and
        ' Table3. Their objects still exist and keep view state, so page code can fill them and
        ' later show the panel by setting Visible to true.
        __ctrl.Visible = false

        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        ' CreateResourceBasedLiteralControl takes an offset, a length and an ASCII-only flag into
        ' the page's embedded markup resource. This span therefore starts at 10825 and is 384
        ' characters long. Both numbers must keep matching that resource block.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10825, 384, true))

        Dim __ctrl1 As Global.System.Web.UI.HtmlControls.HtmlTable

        __ctrl1 = Me.__BuildControlTable2

        __parser.AddParsedSubObject(__ctrl1)

        ' This span starts at 11209, which is 10825 plus 384. The two resource spans are adjacent
        ' in the block, and Table2 is emitted between them. The span ends at 11769, which is 11209
        ' plus 560.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11209, 560, true))

        Dim __ctrl2 As Global.System.Web.UI.HtmlControls.HtmlTable

        __ctrl2 = Me.__BuildControlTable3

        __parser.AddParsedSubObject(__ctrl2)

        ' Closes two levels of cell, row and table, in that order. These closing tags must balance
        ' tags opened by the earlier static spans in this panel's output. A change that adds or
        ' removes a table level there needs the matching change here.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																				</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																			</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																		</TABLE>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																	</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															</TABLE>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "														"))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates a hidden container that places PanelEmpresa above PanelFechas, with
    ''' line-break-and-tab literals between them. While this container is hidden, neither child
    ''' renders whatever its own Visible value is. To show PanelFechas, both this panel and
    ''' PanelFechas must be visible.
    ''' </summary>
    Private Function __BuildControlPanelBusquedaEmpresas() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        Me.PanelBusquedaEmpresas = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "PanelBusquedaEmpresas"
        __ctrl.Visible = false

        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        ' Holds only a line break and indentation. It changes the layout of the emitted source,
        ' not what the browser draws.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "														"))

        Dim __ctrl1 As Global.System.Web.UI.WebControls.Panel

        ' PanelEmpresa is added first, so it renders above the date panel.
        __ctrl1 = Me.__BuildControlPanelEmpresa

        __parser.AddParsedSubObject(__ctrl1)

        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "														"))

        Dim __ctrl2 As Global.System.Web.UI.WebControls.Panel

        ' Building PanelFechas here also builds Table2 and Table3 as part of this call.
        __ctrl2 = Me.__BuildControlPanelFechas

        __parser.AddParsedSubObject(__ctrl2)

        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "													"))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the outer search frame, which is the only panel in this file left visible by default
    ''' because Visible is never assigned. It is assembled from static fragments that open tags and
    ''' leave them open, with controls dropped in between. The result is a TablaSecVerde table with
    ''' a header row (title plus LUsuario), then a nested TablaAncha table holding
    ''' PanelTipoBusqueda, a spacer row and PanelBusquedaEmpresas.
    ''' </summary>
    Private Function __BuildControlPanelBusquedaRapida() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        Me.PanelBusquedaRapida = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "PanelBusquedaRapida"

        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        ' Opens the outer table and its dark green header row, writes the title cell, and leaves
        ' the user cell open. The next sub-object, LUsuario, then renders inside that cell after
        ' the text "Usuario:".
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "							<TABLE class=""TablaSecVerde"" width=""100%"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "								<TR bgColor=""#006600"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "									<TD width=""80%"">Busqueda de Movimientos</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "									<TD width=""20%"">Usuario:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "										"))

        Dim __ctrl1 As Global.System.Web.UI.WebControls.Label

        __ctrl1 = Me.__BuildControlLUsuario

        __parser.AddParsedSubObject(__ctrl1)

        ' Closes the user cell and header row. It then opens a two-column row, a nested centred
        ' table and a four-column cell that will contain PanelTipoBusqueda.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "								</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "								<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "									<TD colSpan=""2"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "										<TABLE class=""TablaAncha"" align=""center"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "												<TD colSpan=""4"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "													"))

        Dim __ctrl2 As Global.System.Web.UI.WebControls.Panel

        __ctrl2 = Me.__BuildControlPanelTipoBusqueda

        __parser.AddParsedSubObject(__ctrl2)

        ' Closes the type-selection cell and inserts a 24-pixel-high row holding only a
        ' non-breaking space, which keeps a vertical gap. It then opens another four-column cell
        ' for PanelBusquedaEmpresas.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "												<TD height=""24"" colSpan=""4"">&nbsp;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "												</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "												<TD colSpan=""4"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "													"))

        Dim __ctrl3 As Global.System.Web.UI.WebControls.Panel

        __ctrl3 = Me.__BuildControlPanelBusquedaEmpresas

        __parser.AddParsedSubObject(__ctrl3)

        ' Closes, in reverse order, everything the fragments at 145 and 153 opened: the last cell,
        ' row and nested table, then the outer cell, row and outer table. Changing the nesting in
        ' those fragments means changing this one to match.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "											</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "										</TABLE>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "									</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "								</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "							</TABLE>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "						"))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LNumMov with a fixed width of 83 pixels; it is the only label in this
    ''' file given a width. None of the labels built here receive any Text, so each renders empty
    ''' until page code fills it.
    ''' </summary>
    Private Function __BuildControlLNumMov() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LNumMov = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LNumMov"
        ' The width is given in pixels through Unit with UnitType.Pixel, so it does not scale with
        ' font size.
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(83, Global.System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label CFolioCR. Its ID starts with C rather than L, unlike its neighbours.
    ''' Page code refers to it by this field or by that exact ID.
    ''' </summary>
    Private Function __BuildControlCFolioCR() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.CFolioCR = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "CFolioCR"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LVolumen. Like the other plain labels, it relies on the skin for
    ''' everything except the bold weight set here.
    ''' </summary>
    Private Function __BuildControlLVolumen() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LVolumen = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LVolumen"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LFecha. The skin is applied first, then bold is set, so a skin that
    ''' sets a weight is overridden.
    ''' </summary>
    Private Function __BuildControlLFecha() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LFecha = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LFecha"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLProducto() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LProducto = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LProducto"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LPrecio. Setting Font.Bold renders as an inline font-weight style on
    ''' the span.
    ''' </summary>
    Private Function __BuildControlLPrecio() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LPrecio = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LPrecio"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLMonto() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LMonto = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LMonto"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LAfectado. LAfectadoNombre and LAfectadoNombre2 are built in separate
    ''' methods with their own IDs, so each can be filled independently.
    ''' </summary>
    Private Function __BuildControlLAfectado() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LAfectado = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LAfectado"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLAfectadoNombre() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LAfectadoNombre = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LAfectadoNombre"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LConn1 with CSS class Labels. CssClass is set after the skin is
    ''' applied, so it replaces any class the skin assigns.
    ''' </summary>
    Private Function __BuildControlLConn1() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LConn1 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LConn1"
        __ctrl.CssClass = "Labels"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLAfectadoNombre2() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LAfectadoNombre2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LAfectadoNombre2"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates LConn2 the same way as LConn1, with class Labels and bold. It also gets an inline
    ''' style attribute with z-index 0, which in CSS affects only positioned elements.
    ''' </summary>
    Private Function __BuildControlLConn2() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LConn2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.Attributes("style") = "Z-INDEX: 0"

        __ctrl.ID = "LConn2"
        __ctrl.CssClass = "Labels"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Begins a set of three bold labels, LSaldoAnt1, LMonto1 and LSaldo1. It parallels the set
    ''' LSaldoAnt2, LMonto2 and LSaldo2 that PanelAfectado2 lays out below.
    ''' </summary>
    Private Function __BuildControlLSaldoAnt1() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LSaldoAnt1 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LSaldoAnt1"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLMonto1() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LMonto1 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LMonto1"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLSaldo1() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LSaldo1 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LSaldo1"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' LSaldoAnt2 is the first of the three labels that PanelAfectado2 places in its table, and it
    ''' fills the Saldo Ant. row.
    ''' </summary>
    Private Function __BuildControlLSaldoAnt2() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LSaldoAnt2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LSaldoAnt2"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLMonto2() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LMonto2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LMonto2"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    Private Function __BuildControlLSaldo2() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LSaldo2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LSaldo2"
        __ctrl.Font.Bold = true

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the hidden panel PanelAfectado2. It renders a centred, half-width TablaSecAzul2
    ''' table with three rows, captioned Saldo Ant., Monto and Saldo. Each row puts one bold label
    ''' in a right-aligned cell so the figures line up. The rows follow the order in which the
    ''' labels are added, so reordering the label blocks also reorders the captions only if the
    ''' literals are moved with them.
    ''' </summary>
    Private Function __BuildControlPanelAfectado2() As Global.System.Web.UI.WebControls.Panel
        Dim __ctrl As Global.System.Web.UI.WebControls.Panel

        __ctrl = New Global.System.Web.UI.WebControls.Panel

        Me.PanelAfectado2 = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "PanelAfectado2"
        __ctrl.Visible = false

        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        ' Opens the table and the first row with its caption, and leaves the right-aligned value
        ' cell open so that LSaldoAnt2 renders inside it.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "														<TABLE class=""TablaSecAzul2"" width=""50%"" align=""center"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD>Saldo Ant.</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD align=""right"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																	"))

        Dim __ctrl1 As Global.System.Web.UI.WebControls.Label

        __ctrl1 = Me.__BuildControlLSaldoAnt2

        __parser.AddParsedSubObject(__ctrl1)

        ' Closes the Saldo Ant. cell and row, then opens the Monto row with its value cell left
        ' open for LMonto2.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD>Monto</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD align=""right"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																	"))

        Dim __ctrl2 As Global.System.Web.UI.WebControls.Label

        __ctrl2 = Me.__BuildControlLMonto2

        __parser.AddParsedSubObject(__ctrl2)

        ' Closes the Monto row and opens the Saldo row, leaving its right-aligned cell open for
        ' LSaldo2.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															<TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD>Saldo</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																<TD align=""right"">" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "																	"))

        Dim __ctrl3 As Global.System.Web.UI.WebControls.Label

        __ctrl3 = Me.__BuildControlLSaldo2

        __parser.AddParsedSubObject(__ctrl3)

        ' Closes the last cell, row and table opened by the fragment at 465. The nesting stays
        ' balanced only if every fragment in this panel is edited together.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl("</TD>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "															</TR>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "														</TABLE>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "													"))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the bold label LTipoMov with an explicit black text colour. Because the colour is
    ''' set after the skin is applied, it overrides any skin colour and renders as an inline color
    ''' style.
    ''' </summary>
    Private Function __BuildControlLTipoMov() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LTipoMov = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LTipoMov"
        __ctrl.Font.Bold = true
        __ctrl.ForeColor = Global.System.Drawing.Color.Black

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates LMensaje in bold red, after the skin, so red always wins over a skin colour. Any
    ''' text page code puts here stands out from the black LTipoMov.
    ''' </summary>
    Private Function __BuildControlLMensaje() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label

        __ctrl = New Global.System.Web.UI.WebControls.Label

        Me.LMensaje = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "LMensaje"
        __ctrl.Font.Bold = true
        __ctrl.ForeColor = Global.System.Drawing.Color.Red

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the Cancelar Nota button, 100 pixels wide. With CausesValidation false, a click
    ''' posts back without running the page's validators. The click's handler then runs even when
    ''' other inputs fail validation, and reading Page.IsValid there throws because Validate was not
    ''' called.
    ''' </summary>
    Private Function __BuildControlBtnCancelarNota() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        Me.BtnCancelarNota = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "BtnCancelarNota"
        __ctrl.Text = "Cancelar Nota"
        __ctrl.CausesValidation = false
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100, Global.System.Web.UI.WebControls.UnitType.Pixel)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the Salir button with the same 100-pixel width as BtnCancelarNota, so the two line
    ''' up. It also skips validation on postback, so leaving the page is never blocked by invalid
    ''' inputs.
    ''' </summary>
    Private Function __BuildControlBtnSalir() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button

        __ctrl = New Global.System.Web.UI.WebControls.Button

        Me.BtnSalir = __ctrl

        __ctrl.ApplyStyleSheetSkin(Me)

        __ctrl.ID = "BtnSalir"
        __ctrl.Text = "Salir"
        __ctrl.CausesValidation = false
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(100, Global.System.Web.UI.WebControls.UnitType.Pixel)

        Return __ctrl
    End Function

End Class
End Namespace
