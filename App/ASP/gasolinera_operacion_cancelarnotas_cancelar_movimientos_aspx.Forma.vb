Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    Partial Public Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
        Inherits privivan.cancelar_movimientos

        ''' <summary>
        ''' Builds the hidden note panel and stores it in PanelNota. The page content is built from
        ''' literal HTML and labels, added one after another through the parser accessor. The order
        ''' of the AddParsedSubObject calls is the order of the rendered markup. Each literal closes
        ''' the table cell left open before it and opens the cell for the next label, so moving a
        ''' call breaks the table nesting.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlPanelNota() As Panel
            Dim container As Panel = New Panel()
            ' The field and the returned object are the same panel. Other members of the class
            ' therefore reach the very instance that gets placed in the form.
            PanelNota = container
            container.ApplyStyleSheetSkin(Me)
            container.ID = "PanelNota"
            ' A control with Visible set to False does not render, and neither do its children.
            ' None of this table reaches the browser until other code sets PanelNota.Visible to
            ' True.
            container.Visible = False
            Dim numMovLabel, conn1Label, afectadoNombre2Label, conn2Label, saldoAnt1Label, monto1Label, saldo1Label As Label
            Dim afectado2Panel As Panel
            Dim tipoMovLabel, mensajeLabel As Label
            Dim cancelarButton As Button
            Dim folioCRLabel As Label
            Dim salirButton As Button
            Dim volumenLabel, fechaLabel, productoLabel, precioLabel, montoLabel, afectadoLabel, afectadoNombreLabel As Label
            ' Children added through this accessor keep their call order. This is the same
            ' mechanism the form and page builders below use for their own children.
            Dim parser As IParserAccessor = container
            ' The opening markup is read from the page's resource text by start position and
            ' length rather than written inline. The movement-number label that follows lands
            ' inside whatever cell this chunk leaves open.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11769, 284, True))
            numMovLabel = __BuildControlLNumMov()
            parser.AddParsedSubObject(numMovLabel)
            ' StrDup repeats a character. StrDup(13, vbTab) gives thirteen tab characters. These
            ' tabs and line breaks only indent the generated HTML and do not change how it
            ' displays.
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Folio " & vbCrLf & StrDup(13, vbTab) & "CR" & vbCrLf & StrDup(13, vbTab)))
            folioCRLabel = __BuildControlCFolioCR()
            parser.AddParsedSubObject(folioCRLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Cantidad</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
            volumenLabel = __BuildControlLVolumen()
            parser.AddParsedSubObject(volumenLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Fecha</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
            fechaLabel = __BuildControlLFecha()
            parser.AddParsedSubObject(fechaLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD>Producto</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
            productoLabel = __BuildControlLProducto()
            parser.AddParsedSubObject(productoLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Precio</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
            precioLabel = __BuildControlLPrecio()
            parser.AddParsedSubObject(precioLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>Monto</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD>" & vbCrLf & StrDup(13, vbTab)))
            montoLabel = __BuildControlLMonto()
            parser.AddParsedSubObject(montoLabel)
            ' This single literal closes the inner and outer tables of the first section. It adds
            ' a line break and opens a second table with the TablaSecAzul class. Its first cell
            ' holds the affected-party heading label.
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab) & "</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(7, vbTab) & "</TABLE>" & vbCrLf & StrDup(7, vbTab) & "<BR>" & vbCrLf & StrDup(7, vbTab) & "<TABLE class=""TablaSecAzul"" align=""center"">" & vbCrLf & StrDup(8, vbTab) & "<TR bgColor=""#000099"">" & vbCrLf & StrDup(9, vbTab) & "<TD>" & vbCrLf & StrDup(10, vbTab)))
            afectadoLabel = __BuildControlLAfectado()
            parser.AddParsedSubObject(afectadoLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(8, vbTab) & "<TR>" & vbCrLf & StrDup(9, vbTab) & "<TD>" & vbCrLf & StrDup(10, vbTab) & "<TABLE class=""TablaAncha"">" & vbCrLf & StrDup(11, vbTab) & "<TR>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""10%"">Nombre</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""45%"" colSpan=""2"">" & vbCrLf & StrDup(13, vbTab)))
            afectadoNombreLabel = __BuildControlLAfectadoNombre()
            parser.AddParsedSubObject(afectadoNombreLabel)
            ' The name label and the first connection label share one cell. Only whitespace
            ' separates them, so they render on the same line unless their text says otherwise.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
            conn1Label = __BuildControlLConn1()
            parser.AddParsedSubObject(conn1Label)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD width=""45%"">" & vbCrLf & StrDup(13, vbTab)))
            afectadoNombre2Label = __BuildControlLAfectadoNombre2()
            parser.AddParsedSubObject(afectadoNombre2Label)
            ' The same pattern repeats for the second name and connection pair, which sit in the
            ' 45% wide cell.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(13, vbTab)))
            conn2Label = __BuildControlLConn2()
            parser.AddParsedSubObject(conn2Label)
            ' This resource chunk sits between the second connection label and the
            ' previous-balance label. The previous-balance label ends up in the cell this chunk
            ' opens.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12053, 387, True))
            saldoAnt1Label = __BuildControlLSaldoAnt1()
            parser.AddParsedSubObject(saldoAnt1Label)
            ' The amount and balance values are placed in right-aligned cells, one row each, under
            ' the previous-balance row.
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>Monto</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD align=""right"">" & vbCrLf & StrDup(16, vbTab)))
            monto1Label = __BuildControlLMonto1()
            parser.AddParsedSubObject(monto1Label)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(14, vbTab) & "<TR>" & vbCrLf & StrDup(15, vbTab) & "<TD>Saldo</TD>" & vbCrLf & StrDup(15, vbTab) & "<TD align=""right"">" & vbCrLf & StrDup(16, vbTab)))
            saldo1Label = __BuildControlLSaldo1()
            parser.AddParsedSubObject(saldo1Label)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(14, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "</TABLE>" & vbCrLf & StrDup(12, vbTab) & "</TD>" & vbCrLf & StrDup(12, vbTab) & "<TD align=""middle"">" & vbCrLf & StrDup(13, vbTab)))
            ' The second affected-party panel is built by its own builder and nested in a
            ' middle-aligned cell. Its visibility is controlled separately from this outer panel.
            afectado2Panel = __BuildControlPanelAfectado2()
            parser.AddParsedSubObject(afectado2Panel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(11, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "</TABLE>" & vbCrLf & StrDup(9, vbTab) & "</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(8, vbTab) & "<TR>" & vbCrLf & StrDup(9, vbTab) & "<TD>" & vbCrLf & StrDup(10, vbTab)))
            ' The movement-type label and the message label share one cell, with a line break
            ' between them.
            tipoMovLabel = __BuildControlLTipoMov()
            parser.AddParsedSubObject(tipoMovLabel)
            parser.AddParsedSubObject(New LiteralControl("<BR>" & vbCrLf & StrDup(10, vbTab)))
            mensajeLabel = __BuildControlLMensaje()
            parser.AddParsedSubObject(mensajeLabel)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(8, vbTab) & "<TR>" & vbCrLf & StrDup(9, vbTab) & "<TD align=""middle"">" & vbCrLf & StrDup(10, vbTab)))
            ' The cancel button and the exit button render side by side in one centred cell, with
            ' two non-breaking spaces between them.
            cancelarButton = __BuildControlBtnCancelarNota()
            parser.AddParsedSubObject(cancelarButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;" & vbCrLf & StrDup(10, vbTab)))
            salirButton = __BuildControlBtnSalir()
            parser.AddParsedSubObject(salirButton)
            parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & StrDup(8, vbTab) & "</TR>" & vbCrLf & StrDup(7, vbTab) & "</TABLE>" & vbCrLf & StrDup(6, vbTab)))
            Return container
        End Function

        ''' <summary>
        ''' Builds the server-side form that posts back to the page. Four hidden inputs are added
        ''' first, then a resource chunk and the main table with the title. Next comes a run of text
        ''' boxes, followed by the quick-search panel and the note panel, each in its own row. Every
        ''' builder call is followed by adding its result, so the markup keeps this order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlforma() As HtmlForm
            Dim formCtl As HtmlForm = New HtmlForm()
            ' The field keeps a reference to this form, the same object that is returned and added
            ' to the page.
            forma = formCtl
            formCtl.ID = "forma"
            formCtl.Name = "forma"
            ' The attribute is set through IAttributeAccessor and written out as given. Every
            ' browser submit of this form first runs the page's subm() script function.
            DirectCast(formCtl, IAttributeAccessor).SetAttribute("onsubmit", "subm();")
            ' The form uses post, so the hidden inputs and text boxes travel in the request body
            ' on postback.
            formCtl.Method = "post"
            Dim idenValidarHidden As HtmlInputHidden
            Dim numUsuarioBox, numMovBox, mensajeBox, tipoMovBox, numKioscoBox, numMovFactBox, numFacturaBox, numSerieBox, fechaFactBox, numPosCargaBox As TextBox
            Dim idenValidar2Hidden As HtmlInputHidden
            Dim numDeptoBox, banderaEmpresaBox, canceladoXBox, productoBox, numCentroBox, numCentro2Box, ipClientesBox, ipClientes2Box, codigoBox, tipoBox As TextBox
            Dim adaptadorHidden As HtmlInputHidden
            Dim numMovNuevoBox, descripcionBox As TextBox
            Dim busquedaRapidaPanel, notaPanel As Panel
            Dim opcionHidden As HtmlInputHidden
            Dim tituloLabel As Label
            Dim numEmpresaBox, numEmpresa2Box, numEsBox, ticketsBox As TextBox
            Dim parser As IParserAccessor = formCtl
            ' The hidden inputs are the first children of the form, so their markup comes right
            ' after the opening form tag.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab)))
            idenValidarHidden = __BuildControlidenvalidar()
            parser.AddParsedSubObject(idenValidarHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            idenValidar2Hidden = __BuildControlidenvalidar2()
            parser.AddParsedSubObject(idenValidar2Hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            adaptadorHidden = __BuildControladaptador()
            parser.AddParsedSubObject(adaptadorHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            opcionHidden = __BuildControlopcion()
            parser.AddParsedSubObject(opcionHidden)
            ' A block of markup from the resource text is placed between the hidden inputs and the
            ' main table.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12440, 949, True))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            tituloLabel = __BuildControlTitulo()
            parser.AddParsedSubObject(tituloLabel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<hr>" & vbCrLf & StrDup(6, vbTab)))
            ' The text boxes from here through the flag box are added with no literal between
            ' them. They render directly after one another inside the same table cell, after the
            ' horizontal rule.
            numEmpresaBox = __BuildControlCNumEmpresa()
            parser.AddParsedSubObject(numEmpresaBox)
            numEmpresa2Box = __BuildControlCNumEmpresa2()
            parser.AddParsedSubObject(numEmpresa2Box)
            numEsBox = __BuildControlCNumEs()
            parser.AddParsedSubObject(numEsBox)
            ticketsBox = __BuildControlCTickets()
            parser.AddParsedSubObject(ticketsBox)
            numUsuarioBox = __BuildControlCNumUsuario()
            parser.AddParsedSubObject(numUsuarioBox)
            numMovBox = __BuildControlCNumMov()
            parser.AddParsedSubObject(numMovBox)
            mensajeBox = __BuildControlCMensaje()
            parser.AddParsedSubObject(mensajeBox)
            tipoMovBox = __BuildControlCTipoMov()
            parser.AddParsedSubObject(tipoMovBox)
            numKioscoBox = __BuildControlCNumKioscoSelvoto()
            parser.AddParsedSubObject(numKioscoBox)
            numMovFactBox = __BuildControlCNumMovFact()
            parser.AddParsedSubObject(numMovFactBox)
            numFacturaBox = __BuildControlCNumFactura()
            parser.AddParsedSubObject(numFacturaBox)
            numSerieBox = __BuildControlCNumSerie()
            parser.AddParsedSubObject(numSerieBox)
            fechaFactBox = __BuildControlCFechaFact()
            parser.AddParsedSubObject(fechaFactBox)
            numPosCargaBox = __BuildControlCNumPosCarga()
            parser.AddParsedSubObject(numPosCargaBox)
            numDeptoBox = __BuildControlCNumDepto()
            parser.AddParsedSubObject(numDeptoBox)
            banderaEmpresaBox = __BuildControlBanderaEmpresa()
            parser.AddParsedSubObject(banderaEmpresaBox)
            ' From here on, each text box is preceded by a line break and tabs. This changes only
            ' the layout of the generated source, not their place in the cell.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            canceladoXBox = __BuildControlCCanceladoX()
            parser.AddParsedSubObject(canceladoXBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            productoBox = __BuildControlCProducto()
            parser.AddParsedSubObject(productoBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            numCentroBox = __BuildControlCNumCentro()
            parser.AddParsedSubObject(numCentroBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            numCentro2Box = __BuildControlCNumCentro2()
            parser.AddParsedSubObject(numCentro2Box)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            ipClientesBox = __BuildControlCIPClientes()
            parser.AddParsedSubObject(ipClientesBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            ipClientes2Box = __BuildControlCIPClientes2()
            parser.AddParsedSubObject(ipClientes2Box)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            codigoBox = __BuildControlCCodigo()
            parser.AddParsedSubObject(codigoBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            tipoBox = __BuildControlCTipo()
            parser.AddParsedSubObject(tipoBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            numMovNuevoBox = __BuildControlCNumMovNuevo()
            parser.AddParsedSubObject(numMovNuevoBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & StrDup(6, vbTab)))
            descripcionBox = __BuildControlCDescripcion()
            parser.AddParsedSubObject(descripcionBox)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            ' The quick-search panel gets its own centred row, followed by a spacer row holding a
            ' non-breaking space.
            busquedaRapidaPanel = __BuildControlPanelBusquedaRapida()
            parser.AddParsedSubObject(busquedaRapidaPanel)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>&nbsp;" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            ' The note panel built above goes in the last row of the main table. Because its own
            ' Visible is False, that row is empty until it is shown.
            notaPanel = __BuildControlPanelNota()
            parser.AddParsedSubObject(notaPanel)
            ' This closing literal ends the main table. It must stay after the note panel so the
            ' panel's markup stays inside the last cell.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab)))
            Return formCtl
        End Function

        ''' <summary>
        ''' Builds the page's control tree. It sets up culture, adds the message box control and the
        ''' form as the page's two direct children, and hands rendering to the custom render method.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal ctrl As gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx)
            ' InitializeCulture runs before any child control is created. Culture settings made
            ' there are therefore already in place while the controls are built.
            InitializeCulture()
            Dim msgBoxCtl As Global.MsgBox.MsgBox = __BuildControlMensaje()
            Dim formCtl As HtmlForm
            Dim parser As IParserAccessor = ctrl
            ' The message box is added before the form, so it is child 0 and the form is child 1.
            ' The render method in the other part of this class renders Controls(0) and then
            ' Controls(1) by index. Swapping these two additions would swap their places in the
            ' output.
            parser.AddParsedSubObject(msgBoxCtl)
            formCtl = __BuildControlforma()
            parser.AddParsedSubObject(formCtl)
            ' With a render delegate set, ASP.NET renders the page's children by calling this
            ' method instead of rendering them directly. The method writes the menu script and
            ' page text around the two children.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub
    End Class
End Namespace
