Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Partial Public Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits Global.privivan.cancelar_movimientos
    Implements System.Web.IHttpAsyncHandler

    ''' <summary>
    ''' Shared by every instance of the page class, so the one-time setup in the constructor runs
    ''' only for the first instance in the application domain. Later instances skip it and reuse the
    ''' two fields below.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's string resource, read once by the constructor.
    ''' CreateResourceBasedLiteralControl later cuts markup out of it by offset and length.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Holds the wrapped list of the seven dependency paths, kept so later instances do not rebuild
    ''' it.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every construction, outside the one-time block, because it is instance state and
        ' each new page object starts without it.
        Me.AppRelativeVirtualPath = "~/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx"
        ' The flag is set only after both shared fields are filled, so a first construction that
        ' throws part way leaves it False and the next instance retries the setup.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(6) sizes the array by its upper bound, giving seven slots (indices 0
            ' through 6) for the seven assignments below; adding a dependency means raising this
            ' bound too.
            Dim dependencies As String() = New String(6) {}
            dependencies(0) = "~/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx"
            dependencies(1) = "~/comunes/sql.aspx"
            dependencies(2) = "~/comunes/sql.aspx.vb"
            dependencies(3) = "~/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx.vb"
            dependencies(4) = "~/comunes/menu_arriba_operacion.asp"
            dependencies(5) = "~/comunes/arriba.asp"
            dependencies(6) = "~/comunes/idents.asp"
            ' GetWrappedFileDependencies packages the relative paths in the form the page
            ' infrastructure expects; only the wrapped result is kept, not the array.
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds, so 30000000 lets a request run roughly 347 days before
        ' ASP.NET ends it; it is assigned on every construction, not only the first.
        Server.ScriptTimeout = 30000000
        ' AspCompatMode runs the page on a single-threaded apartment thread so apartment-threaded
        ' COM objects can be called from it.
        AspCompatMode = True
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of handlers by method name, so a method such as
    ''' Page_Load runs only if it is connected with Handles or AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlMensaje() As Global.MsgBox.MsgBox
        ' Each builder follows the same order: create the control, store it in its page field so
        ' page code can use it, apply the stylesheet skin, then set explicit properties.
        Dim __ctrl As New Global.MsgBox.MsgBox()
        Me.Mensaje = __ctrl
        ' The skin is applied before ID and other properties are set, so values assigned
        ' afterwards override whatever the skin supplies.
        CType(__ctrl, Control).ApplyStyleSheetSkin(Me)
        CType(__ctrl, Control).ID = "Mensaje"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlidenvalidar() As HtmlInputHidden
        ' Name is set to the same value as ID so the key the browser posts for this hidden input
        ' matches the server-side control.
        Dim __ctrl As New HtmlInputHidden()
        Me.idenvalidar = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "idenvalidar"
        __ctrl.Name = "idenvalidar"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlidenvalidar2() As HtmlInputHidden
        Dim __ctrl As New HtmlInputHidden()
        ' idenvalidar2, adaptador and opcion repeat this setup; each needs its own distinct ID and
        ' Name, or their posted values would collide under one key.
        Me.idenvalidar2 = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "idenvalidar2"
        __ctrl.Name = "idenvalidar2"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControladaptador() As HtmlInputHidden
        Dim __ctrl As New HtmlInputHidden()
        Me.adaptador = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "adaptador"
        __ctrl.Name = "adaptador"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlopcion() As HtmlInputHidden
        Dim __ctrl As New HtmlInputHidden()
        Me.opcion = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "opcion"
        __ctrl.Name = "opcion"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlTitulo() As Label
        Dim __ctrl As New Label()
        Me.Titulo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Titulo"
        Dim parser As IParserAccessor = __ctrl
        ' A Label treats a parsed LiteralControl child as its text, so the title reads "
        ' Cancelación de Movimientos", leading space included, until code assigns Text.
        parser.AddParsedSubObject(New LiteralControl(" Cancelación de Movimientos"))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumEmpresa() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumEmpresa = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumEmpresa"
        ' Visible False keeps the box out of the rendered HTML, so the browser never sees or posts
        ' it. Its Text survives postbacks only through view state, written and read on the server.
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumEmpresa2() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumEmpresa2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumEmpresa2"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumEs() As TextBox
        ' CNumEmpresa2 through CDescripcion all share this hidden, one-column setup, so each works
        ' as server-side storage between postbacks rather than as a field the user fills.
        Dim __ctrl As New TextBox()
        Me.CNumEs = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumEs"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCTickets() As TextBox
        Dim __ctrl As New TextBox()
        Me.CTickets = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CTickets"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumUsuario() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumUsuario"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumMov() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumMov = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumMov"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCMensaje() As TextBox
        Dim __ctrl As New TextBox()
        Me.CMensaje = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CMensaje"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCTipoMov() As TextBox
        Dim __ctrl As New TextBox()
        Me.CTipoMov = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CTipoMov"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumKioscoSelvoto() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumKioscoSelvoto = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumKioscoSelvoto"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumMovFact() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumMovFact = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumMovFact"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumFactura() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumFactura = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumFactura"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumSerie() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumSerie = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumSerie"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFechaFact() As TextBox
        Dim __ctrl As New TextBox()
        Me.CFechaFact = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFechaFact"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumPosCarga() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumPosCarga = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumPosCarga"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumDepto() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumDepto = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CNumDepto"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBanderaEmpresa() As TextBox
        Dim __ctrl As New TextBox()
        Me.BanderaEmpresa = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BanderaEmpresa"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        ' "0" is only the starting value. On a postback, view state loaded after the control tree
        ' is built replaces it with whatever was last stored.
        __ctrl.Text = "0"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCanceladoX() As TextBox
        Dim __ctrl As New TextBox()
        Me.CCanceladoX = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        ' The inline style is attached, but with Visible False below it is never rendered; it
        ' would only matter if code made the box visible.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CCanceladoX"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCProducto() As TextBox
        Dim __ctrl As New TextBox()
        Me.CProducto = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CProducto"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumCentro() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumCentro = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CNumCentro"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumCentro2() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumCentro2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CNumCentro2"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCIPClientes() As TextBox
        Dim __ctrl As New TextBox()
        Me.CIPClientes = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CIPClientes"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCIPClientes2() As TextBox
        Dim __ctrl As New TextBox()
        Me.CIPClientes2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CIPClientes2"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCCodigo() As TextBox
        Dim __ctrl As New TextBox()
        Me.CCodigo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CCodigo"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCTipo() As TextBox
        Dim __ctrl As New TextBox()
        Me.CTipo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CTipo"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCNumMovNuevo() As TextBox
        Dim __ctrl As New TextBox()
        Me.CNumMovNuevo = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CNumMovNuevo"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCDescripcion() As TextBox
        Dim __ctrl As New TextBox()
        Me.CDescripcion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CDescripcion"
        __ctrl.Columns = 1
        __ctrl.Visible = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlLUsuario() As Label
        Dim __ctrl As New Label()
        Me.LUsuario = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "LUsuario"
        ' Styled through the Labels CSS class, the same class the search-type radio list uses.
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As ListItem
        Dim __ctrl As New ListItem()
        ' Value "1" is the folio option and is preselected, so SelectedValue is "1" on a first
        ' load before the user chooses anything.
        __ctrl.Value = "1"
        __ctrl.Selected = True
        __ctrl.Text = "Numero de Folio"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As ListItem
        Dim __ctrl As New ListItem()
        ' Value "2" is the company option and starts unselected.
        __ctrl.Value = "2"
        __ctrl.Text = "Empresas"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As ListItemCollection)
        ' Folio is added first, so it sits at index 0 and Empresas at index 1; anything using
        ' SelectedIndex depends on this order.
        Dim folioItem As ListItem = __BuildControl__control3()
        __ctrl.Add(folioItem)
        Dim empresaItem As ListItem = __BuildControl__control4()
        __ctrl.Add(empresaItem)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadioTipoBusqueda() As RadioButtonList
        Dim __ctrl As New RadioButtonList()
        Me.RadioTipoBusqueda = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadioTipoBusqueda"
        __ctrl.CssClass = "Labels"
        ' AutoPostBack submits the form as soon as the selected option changes, so the server sees
        ' the new search type without waiting for a button click.
        __ctrl.AutoPostBack = True
        ' The options are added after ID and skin are set, through the helper, so both exist
        ' before the list is placed in its panel.
        __BuildControl__control2(__ctrl.Items)
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCFolios() As TextBox
        Dim __ctrl As New TextBox()
        Me.CFolios = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CFolios"
        ' Has no width or length limit of its own; its content is checked only by
        ' RegularExpressionValidator1.
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRegularExpressionValidator1() As RegularExpressionValidator
        Dim __ctrl As New RegularExpressionValidator()
        Me.RegularExpressionValidator1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RegularExpressionValidator1"
        ' The whole value must match: "123" and "123  " pass, while "12a" and " 12" fail, because
        ' only digits followed by whitespace are allowed. An empty box also passes, since this
        ' validator skips empty input.
        __ctrl.ValidationExpression = "\d*\s*"
        __ctrl.ErrorMessage = "Numero de Folio"
        ' Refers to the text box by its ID string, so renaming CFolios without changing this
        ' breaks the validator at run time.
        __ctrl.ControlToValidate = "CFolios"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnFolios() As Button
        Dim __ctrl As New Button()
        Me.BtnFolios = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnFolios"
        ' CausesValidation is left at its default of True, so a click runs the folio validator
        ' first and Page.IsValid reflects its result.
        __ctrl.Text = "Cancelar este Folio"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlPanelBusquedaFolio() As Panel
        Dim __ctrl As New Panel()
        Me.PanelBusquedaFolio = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "PanelBusquedaFolio"
        Dim folioBox As TextBox
        Dim folioValidator As RegularExpressionValidator
        Dim folioButton As Button
        Dim parser As IParserAccessor = __ctrl
        ' This literal opens a table, a row, a label cell and a spanning cell. The box, validator
        ' and button are added inside that cell, and the final literal closes cell, row and table,
        ' so the children must be added in this order for the HTML to nest.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & New String(ControlChars.Tab, 18) & "<TABLE class=""TablaAncha"">" & vbCrLf & New String(ControlChars.Tab, 19) & "<TR>" & vbCrLf & New String(ControlChars.Tab, 20) & "<TD height=""24""><STRONG><FONT color=""#000099"">Folio</FONT></STRONG></TD>" & vbCrLf & New String(ControlChars.Tab, 20) & "<TD height=""24"" colSpan=""3"">" & vbCrLf & New String(ControlChars.Tab, 21)))
        folioBox = __BuildControlCFolios()
        parser.AddParsedSubObject(folioBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & New String(ControlChars.Tab, 21)))
        folioValidator = __BuildControlRegularExpressionValidator1()
        parser.AddParsedSubObject(folioValidator)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & New String(ControlChars.Tab, 21)))
        folioButton = __BuildControlBtnFolios()
        parser.AddParsedSubObject(folioButton)
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & New String(ControlChars.Tab, 19) & "</TR>" & vbCrLf & New String(ControlChars.Tab, 18) & "</TABLE>" & vbCrLf & New String(ControlChars.Tab, 17)))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlPanelTipoBusqueda() As Panel
        Dim __ctrl As New Panel()
        Me.PanelTipoBusqueda = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "PanelTipoBusqueda"
        Dim tipoList As RadioButtonList
        Dim folioPanel As Panel
        Dim parser As IParserAccessor = __ctrl
        ' The opening markup comes from the string resource loaded in the constructor, selected by
        ' offset and length; True marks that span as ASCII-only. The numbers must line up exactly
        ' with that resource.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9581, 264, True))
        tipoList = __BuildControlRadioTipoBusqueda()
        parser.AddParsedSubObject(tipoList)
        ' This literal begins with </TD>, and only the resource text comes before the radio list
        ' here, so the resource literal must leave a cell open around the list.
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & New String(ControlChars.Tab, 16) & "<TD width=""60%"" colSpan=""2"">" & vbCrLf & New String(ControlChars.Tab, 17)))
        folioPanel = __BuildControlPanelBusquedaFolio()
        ' The folio panel is nested inside this one, so hiding PanelTipoBusqueda also hides the
        ' folio box, its validator and its button.
        parser.AddParsedSubObject(folioPanel)
        parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & New String(ControlChars.Tab, 15) & "</TR>" & vbCrLf & New String(ControlChars.Tab, 14) & "</TABLE>" & vbCrLf & New String(ControlChars.Tab, 13)))
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlCBusqueda() As TextBox
        Dim __ctrl As New TextBox()
        Me.CBusqueda = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CBusqueda"
        ' TabIndex 1 puts this box first in keyboard order. BtnBuscar and BtnRegresar1 both use 2,
        ' so between those two the browser falls back to document order.
        __ctrl.TabIndex = CShort(1)
        __ctrl.Columns = 60
        ' MaxLength renders as the maxlength attribute, limiting typing in the browser to 60
        ' characters, the same as the 60-column width.
        __ctrl.MaxLength = 60
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnBuscar() As Button
        Dim __ctrl As New Button()
        Me.BtnBuscar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnBuscar"
        __ctrl.TabIndex = CShort(2)
        __ctrl.Text = "Buscar"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlBtnRegresar1() As Button
        Dim __ctrl As New Button()
        Me.BtnRegresar1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "BtnRegresar1"
        __ctrl.TabIndex = CShort(2)
        __ctrl.Text = "Regresar"
        ' With CausesValidation False, Regresar posts back even when the folio box holds invalid
        ' text such as "12a".
        __ctrl.CausesValidation = False
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
        ' Only turns off wrapping for the style it receives.
        __ctrl.Wrap = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As TableItemStyle)
        ' FontInfo.Names takes an array, so the single font name is placed in a one-element array.
        Dim font As FontInfo = __ctrl.Font
        Dim fontNames As String() = New String(0) {}
        fontNames(0) = "Verdana"
        font.Names = fontNames
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = HorizontalAlign.Center
        __ctrl.ForeColor = System.Drawing.Color.White
        ' Together these make bold, centered, unwrapped white text on RGB(0, 0, 153), a dark blue.
        __ctrl.BackColor = System.Drawing.Color.FromArgb(0, 0, 153)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As BoundColumn
        Dim __ctrl As New BoundColumn()
        ' Visible False hides the column but keeps it in the column set, so it still counts when
        ' cells are addressed by position.
        __ctrl.Visible = False
        __ctrl.DataField = "NumEmpresa"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As BoundColumn
        Dim __ctrl As New BoundColumn()
        __ctrl.Visible = False
        ' EstadoOper is handled the same way: bound by field name but never displayed.
        __ctrl.DataField = "EstadoOper"
        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As TableItemStyle)
        Dim style As TableItemStyle = __ctrl
        ' A percentage width is relative to the enclosing table, so the column takes a tenth of
        ' the grid's width whatever the screen size.
        Dim width As New Unit(10.0R, UnitType.Percentage)
        style.Width = width
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
        ' Sets only bold and centering; other font and color settings are left untouched.
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = HorizontalAlign.Center
    End Sub

End Class
End Namespace
