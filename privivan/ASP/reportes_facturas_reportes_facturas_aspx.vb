Imports privivan
Namespace Global.ASP
    ''' <summary>
    ''' Page class for reportes_facturas.aspx. It builds the whole control tree in code, fills the
    ''' inherited fields of privivan.reportes_facturas as each control is created, and renders the
    ''' menu script and outer markup itself.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class reportes_facturas_reportes_facturas_aspx
        Inherits privivan.reportes_facturas
        Implements System.Web.IHttpAsyncHandler

        ''' <summary>
        ''' Shared across every instance in the AppDomain. The first constructor sets it to True, so
        ''' the resource read and dependency list run only once.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Filled once by ReadStringResource in the constructor and never reassigned afterwards.
        ''' FrameworkInitialize hands it to SetStringResourcePointer at offset 0. Every
        ''' CreateResourceBasedLiteralControl and WriteUTF8ResourceString call then reads a slice of
        ''' it by offset and length. Because the field is Shared, all instances read one object, so
        ''' every offset and length used in the builders and in the render method must stay
        ''' consistent with its contents.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the seven-path dependency list built in the constructor. Each
        ''' instance passes this same object to AddWrappedFileDependencies in FrameworkInitialize,
        ''' so the list is computed once per AppDomain rather than once per request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path, loads the shared resource and dependency list once, and applies
        ''' the request options to every instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            ' The base page constructor runs before anything below. It therefore sees
            ' AppRelativeVirtualPath still unset, and on the very first instance it also sees both
            ' shared fields still Nothing.
            MyBase.New()
            ' This string equals dependencies(0) below. If the page file moves, both strings have
            ' to change together: one tells the page where it lives for app-relative URL handling,
            ' and the other names the file whose change invalidates it.
            Me.AppRelativeVirtualPath = "~/reportes/facturas/reportes_facturas.aspx"
            ' Only the first instance enters this block. Later instances reuse __stringResource
            ' and __fileDependencies.
            If Not __initialized Then
                ' If ReadStringResource throws, the flag below is never set. The next instance
                ' then runs the whole initialization block again instead of reusing a half-filled
                ' state.
                __stringResource = Me.ReadStringResource()
                ' New String(6) creates seven slots, indexes 0 to 6. Adding a dependency means
                ' raising this bound as well.
                Dim dependencies() As String = New String(6) {}
                dependencies(0) = "~/reportes/facturas/reportes_facturas.aspx"
                dependencies(1) = "~/comunes/sql.aspx"
                dependencies(2) = "~/comunes/sql.aspx.vb"
                dependencies(3) = "~/reportes/facturas/reportes_facturas.aspx.vb"
                dependencies(4) = "~/comunes/menu_arriba_operacion.asp"
                dependencies(5) = "~/comunes/arriba.asp"
                dependencies(6) = "~/comunes/idents.asp"
                ' A change to any of these seven files, including the .asp includes, invalidates
                ' the page.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, after both shared fields hold their values. An instance that later
                ' finds the flag True also finds __stringResource and __fileDependencies already
                ' filled.
                __initialized = True
            End If
            ' The value is in seconds: 30000000 / 86400 is about 347 days, so long requests are
            ' not cut off by the script timeout. ASP.NET applies ScriptTimeout only when debug
            ' compilation is off.
            Me.Server.ScriptTimeout = 30000000
            ' Runs each request in ASP compatibility mode on a single-threaded apartment.
            ' BeginProcessRequest and EndProcessRequest below rely on this setting.
            Me.AspCompatMode = True
        End Sub

        ''' <summary>
        ''' Returning False means methods such as Page_Load are not wired by name. Handlers in the
        ''' code-behind must be attached with Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Mensaje is added first in __BuildControlTree, so it is Controls(0) at render time.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlMensaje() As Global.MsgBox.MsgBox
            Dim __ctrl As Global.MsgBox.MsgBox = New Global.MsgBox.MsgBox()
            ' Every builder stores its new control in the matching inherited field before
            ' configuring it, so the code-behind reaches the same instance that ends up in the
            ' tree. Mensaje gets only a skin and an ID here; everything else about it comes from
            ' its own class.
            Me.Mensaje = __ctrl
            ' ApplyStyleSheetSkin runs before ID and the other properties in every builder on this
            ' page. Any property set after it therefore overrides the value that the stylesheet
            ' theme's skin supplied.
            DirectCast(__ctrl, System.Web.UI.Control).ApplyStyleSheetSkin(Me)
            DirectCast(__ctrl, System.Web.UI.Control).ID = "Mensaje"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlidenvalidar() As System.Web.UI.HtmlControls.HtmlInputHidden
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
            ' The render method reads the user identifier from Session("idenvalidar"), not from
            ' this hidden input. The two share a name but are separate stores, so changing one
            ' does not change the other.
            Me.idenvalidar = __ctrl
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "idenvalidar"
            __ctrl.Name = "idenvalidar"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlidenvalidar2() As System.Web.UI.HtmlControls.HtmlInputHidden
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
            ' The second of the four hidden inputs placed at the top of the form, built exactly
            ' like idenvalidar: the field is assigned first, then the type attribute, ID and Name.
            Me.idenvalidar2 = __ctrl
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "idenvalidar2"
            __ctrl.Name = "idenvalidar2"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControladaptador() As System.Web.UI.HtmlControls.HtmlInputHidden
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
            ' Hidden input named adaptador. No value is set here, so the field posts an empty
            ' string unless server code or client script fills it first.
            Me.adaptador = __ctrl
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "adaptador"
            __ctrl.Name = "adaptador"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlopcion() As System.Web.UI.HtmlControls.HtmlInputHidden
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden = New System.Web.UI.HtmlControls.HtmlInputHidden()
            ' Hidden input named opcion. The chosen report type travels separately, in
            ' TipoReporte's posted SelectedValue; this input carries no value from its builder.
            Me.opcion = __ctrl
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "opcion"
            __ctrl.Name = "opcion"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlTitulo() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
            Me.Titulo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Titulo"
            ' Label handles a parsed LiteralControl by copying its text into Text rather than
            ' keeping it as a child. The caption is therefore Text from the start, and any later
            ' Text assignment replaces it completely.
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' Static caption, shown until Text is set.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("Reportes de Facturas"))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCNumEs() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CNumEs = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CNumEs"
            ' Not rendered while Visible is False, but its Text still round-trips in view state. A
            ' value can therefore survive postbacks without appearing on the page.
            __ctrl.Visible = False
            ' Columns 1 renders as a one-character size. The box never shows anyway, because
            ' Visible is set to False just above.
            __ctrl.Columns = 1
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlLUsuario() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
            Me.LUsuario = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LUsuario"
            ' The Labels class is shared with TipoReporte, CTTFactura, COtros, RadioOrden and
            ' CTipoEmpresa. A style change to that class affects all six controls at once.
            __ctrl.CssClass = "Labels"
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' Shows the literal "Undefined" unless Text is assigned after the control is built.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("Undefined"))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlLRazonSocialEs() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
            ' No text is declared, so the label renders empty until Text is assigned; only the
            ' bold font is preset. LSiglasEs and LRFCEs below follow the same pattern for the
            ' short name and the RFC.
            Me.LRazonSocialEs = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LRazonSocialEs"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlLSiglasEs() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
            Me.LSiglasEs = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LSiglasEs"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlLRFCEs() As System.Web.UI.WebControls.Label
            Dim __ctrl As System.Web.UI.WebControls.Label = New System.Web.UI.WebControls.Label()
            Me.LRFCEs = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "LRFCEs"
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' The only item with Selected set, so "1" is the report type on first load.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "1"
            __ctrl.Selected = True
            __ctrl.Text = "Reporte de Facturas"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "5"
            __ctrl.Text = "Intervalo de Facturas"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control5() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            ' Like every item after the first, this one starts unselected, because only the first
            ' item sets Selected. Its Text is what the user sees and its Value is what a postback
            ' carries.
            __ctrl.Value = "2"
            __ctrl.Text = "Reporte de Facturas Vencidas"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "3"
            __ctrl.Text = "Reporte de Clientes Principales"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control7() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "4"
            __ctrl.Text = "Reporte Facturado Por Producto"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control8() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "6"
            __ctrl.Text = "Movimientos NO Facturados"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control9() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            ' With this item the report values cover 1 through 7 with no gaps, even though their
            ' display order is 1, 5, 2, 3, 4, 6, 7.
            __ctrl.Value = "7"
            __ctrl.Text = "Reporte con IEPS"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Items are added in display order, but their values run 1, 5, 2, 3, 4, 6, 7. Code that
        ''' reads the choice must use SelectedValue, not SelectedIndex. For example, "Intervalo de
        ''' Facturas" is index 1 but has value "5".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control2(ByVal __ctrl As System.Web.UI.WebControls.ListItemCollection)
            ' Each helper builds a fresh ListItem and Add appends it, so the order of these calls
            ' fixes each item's index. Index 0 holds value "1" and index 6 holds value "7".
            ' Inserting a new call in the middle shifts the indexes of every item after it.
            Dim __item1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control3()
            __ctrl.Add(__item1)
            Dim __item2 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control4()
            __ctrl.Add(__item2)
            Dim __item3 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control5()
            __ctrl.Add(__item3)
            Dim __item4 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control6()
            __ctrl.Add(__item4)
            Dim __item5 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control7()
            __ctrl.Add(__item5)
            Dim __item6 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control8()
            __ctrl.Add(__item6)
            Dim __item7 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control9()
            __ctrl.Add(__item7)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlTipoReporte() As System.Web.UI.WebControls.RadioButtonList
            Dim __ctrl As System.Web.UI.WebControls.RadioButtonList = New System.Web.UI.WebControls.RadioButtonList()
            Me.TipoReporte = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "TipoReporte"
            __ctrl.CssClass = "Labels"
            ' Changing the report type posts the form immediately. A list control's
            ' CausesValidation defaults to False, so this postback does not run the validators.
            __ctrl.AutoPostBack = True
            ' The items go into the list's own Items collection on every request, postbacks
            ' included. On a postback the posted value then replaces the default selection of "1".
            Me.__BuildControl__control2(__ctrl.Items)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCFechaInicial() As System.Web.UI.HtmlControls.HtmlInputText
            ' An HTML server control. Unlike the Web controls here, no ApplyStyleSheetSkin call is
            ' made for it, so its look comes only from its attributes and the page's CSS.
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText = New System.Web.UI.HtmlControls.HtmlInputText()
            Me.CFechaInicial = __ctrl
            __ctrl.ID = "CFechaInicial"
            ' The title shows the expected dd-mm-yyyy format. The click handler calls
            ' displayCalendar, a client function that this control does not define.
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
            ' Size 10 fits one date in dd-mm-yyyy form exactly: two digits, a dash, two digits, a
            ' dash and four digits make 2+1+2+1+4 = 10 characters. No maximum length is set, so
            ' longer text can still be typed and is left to REFechaInicial to reject.
            __ctrl.Size = 10
            __ctrl.Name = "CFechaInicial"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCHoraInicial() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CHoraInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CHoraInicial"
            ' Columns 1 sets only the visible width. MaxLength below is what actually limits how
            ' many characters the box accepts.
            __ctrl.Columns = 1
            ' Four characters fit the hhmm form checked by REHoraInicial.
            __ctrl.MaxLength = 4
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCFechaFinal() As System.Web.UI.HtmlControls.HtmlInputText
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText = New System.Web.UI.HtmlControls.HtmlInputText()
            Me.CFechaFinal = __ctrl
            __ctrl.ID = "CFechaFinal"
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
            __ctrl.Size = 10
            __ctrl.Name = "CFechaFinal"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCHoraFinal() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CHoraFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CHoraFinal"
            __ctrl.Columns = 1
            ' Four characters fit the hhmm form checked by REHoraFinal.
            __ctrl.MaxLength = 4
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVFechaInicial() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VFechaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VFechaInicial"
            ' Compare, range and regular-expression validators all pass on an empty field. This
            ' required validator is what makes the date mandatory.
            __ctrl.ControlToValidate = "CFechaInicial"
            ' With no Text set, the validator displays its ErrorMessage, so a blank date shows an
            ' asterisk. Every required validator on this page uses the same "*" message, while the
            ' format and range validators show their own messages.
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVHoraInicial() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VHoraInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VHoraInicial"
            ' Paired with REHoraInicial. This one rejects an empty time; the other rejects a
            ' non-empty time that is not in hhmm form. Between them the initial time must be
            ' present and well formed.
            __ctrl.ControlToValidate = "CHoraInicial"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREFechaInicial() As System.Web.UI.WebControls.CompareValidator
            Dim __ctrl As System.Web.UI.WebControls.CompareValidator = New System.Web.UI.WebControls.CompareValidator()
            Me.REFechaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REFechaInicial"
            __ctrl.ControlToValidate = "CFechaInicial"
            __ctrl.ErrorMessage = "dd-mm-aaaa"
            ' With the Date type, the text is parsed in the current culture's date order before
            ' comparing. A value that does not parse fails with "dd-mm-aaaa".
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
            ' Day and month are both 01, so this bound reads the same in dd-mm and mm-dd order.
            ' The date must be strictly later, so 01-01-2003 itself is rejected.
            __ctrl.ValueToCompare = "01-01-2003"
            __ctrl.Operator = System.Web.UI.WebControls.ValidationCompareOperator.GreaterThan
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREHoraInicial() As System.Web.UI.WebControls.RegularExpressionValidator
            Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator = New System.Web.UI.WebControls.RegularExpressionValidator()
            Me.REHoraInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REHoraInicial"
            ' A regular-expression validator passes empty input. An empty time is therefore caught
            ' only by VHoraInicial, which shows "*" while this validator stays silent.
            __ctrl.ControlToValidate = "CHoraInicial"
            __ctrl.ErrorMessage = "hhmm"
            ' The whole value must match: two hour digits from 00 to 23, then two minute digits
            ' from 00 to 59. For example, "0930" and "2359" pass, while "2400" and "930" fail.
            __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVFechaFinal() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VFechaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VFechaFinal"
            ' Checks CFechaFinal the same way VFechaInicial checks the initial date. A blank final
            ' date blocks submission whenever PanelFechas is visible.
            __ctrl.ControlToValidate = "CFechaFinal"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVHoraFinal() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VHoraFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VHoraFinal"
            __ctrl.ControlToValidate = "CHoraFinal"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREFechaFinal() As System.Web.UI.WebControls.CompareValidator
            Dim __ctrl As System.Web.UI.WebControls.CompareValidator = New System.Web.UI.WebControls.CompareValidator()
            Me.REFechaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REFechaFinal"
            __ctrl.ControlToValidate = "CFechaFinal"
            __ctrl.ErrorMessage = "dd-mm-aaaa"
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
            ' Same bound and strict comparison as the initial date. Nothing here compares the
            ' final date with the initial one.
            __ctrl.ValueToCompare = "01-01-2003"
            __ctrl.Operator = System.Web.UI.WebControls.ValidationCompareOperator.GreaterThan
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREHoraFinal() As System.Web.UI.WebControls.RegularExpressionValidator
            Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator = New System.Web.UI.WebControls.RegularExpressionValidator()
            Me.REHoraFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REHoraFinal"
            __ctrl.ControlToValidate = "CHoraFinal"
            __ctrl.ErrorMessage = "hhmm"
            ' Same pattern as REHoraInicial, so the final time also accepts only 0000 to 2359. For
            ' example, 1260 fails because the minute part stops at 59, and 2400 fails because the
            ' hour part stops at 23.
            __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Date and time panel, visible by default because Visible is not set. Its four required
        ''' and format validators therefore apply on first load.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelFechas() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelFechas = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelFechas"
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' The inputs sit in the first table row and the validators in the second, two per
            ' column.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAncha"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Fecha Inicial</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            ' Children are added in render order, and each literal closes the cell opened by the
            ' one before. Moving a control therefore means moving the markup around it as well, or
            ' the table tags stop nesting.
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlInputText = Me.__BuildControlCFechaInicial()
            __parser.AddParsedSubObject(__ctrl1)
            ' A non-breaking space separates the date box from the time box, so each cell holds
            ' one date together with its hhmm time.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl2 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCHoraInicial()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>Fecha Final</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputText = Me.__BuildControlCFechaFinal()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl4 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCHoraFinal()
            __parser.AddParsedSubObject(__ctrl4)
            ' The second row has two cells, each spanning two columns. The validators for the
            ' initial date and time sit under the Fecha Inicial label and input cells, and those
            ' for the final pair sit under the other two.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl5 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVFechaInicial()
            __parser.AddParsedSubObject(__ctrl5)
            ' The literals between validators are only line breaks and tabs. All four validators
            ' for the initial pair therefore render side by side in one cell.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl6 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVHoraInicial()
            __parser.AddParsedSubObject(__ctrl6)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl7 As System.Web.UI.WebControls.CompareValidator = Me.__BuildControlREFechaInicial()
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl8 As System.Web.UI.WebControls.RegularExpressionValidator = Me.__BuildControlREHoraInicial()
            __parser.AddParsedSubObject(__ctrl8)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl9 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVFechaFinal()
            __parser.AddParsedSubObject(__ctrl9)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl10 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVHoraFinal()
            __parser.AddParsedSubObject(__ctrl10)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl11 As System.Web.UI.WebControls.CompareValidator = Me.__BuildControlREFechaFinal()
            __parser.AddParsedSubObject(__ctrl11)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl12 As System.Web.UI.WebControls.RegularExpressionValidator = Me.__BuildControlREHoraFinal()
            __parser.AddParsedSubObject(__ctrl12)
            ' Closes the second row and the table. The trailing tabs only indent the source;
            ' nothing else is rendered after the table inside this panel.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCFacturaInicial() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CFacturaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CFacturaInicial"
            ' Columns 8 shows eight characters, matching the eight digits of the largest accepted
            ' number, 99999999.
            __ctrl.Columns = 8
            ' MaxLength 10 allows up to ten characters, but REFacturaInicial accepts only whole
            ' numbers from 1 to 99999999.
            __ctrl.MaxLength = 10
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVFacturaInicial() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VFacturaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VFacturaInicial"
            __ctrl.ControlToValidate = "CFacturaInicial"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREFacturaInicial() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.REFacturaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REFacturaInicial"
            __ctrl.ControlToValidate = "CFacturaInicial"
            __ctrl.ErrorMessage = "12369"
            ' Integer type means the text must parse as a whole number before the range is
            ' checked. "12a" or "1.5" fails with the message, while an empty box passes here and
            ' is left to VFacturaInicial.
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            ' Eight nines cap the value below 100000000. A nine-digit number still fits the
            ' ten-character MaxLength but fails this check.
            __ctrl.MaximumValue = "99999999"
            ' The initial invoice must be at least 1. REFacturaFinal allows 0.
            __ctrl.MinimumValue = "1"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCFacturaFinal() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CFacturaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CFacturaFinal"
            __ctrl.Columns = 8
            __ctrl.MaxLength = 10
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVFacturaFinal() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VFacturaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VFacturaFinal"
            __ctrl.ControlToValidate = "CFacturaFinal"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREFacturaFinal() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.REFacturaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REFacturaFinal"
            __ctrl.ControlToValidate = "CFacturaFinal"
            __ctrl.ErrorMessage = "12369"
            ' The range runs from 0 to 99999999. Nothing compares this value with CFacturaInicial,
            ' so a final number below the initial one, for example 10 against 50, passes
            ' validation.
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            __ctrl.MaximumValue = "99999999"
            ' The lower bound here is 0, unlike the initial invoice's 1.
            __ctrl.MinimumValue = "0"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCSerie() As System.Web.UI.WebControls.DropDownList
            Dim __ctrl As System.Web.UI.WebControls.DropDownList = New System.Web.UI.WebControls.DropDownList()
            Me.CSerie = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CSerie"
            ' Declared with no items.
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelIntervalo() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelIntervalo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelIntervalo"
            ' Hidden at start. An invisible panel is neither rendered nor validated, so the
            ' required fields inside it do not block a submit while it is hidden.
            __ctrl.Visible = False
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' The panel holds one wide table. The first row has the two invoice numbers, each box
            ' followed by its required and range validators in the same cell, and the second row
            ' holds Serie.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAncha"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Factura Inicial</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl1 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCFacturaInicial()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl2 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVFacturaInicial()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl3 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlREFacturaInicial()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>Factura Final</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl4 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCFacturaFinal()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl5 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVFacturaFinal()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl6 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlREFacturaFinal()
            __parser.AddParsedSubObject(__ctrl6)
            ' Serie starts a new row. The empty cell after it spans two columns to fill the space
            ' under Factura Final.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Serie</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl7 As System.Web.UI.WebControls.DropDownList = Me.__BuildControlCSerie()
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""2""></TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCPeriodo1() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CPeriodo1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CPeriodo1"
            ' Columns 1 narrows the box to one character, although RangeValidator1 accepts up to
            ' five digits, so longer values scroll inside the box.
            __ctrl.Columns = 1
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRequiredFieldValidator1() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.RequiredFieldValidator1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RequiredFieldValidator1"
            ' Points at CPeriodo1. RequiredFieldValidator2 and RequiredFieldValidator3 below pair
            ' with CPeriodo2 and CPeriodo3 the same way.
            __ctrl.ControlToValidate = "CPeriodo1"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRangeValidator1() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.RangeValidator1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RangeValidator1"
            __ctrl.ControlToValidate = "CPeriodo1"
            __ctrl.ErrorMessage = "Error"
            ' Integer parsing runs first. "-5" parses but falls below 0, and "90001" exceeds the
            ' maximum, so both show "Error".
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            ' Accepts whole numbers from 0 to 90000 inclusive and shows "Error" otherwise. The
            ' same bounds apply to the other two periods.
            __ctrl.MaximumValue = "90000"
            __ctrl.MinimumValue = "0"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCNumEmpresa() As System.Web.UI.WebControls.DropDownList
            Dim __ctrl As System.Web.UI.WebControls.DropDownList = New System.Web.UI.WebControls.DropDownList()
            Me.CNumEmpresa = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CNumEmpresa"
            ' Declared with no items.
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCPeriodo2() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CPeriodo2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CPeriodo2"
            __ctrl.Columns = 1
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRequiredFieldValidator2() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.RequiredFieldValidator2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RequiredFieldValidator2"
            __ctrl.ControlToValidate = "CPeriodo2"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRangeValidator2() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.RangeValidator2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RangeValidator2"
            __ctrl.ControlToValidate = "CPeriodo2"
            __ctrl.ErrorMessage = "Error"
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            __ctrl.MaximumValue = "90000"
            __ctrl.MinimumValue = "0"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCPeriodo3() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CPeriodo3 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CPeriodo3"
            __ctrl.Columns = 1
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRequiredFieldValidator3() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.RequiredFieldValidator3 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RequiredFieldValidator3"
            __ctrl.ControlToValidate = "CPeriodo3"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRangeValidator3() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.RangeValidator3 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RangeValidator3"
            __ctrl.ControlToValidate = "CPeriodo3"
            __ctrl.ErrorMessage = "Error"
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            __ctrl.MaximumValue = "90000"
            __ctrl.MinimumValue = "0"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelVencidas() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelVencidas = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelVencidas"
            ' Hidden at start, so its required period fields do not block submits until it is
            ' shown.
            __ctrl.Visible = False
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' A narrower table with three rows, one per period. Each row keeps the text box, its
            ' required validator and its range validator in one cell.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAngosta"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Periodo 1</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl1 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCPeriodo1()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl2 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlRequiredFieldValidator1()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl3 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlRangeValidator1()
            __parser.AddParsedSubObject(__ctrl3)
            ' rowSpan 3 keeps the company list beside all three period rows.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD rowSpan=""3"">" & vbCrLf & StrDup(19, vbTab)))
            ' The company list is added in the first row only. Because its cell spans three rows,
            ' rows two and three need no cell of their own beside the period cells.
            Dim __ctrl4 As System.Web.UI.WebControls.DropDownList = Me.__BuildControlCNumEmpresa()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Periodo 2</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl5 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCPeriodo2()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl6 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlRequiredFieldValidator2()
            __parser.AddParsedSubObject(__ctrl6)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl7 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlRangeValidator2()
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Periodo 3</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl8 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCPeriodo3()
            __parser.AddParsedSubObject(__ctrl8)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl9 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlRequiredFieldValidator3()
            __parser.AddParsedSubObject(__ctrl9)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl10 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlRangeValidator3()
            __parser.AddParsedSubObject(__ctrl10)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCEmpresaInicial() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CEmpresaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            ' No Columns or MaxLength is set, so the box's width and accepted length come from the
            ' skin or the browser defaults.
            __ctrl.ID = "CEmpresaInicial"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREEmpresaInicial() As System.Web.UI.WebControls.RegularExpressionValidator
            Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator = New System.Web.UI.WebControls.RegularExpressionValidator()
            Me.REEmpresaInicial = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REEmpresaInicial"
            ' Points at CEmpresaInicial. It shows "Error" only when the entered text fails to
            ' match the pattern as a whole value.
            __ctrl.ControlToValidate = "CEmpresaInicial"
            __ctrl.ErrorMessage = "Error"
            ' The pattern also matches an empty value. With no RequiredFieldValidator, both
            ' company bounds are optional.
            __ctrl.ValidationExpression = "([[a-zA-Z_.-ñÑáéíóúÁÉÍÓÚ#0-9]*\d*\s*)*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCEmpresaFinal() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CEmpresaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CEmpresaFinal"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREEmpresaFinal() As System.Web.UI.WebControls.RegularExpressionValidator
            Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator = New System.Web.UI.WebControls.RegularExpressionValidator()
            Me.REEmpresaFinal = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REEmpresaFinal"
            __ctrl.ControlToValidate = "CEmpresaFinal"
            __ctrl.ErrorMessage = "Error"
            ' Uses exactly the same pattern as REEmpresaInicial, so both company bounds accept the
            ' same characters.
            __ctrl.ValidationExpression = "([[a-zA-Z_.-ñÑáéíóúÁÉÍÓÚ#0-9]*\d*\s*)*"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Declared with no items.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCTTFactura() As System.Web.UI.WebControls.CheckBoxList
            Dim __ctrl As System.Web.UI.WebControls.CheckBoxList = New System.Web.UI.WebControls.CheckBoxList()
            Me.CTTFactura = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CTTFactura"
            ' No items are declared for this list, so it renders with no check boxes until items
            ' are added at run time.
            __ctrl.CssClass = "Labels"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control11() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "1"
            __ctrl.Text = "Pagadas"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control12() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "2"
            __ctrl.Text = "Adeudo"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control13() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "3"
            __ctrl.Text = "Canceladas"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control14() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "4"
            __ctrl.Text = "Detallado"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Values 1 to 4 in display order. None is preselected, so an empty selection is possible.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control10(ByVal __ctrl As System.Web.UI.WebControls.ListItemCollection)
            ' Items are appended in display order with values 1 to 4. For this list SelectedIndex
            ' plus one equals the value: index 2 is "Canceladas" with value "3".
            Dim __item1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control11()
            __ctrl.Add(__item1)
            Dim __item2 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control12()
            __ctrl.Add(__item2)
            Dim __item3 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control13()
            __ctrl.Add(__item3)
            Dim __item4 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control14()
            __ctrl.Add(__item4)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCOtros() As System.Web.UI.WebControls.CheckBoxList
            Dim __ctrl As System.Web.UI.WebControls.CheckBoxList = New System.Web.UI.WebControls.CheckBoxList()
            Me.COtros = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "COtros"
            __ctrl.CssClass = "Labels"
            ' Several boxes can be checked at once. SelectedValue returns only the first checked
            ' item, so reading every choice means looping over Items and testing Selected.
            Me.__BuildControl__control10(__ctrl.Items)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control16() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "1"
            ' The default ordering, value "1".
            __ctrl.Selected = True
            __ctrl.Text = "Agrupado Tipo Empresa"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control17() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "4"
            __ctrl.Text = "Agrupado RFC"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control18() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "2"
            __ctrl.Text = "Orden por No. Factura"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control19() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "3"
            __ctrl.Text = "Orden por Empresas"
            Return __ctrl
        End Function

        ''' <summary>
        ''' The display order of values is 1, 4, 2, 3, so code must read SelectedValue. For example,
        ''' "Agrupado RFC" sits at index 1 with value "4".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control15(ByVal __ctrl As System.Web.UI.WebControls.ListItemCollection)
            Dim __item1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control16()
            __ctrl.Add(__item1)
            Dim __item2 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control17()
            __ctrl.Add(__item2)
            Dim __item3 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control18()
            __ctrl.Add(__item3)
            Dim __item4 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control19()
            __ctrl.Add(__item4)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlRadioOrden() As System.Web.UI.WebControls.RadioButtonList
            Dim __ctrl As System.Web.UI.WebControls.RadioButtonList = New System.Web.UI.WebControls.RadioButtonList()
            Me.RadioOrden = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadioOrden"
            __ctrl.CssClass = "Labels"
            ' Filled in display order 1, 4, 2, 3 with the first item preselected, so one radio
            ' button is always chosen on first load.
            Me.__BuildControl__control15(__ctrl.Items)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Visible by default, unlike the interval, overdue and consumption panels.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelFacturas() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelFacturas = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelFacturas"
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAngosta"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Empresa Inicial</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl1 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCEmpresaInicial()
            __parser.AddParsedSubObject(__ctrl1)
            ' Each company text box and its validator occupy separate cells. The first row
            ' therefore has six cells (label, box and validator for each bound), which matches the
            ' six-column spacer row that follows.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl2 As System.Web.UI.WebControls.RegularExpressionValidator = Me.__BuildControlREEmpresaInicial()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>Empresa Final</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl3 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCEmpresaFinal()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl4 As System.Web.UI.WebControls.RegularExpressionValidator = Me.__BuildControlREEmpresaFinal()
            __parser.AddParsedSubObject(__ctrl4)
            ' After the spacer row, CTTFactura and COtros each take three of the six columns in
            ' the same row.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""6""></TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""3"">" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl5 As System.Web.UI.WebControls.CheckBoxList = Me.__BuildControlCTTFactura()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD colSpan=""3"">" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl6 As System.Web.UI.WebControls.CheckBoxList = Me.__BuildControlCOtros()
            __parser.AddParsedSubObject(__ctrl6)
            ' The two numbers are an offset and a length in the page's string resource. The blocks
            ' are consecutive: 0+264=264, 264+949=1213, 1213+510=1723, 1723+505=2228, and so on up
            ' to 7434+1246=8680. Changing one length moves the start of every later block.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 264, True))
            Dim __ctrl7 As System.Web.UI.WebControls.RadioButtonList = Me.__BuildControlRadioOrden()
            ' RadioOrden is added right after the resource block, so it renders inside whatever
            ' markup that block leaves open.
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCConsumio() As System.Web.UI.WebControls.TextBox
            Dim __ctrl As System.Web.UI.WebControls.TextBox = New System.Web.UI.WebControls.TextBox()
            Me.CConsumio = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CConsumio"
            ' Columns 8 shows eight characters, one more than the seven digits of the largest
            ' accepted value, 9999999.
            __ctrl.Columns = 8
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlVConsumio() As System.Web.UI.WebControls.RequiredFieldValidator
            Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator = New System.Web.UI.WebControls.RequiredFieldValidator()
            Me.VConsumio = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "VConsumio"
            __ctrl.ControlToValidate = "CConsumio"
            __ctrl.ErrorMessage = "*"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlREConsumio() As System.Web.UI.WebControls.RangeValidator
            Dim __ctrl As System.Web.UI.WebControls.RangeValidator = New System.Web.UI.WebControls.RangeValidator()
            Me.REConsumio = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "REConsumio"
            __ctrl.ControlToValidate = "CConsumio"
            __ctrl.ErrorMessage = "Error"
            __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Integer
            ' Accepts whole numbers from 0 to 9999999 inclusive. The required validator also makes
            ' a value mandatory whenever the panel is visible.
            __ctrl.MaximumValue = "9999999"
            __ctrl.MinimumValue = "0"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlChkDetallado() As System.Web.UI.WebControls.CheckBox
            Dim __ctrl As System.Web.UI.WebControls.CheckBox = New System.Web.UI.WebControls.CheckBox()
            Me.ChkDetallado = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ChkDetallado"
            ' Checked by default.
            __ctrl.Checked = True
            ' Text renders as the check box's own caption, so no separate label cell is needed
            ' beside it.
            __ctrl.Text = "Detallado"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelConsumio() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelConsumio = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelConsumio"
            ' Hidden at start, so its required consumption field does not block submits until it
            ' is shown.
            __ctrl.Visible = False
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' The first row pairs the consumption caption with the amount box and its two
            ' validators. The second row holds ChkDetallado with an empty cell beside it.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAngosta"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Consumio mas de&nbsp;" & vbCrLf & StrDup(18, vbTab) & "</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl1 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCConsumio()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl2 As System.Web.UI.WebControls.RequiredFieldValidator = Me.__BuildControlVConsumio()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl3 As System.Web.UI.WebControls.RangeValidator = Me.__BuildControlREConsumio()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl4 As System.Web.UI.WebControls.CheckBox = Me.__BuildControlChkDetallado()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD></TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control21() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            ' Credito has value "2" and is the default. Debito is "1", so the values are not in
            ' display order.
            __ctrl.Value = "2"
            __ctrl.Selected = True
            __ctrl.Text = "Credito"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control22() As System.Web.UI.WebControls.ListItem
            Dim __ctrl As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
            __ctrl.Value = "1"
            __ctrl.Text = "Debito"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control20(ByVal __ctrl As System.Web.UI.WebControls.ListItemCollection)
            ' Credito is added before Debito, so index 0 holds value "2" and index 1 holds value
            ' "1". Code must read SelectedValue rather than the index.
            Dim __item1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control21()
            __ctrl.Add(__item1)
            Dim __item2 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control22()
            __ctrl.Add(__item2)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlCTipoEmpresa() As System.Web.UI.WebControls.RadioButtonList
            Dim __ctrl As System.Web.UI.WebControls.RadioButtonList = New System.Web.UI.WebControls.RadioButtonList()
            Me.CTipoEmpresa = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "CTipoEmpresa"
            __ctrl.CssClass = "Labels"
            Me.__BuildControl__control20(__ctrl.Items)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Visible by default. A value is always selected because Credito starts selected.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlPanelTipoEmpresa() As System.Web.UI.WebControls.Panel
            Dim __ctrl As System.Web.UI.WebControls.Panel = New System.Web.UI.WebControls.Panel()
            Me.PanelTipoEmpresa = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PanelTipoEmpresa"
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(16, vbTab) & "<TABLE class=""TablaAngosta"">" & vbCrLf & StrDup(17, vbTab) & "<TR>" & vbCrLf & StrDup(18, vbTab) & "<TD>Tipo Empresa&nbsp;&nbsp;" & vbCrLf & StrDup(18, vbTab) & "</TD>" & vbCrLf & StrDup(18, vbTab) & "<TD>" & vbCrLf & StrDup(19, vbTab)))
            Dim __ctrl1 As System.Web.UI.WebControls.RadioButtonList = Me.__BuildControlCTipoEmpresa()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(17, vbTab) & "</TR>" & vbCrLf & StrDup(16, vbTab) & "</TABLE>" & vbCrLf & StrDup(15, vbTab)))
            Return __ctrl
        End Function

        ''' <summary>
        ''' A Button's CausesValidation defaults to True, so pressing Aceptar runs every validator
        ''' in the visible panels first.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlBtnAceptar() As System.Web.UI.WebControls.Button
            Dim __ctrl As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
            Me.BtnAceptar = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "BtnAceptar"
            __ctrl.Font.Bold = True
            __ctrl.Text = "Aceptar"
            ' A Unit of 100.0 with Pixel renders a 100-pixel width, and the height below is 40
            ' pixels. BtnCancelar uses the same size so the two buttons line up.
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(40.0R, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' CausesValidation is not turned off here either; the code-behind's Page_Load turns it
        ''' off, so Cancelar posts without running the validators.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlBtnCancelar() As System.Web.UI.WebControls.Button
            Dim __ctrl As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
            Me.BtnCancelar = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "BtnCancelar"
            __ctrl.Font.Bold = True
            __ctrl.Text = "Cancelar"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(40.0R, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlforma() As System.Web.UI.HtmlControls.HtmlForm
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
            Me.forma = __ctrl
            __ctrl.ID = "forma"
            __ctrl.Name = "forma"
            ' The onsubmit handler calls subm(), which __Render__control1 writes into the page
            ' head.
            CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onsubmit", "subm();")
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            ' The hidden inputs come first inside the form, outside every panel. They therefore
            ' render and post with every submit, whichever panels are visible.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & vbTab & vbTab & vbTab))
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlInputHidden = Me.__BuildControlidenvalidar()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
            Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden = Me.__BuildControlidenvalidar2()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
            Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden = Me.__BuildControladaptador()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
            Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlInputHidden = Me.__BuildControlopcion()
            __parser.AddParsedSubObject(__ctrl4)
            ' Offset 264, length 949, which begins exactly where the block used in PanelFacturas
            ' ends.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(264, 949, True))
            ' Opens the outer layout table: the title row first, then a horizontal rule, then the
            ' station data table.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & StrDup(3, vbTab) & "<table class=""TablaPrincipal"" align=""center"">" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td align=""middle"">"))
            Dim __ctrl5 As System.Web.UI.WebControls.Label = Me.__BuildControlTitulo()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<hr>" & vbCrLf & StrDup(6, vbTab)))
            ' CNumEs sits under the horizontal rule but never renders, because its builder sets
            ' Visible to False.
            Dim __ctrl6 As System.Web.UI.WebControls.TextBox = Me.__BuildControlCNumEs()
            __parser.AddParsedSubObject(__ctrl6)
            ' Starts the station data table. Its dark header row holds the section caption on the
            ' left and the user label in a cell 20% wide.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</td>" & vbCrLf & StrDup(4, vbTab) & "<tr>" & vbCrLf & StrDup(5, vbTab) & "<td>" & vbCrLf & StrDup(6, vbTab) & "<table class=""TablaSecAzul"" cellSpacing=""0"" align=""center"">" & vbCrLf & StrDup(7, vbTab) & "<tr bgColor=""#000099"">" & vbCrLf & StrDup(8, vbTab) & "<td>Datos Estacion de Servicio</td>" & vbCrLf & StrDup(8, vbTab) & "<td width=""20%"">Usuario:" & vbCrLf & StrDup(9, vbTab)))
            Dim __ctrl7 As System.Web.UI.WebControls.Label = Me.__BuildControlLUsuario()
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</td>" & vbCrLf & StrDup(7, vbTab) & "</tr>" & vbCrLf & StrDup(7, vbTab) & "<tr>" & vbCrLf & StrDup(8, vbTab) & "<td colSpan=""2"">" & vbCrLf & StrDup(9, vbTab) & "<table class=""TablaAncha"" align=""center"">" & vbCrLf & StrDup(10, vbTab) & "<tr>" & vbCrLf & StrDup(11, vbTab) & "<td>Razón Social</td>" & vbCrLf & StrDup(11, vbTab) & "<td>"))
            ' The three station labels fill a two-row grid: Razón Social and Nombre Corto on the
            ' first row, and RFC on the second.
            Dim __ctrl8 As System.Web.UI.WebControls.Label = Me.__BuildControlLRazonSocialEs()
            __parser.AddParsedSubObject(__ctrl8)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</td>" & vbCrLf & StrDup(11, vbTab) & "<TD>Nombre Corto</TD>" & vbCrLf & StrDup(11, vbTab) & "<TD>"))
            Dim __ctrl9 As System.Web.UI.WebControls.Label = Me.__BuildControlLSiglasEs()
            __parser.AddParsedSubObject(__ctrl9)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(10, vbTab) & "</tr>" & vbCrLf & StrDup(10, vbTab) & "<TR>" & vbCrLf & StrDup(11, vbTab) & "<td>RFC</td>" & vbCrLf & StrDup(11, vbTab) & "<td>"))
            Dim __ctrl10 As System.Web.UI.WebControls.Label = Me.__BuildControlLRFCEs()
            __parser.AddParsedSubObject(__ctrl10)
            ' Offset 1213, length 510, which begins where the previous block ends (264+949).
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1213, 510, True))
            ' TipoReporte follows the resource block, so it renders inside whatever markup that
            ' block leaves open.
            Dim __ctrl11 As System.Web.UI.WebControls.RadioButtonList = Me.__BuildControlTipoReporte()
            __parser.AddParsedSubObject(__ctrl11)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(10, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "<TR>" & vbCrLf & StrDup(11, vbTab) & "<TD vAlign=""top"" align=""left"">" & vbCrLf & StrDup(12, vbTab) & "<TABLE class=""TablaAncha"">" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>"))
            ' The six panels are stacked one per table row in this order: dates, invoice interval,
            ' overdue, invoices, consumption and company type. Only PanelFechas, PanelFacturas and
            ' PanelTipoEmpresa start visible, so only their validators run on a first submit.
            Dim __ctrl12 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelFechas()
            __parser.AddParsedSubObject(__ctrl12)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>"))
            Dim __ctrl13 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelIntervalo()
            __parser.AddParsedSubObject(__ctrl13)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>"))
            Dim __ctrl14 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelVencidas()
            __parser.AddParsedSubObject(__ctrl14)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>"))
            Dim __ctrl15 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelFacturas()
            __parser.AddParsedSubObject(__ctrl15)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>"))
            Dim __ctrl16 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelConsumio()
            __parser.AddParsedSubObject(__ctrl16)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(13, vbTab) & "<TR>" & vbCrLf & StrDup(14, vbTab) & "<TD>" & vbCrLf & StrDup(15, vbTab)))
            Dim __ctrl17 As System.Web.UI.WebControls.Panel = Me.__BuildControlPanelTipoEmpresa()
            __parser.AddParsedSubObject(__ctrl17)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(13, vbTab) & "</TR>" & vbCrLf & StrDup(12, vbTab) & "</TABLE>" & vbCrLf & StrDup(11, vbTab) & "</TD>" & vbCrLf & StrDup(10, vbTab) & "</TR>" & vbCrLf & StrDup(10, vbTab) & "<TR>" & vbCrLf & StrDup(11, vbTab) & "<TD></TD>" & vbCrLf & StrDup(11, vbTab) & "<TD align=""right"">"))
            ' Both buttons share the right-hand cell of the last row, separated by a non-breaking
            ' space, with an empty cell to their left.
            Dim __ctrl18 As System.Web.UI.WebControls.Button = Me.__BuildControlBtnAceptar()
            __parser.AddParsedSubObject(__ctrl18)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & vbCrLf & StrDup(12, vbTab)))
            Dim __ctrl19 As System.Web.UI.WebControls.Button = Me.__BuildControlBtnCancelar()
            __parser.AddParsedSubObject(__ctrl19)
            ' Closes every table opened in the form, innermost first, so the form's markup ends
            ' balanced before the form tag itself closes.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</TD>" & vbCrLf & StrDup(10, vbTab) & "</TR>" & vbCrLf & StrDup(9, vbTab) & "</TABLE>" & vbCrLf & StrDup(8, vbTab) & "</TD>" & vbCrLf & StrDup(7, vbTab) & "</TR>" & vbCrLf & StrDup(6, vbTab) & "</TABLE>" & vbCrLf & StrDup(5, vbTab) & "</td>" & vbCrLf & StrDup(4, vbTab) & "</tr>" & vbCrLf & StrDup(3, vbTab) & "</table>" & vbCrLf & StrDup(2, vbTab)))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the page's two top-level children, Mensaje at index 0 and the form at index 1.
        ''' __Render__control1 renders them by those indexes, so adding or reordering children here
        ''' changes what it renders.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As reportes_facturas_reportes_facturas_aspx)
            ' Runs before any control is built, so the page culture is already in place.
            Me.InitializeCulture()
            ' Mensaje is built and added first so that it takes index 0 among the page's children.
            Dim __ctrl1 As Global.MsgBox.MsgBox = Me.__BuildControlMensaje()
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            ' The form follows at index 1. All input controls live inside it, so they are the ones
            ' posted back on submit.
            Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlForm = Me.__BuildControlforma()
            __parser.AddParsedSubObject(__ctrl2)
            ' Replaces default child rendering, so only what __Render__control1 writes reaches the
            ' response.
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        ''' <summary>
        ''' Writes the page head, the menu script built from the user's stored permissions and the
        ''' station settings, and then the body with Mensaje and the form. All database reads
        ''' finish, and the connection closes, before any permission-dependent menu item is written.
        ''' </summary>
        Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            ' Offset 1723, length 505, which begins where the block before TipoReporte ends
            ' (1213+510).
            Me.WriteUTF8ResourceString(__w, 1723, 505, True)
            ' The session identifier selects whose permission rows are read.
            Dim identificador As String = CStr(Session("idenvalidar"))
            ' After the station query this holds "1", "0" or "". Its only use is to choose which
            ' Opcion53 resource block is written.
            Dim cortesPC As String = ""
            ' Every OpcionNN flag starts False and becomes True only through a matching Find
            ' below. For example, Opcion11 is set by the search for opcion=11.
            Dim Opcion11 As Boolean = False
            Dim Opcion12 As Boolean = False
            Dim Opcion13 As Boolean = False
            Dim Opcion14 As Boolean = False
            Dim Opcion15 As Boolean = False
            Dim Opcion31 As Boolean = False
            Dim Opcion32 As Boolean = False
            Dim Opcion93 As Boolean = False
            Dim Opcion33 As Boolean = False
            Dim Opcion34 As Boolean = False
            Dim Opcion21 As Boolean = False
            Dim Opcion22 As Boolean = False
            Dim Opcion23 As Boolean = False
            Dim Opcion24 As Boolean = False
            Dim Opcion25 As Boolean = False
            Dim Opcion41 As Boolean = False
            Dim Opcion42 As Boolean = False
            Dim Opcion43 As Boolean = False
            Dim Opcion44 As Boolean = False
            Dim Opcion95 As Boolean = False
            Dim Opcion53 As Boolean = False
            Dim MenuCompleto As Boolean = False
            Dim Opcion111 As Boolean = False
            Dim Opcion112 As Boolean = False
            Dim Opcion113 As Boolean = False
            Dim Opcion114 As Boolean = False
            Dim Opcion91 As Boolean = False
            Dim Opcion101 As Boolean = False
            Dim Opcion65 As Boolean = False
            Dim Opcion67 As Boolean = False
            Dim Opcion107 As Boolean = False
            Dim Opcion57 As Boolean = False
            Dim Opcion59 As Boolean = False
            Dim Opcion61 As Boolean = False
            Dim Opcion63 As Boolean = False
            Dim Opcion73 As Boolean = False
            Dim Opcion75 As Boolean = False
            Dim Opcion77 As Boolean = False
            Dim Opcion79 As Boolean = False
            Dim Opcion133 As Boolean = False
            Dim Opcion81 As Boolean = False
            Dim Opcion83 As Boolean = False
            Dim Opcion85 As Boolean = False
            Dim Opcion87 As Boolean = False
            Dim Opcion89 As Boolean = False
            Dim Opcion130 As Boolean = False
            Dim Opcion131 As Boolean = False
            Dim Opcion69 As Boolean = False
            ' Becomes True only inside the centre loop, so it stays False when the centre query
            ' returns no rows.
            Dim HayCentros As Boolean = False
            Dim menuCentros As String
            Dim strSql As String
            ' The connection and the recordsets are declared as Object, so the COM objects created
            ' below are reached through late binding.
            Dim cn As Object
            Dim rsOpciones As Object
            Dim rsCentros As Object
            Dim rsConfig As Object

            ' The ADO objects are late-bound through Object, so EOF, Find, movenext and close are
            ' resolved at run time and are not checked when compiling. VB late binding ignores
            ' case, which is why both EOF and eof work below.
            cn = CreateObject("Adodb.connection")
            rsOpciones = CreateObject("Adodb.recordset")
            rsCentros = CreateObject("Adodb.recordset")
            rsConfig = CreateObject("Adodb.recordset")
            ' The connection string comes from application state.
            cn.ConnectionString = Application("ConexionAsp")
            cn.Open()
            ' Doubling single quotes keeps an apostrophe in the identifier inside the SQL string
            ' literal. The left outer join still returns a row for a user with no entries in
            ' TOpcionesAut. That row has a null opcion, so every Find below misses and all flags
            ' stay False.
            strSql = "select * from Tusuarios left outer join TOpcionesAut on Tusuarios.numusuario=TopcionesAut.numusuario where identificador='" & Replace(identificador, "'", "''") & "'"
            ' Cursor type 2 and lock type 3 are ADO's adOpenDynamic and adLockOptimistic.
            rsOpciones.Open(strSql, cn, 2, 3)
            ' The arguments after the criterion mean: skip 0 rows, search forward, start from the
            ' first record. Because every lookup starts from the first record, each Find is
            ' independent of the one before, so the order of these calls does not matter. A miss
            ' leaves the cursor at EOF, and the flag stays False.
            rsOpciones.Find("opcion=11", 0, 1, 1)
            If Not rsOpciones.EOF Then Opcion11 = True
            rsOpciones.Find("opcion=12", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion12 = True
            rsOpciones.Find("opcion=13", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion13 = True
            rsOpciones.Find("opcion=14", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion14 = True
            rsOpciones.Find("opcion=15", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion15 = True
            rsOpciones.Find("opcion=31", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion31 = True
            rsOpciones.Find("opcion=32", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion32 = True
            rsOpciones.Find("opcion=93", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion93 = True
            rsOpciones.Find("opcion=33", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion33 = True
            rsOpciones.Find("opcion=34", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion34 = True
            rsOpciones.Find("opcion=21", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion21 = True
            rsOpciones.Find("opcion=22", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion22 = True
            rsOpciones.Find("opcion=23", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion23 = True
            rsOpciones.Find("opcion=24", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion24 = True
            rsOpciones.Find("opcion=25", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion25 = True
            rsOpciones.Find("opcion=41", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion41 = True
            rsOpciones.Find("opcion=42", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion42 = True
            rsOpciones.Find("opcion=43", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion43 = True
            rsOpciones.Find("opcion=44", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion44 = True
            rsOpciones.Find("opcion=69", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion69 = True
            rsOpciones.Find("opcion=95", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion95 = True
            rsOpciones.Find("opcion=53", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion53 = True
            rsOpciones.Find("opcion=91", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion91 = True
            rsOpciones.Find("opcion=101", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion101 = True
            rsOpciones.Find("opcion=65", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion65 = True
            rsOpciones.Find("opcion=67", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion67 = True
            rsOpciones.Find("opcion=111", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion111 = True
            rsOpciones.Find("opcion=112", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion112 = True
            rsOpciones.Find("opcion=113", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion113 = True
            rsOpciones.Find("opcion=114", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion114 = True
            rsOpciones.Find("opcion=57", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion57 = True
            rsOpciones.Find("opcion=59", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion59 = True
            rsOpciones.Find("opcion=61", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion61 = True
            rsOpciones.Find("opcion=63", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion63 = True
            rsOpciones.Find("opcion=73", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion73 = True
            rsOpciones.Find("opcion=75", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion75 = True
            rsOpciones.Find("opcion=77", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion77 = True
            rsOpciones.Find("opcion=79", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion79 = True
            rsOpciones.Find("opcion=133", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion133 = True
            rsOpciones.Find("opcion=99", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion79 = True
            rsOpciones.Find("opcion=81", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion81 = True
            rsOpciones.Find("opcion=83", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion83 = True
            rsOpciones.Find("opcion=85", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion85 = True
            rsOpciones.Find("opcion=87", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion87 = True
            rsOpciones.Find("opcion=89", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion89 = True
            rsOpciones.Find("opcion=130", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion130 = True
            rsOpciones.Find("opcion=131", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion131 = True
            rsOpciones.Find("opcion=107", 0, 1, 1)
            If Not rsOpciones.eof Then Opcion107 = True
            ' Only the boolean flags are kept. The recordset is closed before the next query runs
            ' on the same connection.
            rsOpciones.close()

            ' Reads one character, the fifth of OpcionesEstacion, from a single station row with
            ' NumEs above 0.
            strSql = "Select Top 1 Opcion = SUBSTRING(OpcionesEstacion, 5, 1) From TEstaciones Where NumEs > 0"
            ' Opened with the same cursor and lock arguments as the permission query. The
            ' recordset object is reused below, but only after it has been closed.
            rsConfig.Open(strSql, cn, 2, 3)
            ' Top 1 means this body runs at most once. With no matching row, cortesPC stays "" and
            ' Session("cortesPC") keeps whatever value it had before. In that case neither of the
            ' two Opcion53 blocks below is written.
            While Not rsConfig.EOF
                ' A fifth character of "1" sets both the local variable and the session value to
                ' "1". Any other character, such as "0" or "2", sets both to "0".
                If rsConfig("Opcion").Value = "1" Then
                    cortesPC = "1"
                    Session("cortesPC") = "1"
                Else
                    cortesPC = "0"
                    Session("cortesPC") = "0"
                End If
                ' Advancing is what ends the loop: after the single Top 1 row, MoveNext puts the
                ' cursor at EOF.
                rsConfig.movenext()
            End While
            ' ADO does not allow opening a recordset that is still open. This close is therefore
            ' required before rsConfig is reused for the next query.
            rsConfig.close()

            strSql = "Select Top 1 Opcion = SUBSTRING(OpcionesEstacion, 7, 1) From TEstaciones Where NumEs > 0"
            ' Reads the thirteenth character, one character long, of the CodigoProducto
            ' configuration value.
            strSql = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
            ' Reset to "0" first, so a missing CodigoProducto row leaves electronic invoicing off
            ' instead of keeping an older session value.
            Session("FacturacionElectronica") = "0"
            ' Opens the CodigoProducto query, which is the last value assigned to strSql, on the
            ' same connection and with the same cursor settings.
            rsConfig.Open(strSql, cn, 2, 3)
            While Not rsConfig.EOF
                ' A thirteenth character of "1" turns electronic invoicing on in the session.
                ' Anything else writes "0" again.
                If rsConfig("FE").Value = "1" Then
                    Session("FacturacionElectronica") = "1"
                Else
                    Session("FacturacionElectronica") = "0"
                End If
                rsConfig.movenext()
            End While
            ' Closed before the centre query. From here on only rsCentros and the connection
            ' remain open.
            rsConfig.close()

            ' Cleared before the loop, so the centre items reflect only this request's query.
            menuCentros = ""
            ' Centres with NumCentro 0 or below, and those described as 'BORRADO.', are left out.
            strSql = "Select Descripcion, IPClientes, NumCentro from TCentrosSelvoto Where NumCentro > 0 and Descripcion <> 'BORRADO.'"
            ' Uses the same dynamic, optimistic cursor as the other queries. Each returned row
            ' adds one item to menuCentros.
            rsCentros.Open(strSql, cn, 2, 3)
            While Not rsCentros.EOF
                ' Adds one menu item per centre. For example, Descripcion "Norte " with NumCentro
                ' 3 gives
                ' aI("text=Norte;url=/privivan/gasolinera/operacion/ventascombustibles/redirigir_a_centro.aspx?NumCentro=3;");
                ' because Trim drops the padding. The description is also HTML-encoded, so a
                ' quote or a tag in it cannot break the script text.
                menuCentros = menuCentros & "aI(""text=" & Server.HtmlEncode(Trim(rsCentros("Descripcion").Value)) & ";url=/privivan/gasolinera/operacion/ventascombustibles/redirigir_a_centro.aspx?NumCentro=" & Trim(rsCentros("NumCentro").Value) & ";"");"
                ' MoveNext moves to the next centre row. Without it, EOF would never become True
                ' and the loop would keep rereading the first row.
                rsCentros.movenext()
                ' Set only when at least one centre row exists. It gates the two centre items in
                ' the Operacion menu.
                HayCentros = True
            End While

            MenuCompleto = True
            If Not Opcion69 And Not Opcion95 And Opcion12 And Not Opcion53 And Opcion114 Then
                MenuCompleto = False
            End If
            ' Closed after the last query. Everything below writes only from the flags and strings
            ' already read.
            cn.close()

            ' Offset 2228, length 2296, which begins at 1723+505. It covers the head markup and
            ' the menu script up to the top-level items.
            Me.WriteUTF8ResourceString(__w, 2228, 2296, False)
            ' The top-level "Facturación" entry is shown for 73, 79, 133, 81, 83, 85, 87 or 89.
            ' Its showmenu value must match the menuname "Facturacion" opened further down.
            If Opcion73 Or Opcion79 Or Opcion133 Or Opcion81 Or Opcion83 Or Opcion85 Or Opcion87 Or Opcion89 Then
                ' The doubled quotes in the VB string become single double quotes in the output.
                ' The written line is a JavaScript aI call whose argument is one quoted string of
                ' name=value pairs separated by semicolons.
                __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturacion.gif;showmenu=Facturacion;text=Facturación;"");" & vbCrLf)
            End If
            ' The top-level "Facturación Empresas" entry uses the same list but adds 75 and 77 and
            ' drops 133. Its submenu is still defined below even when this entry is not shown.
            If Opcion73 Or Opcion75 Or Opcion77 Or Opcion79 Or Opcion81 Or Opcion83 Or Opcion85 Or Opcion87 Or Opcion89 Then
                ' This showmenu value contains a space and must match the menuname opened for
                ' Facturacion Empresas exactly, space included.
                __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturacionempresas.gif;showmenu=Facturacion Empresas;text=Facturación Empresas;"");" & vbCrLf)
            End If
            ' Vales and Modulos appear for every user. The closing brace ends the main menu, and
            ' the Operacion submenu starts here.
            __w.Write(vbCrLf & "aI(""showmenu=Vales;text=Vales;"");" & vbCrLf & "aI(""showmenu=Modulos;text=Modulos;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Operacion"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
            ' Opcion13 gates the whole sales group. The two "a Centros" items also need
            ' HayCentros.
            If Opcion13 Then
                ' With HayCentros the Opcion13 group writes six items; without it, four, because
                ' only the two "a Centros" variants depend on centres.
                __w.Write(vbCrLf & "aI(""text=Ventas Basadas en Ticket;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_basadas_tickets.aspx;"");" & vbCrLf)
                If HayCentros Then
                    __w.Write(vbCrLf & "aI(""text=Ventas Basadas en Ticket a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/centros_disponibles.aspx?V2=1;"");" & vbCrLf)
                End If
                __w.Write(vbCrLf & "aI(""text=Ventas Manuales;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_combustibles.aspx;"");" & vbCrLf)
                If HayCentros Then
                    __w.Write(vbCrLf & "aI(""text=Ventas Manuales a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/centros_disponibles.aspx?V2=1&M=1;"");" & vbCrLf)
                End If
                ' Written whenever Opcion13 is granted, even with no centres, since "Ventas a
                ' Centros" is not gated by HayCentros.
                __w.Write(vbCrLf & "aI(""text=Abonos Masivos;url=/privivan/gasolinera/operacion/ventascombustibles/abonos_masivos.aspx;"");" & vbCrLf & "aI(""text=Ventas a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_manuales_centro.aspx;"");" & vbCrLf)
            End If
            If Opcion87 Then
                ' Opcion87 also gates the Pagos a Facturas item in the Facturacion submenu and
                ' counts toward both top-level Facturación entries.
                __w.Write(vbCrLf & "aI(""text=Pagos a la Cuenta;url=/privivan/gasolinera/operacion/pagocuenta/pagos_cuenta.aspx;"");" & vbCrLf)
            End If
            If Opcion85 Then
                ' Opcion85 gates only this cancellation item in this submenu, and it also counts
                ' toward both top-level Facturación entries.
                __w.Write(vbCrLf & "aI(""text=Canc. de Pagos a la Cuenta;url=/privivan/gasolinera/operacion/pagocuenta/canc_pagos_cuenta.aspx;"");" & vbCrLf)
            End If
            ' Shown to every user.
            __w.Write(vbCrLf & "aI(""text=Canc. de Movimientos;url=/privivan/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx;"");" & vbCrLf)
            If Opcion23 Then
                ' One permission adds two items: the dispatcher charge link, which carries
                ' opcion=23 in its query string, and the cash manual sales link.
                __w.Write(vbCrLf & "aI(""text=Abono/Cargo a Despachador;url=/privivan/despachadores/listar_despachadores_abono_cargo.aspx?opcion=23;"");" & vbCrLf & "aI(""text=Ventas Manuales Contado;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
            End If
            ' Opcion53 picks one of two resource blocks by cortesPC: offset 4524, length 340 for
            ' "0", and offset 4864, length 361 for "1". When cortesPC is "", neither block is
            ' written.
            If Opcion53 And cortesPC = "0" Then
                Me.WriteUTF8ResourceString(__w, 4524, 340, True)
            End If
            If Opcion53 And cortesPC = "1" Then
                Me.WriteUTF8ResourceString(__w, 4864, 361, True)
            End If
            If Opcion101 Then
                ' A single item for Opcion101. The link carries no query string, so nothing
                ' user-specific is written into it.
                __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/privivan/gasolinera/operacion/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
            End If
            ' Shown to every user.
            __w.Write(vbCrLf & "aI(""text=Captura de Kilometraje;url=/privivan/gasolinera/operacion/kilometraje/kilometraje.aspx;"");" & vbCrLf)
            If Opcion65 Then
                ' Opcion65 gates only this manual finish item.
                __w.Write(vbCrLf & "aI(""text=Finalizar Manualmente una Venta;url=/privivan/gasolinera/operacion/manualmente/manualmente.aspx;"");" & vbCrLf)
            End If
            If Opcion67 And Not Opcion67 Then
                __w.Write(vbCrLf & "aI(""text=Autoservicio;url=/privivan/gasolinera/operacion/autoservicio/autoservicio.aspx?idenvalidar=")
                __w.Write(Session("idenvalidar"))
                __w.Write(";"");" & vbCrLf)
            End If
            ' Offset 5225, length 1038, which begins right after the second cortesPC block
            ' (4864+361).
            Me.WriteUTF8ResourceString(__w, 5225, 1038, True)
            If Opcion57 Then
                ' Opcion57 adds the company report item with its own icon.
                __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/empresas2.gif;text=Empresa;url=/privivan/reportes/repempresas/listar_empresas.aspx;"");" & vbCrLf)
            End If
            If Opcion59 Then
                ' Opcion59 writes two report items, then the centre items, then Personalizados.
                ' Centre entries therefore always appear between Credito y Debito and
                ' Personalizados.
                __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/estacion2.gif;text=Gasolinera;url=/privivan/reportes/repgasolinera/reportes_gasolinera.aspx;"");" & vbCrLf & "aI(""text=Credito y Debito;url=/privivan/reportes/repgasolinera/reportes_general_empresas.aspx;"");" & vbCrLf)
                ' The centre report items built above are written only inside the Opcion59 group.
                __w.Write(menuCentros)
                __w.Write(vbCrLf & "aI(""text=Personalizados;url=/privivan/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
            End If
            If Opcion61 Then
                ' Opcion61 gates only the listings item.
                __w.Write(vbCrLf & "aI(""text=Listados;url=/privivan/reportes/listados/listados.aspx;"");" & vbCrLf)
            End If
            ' Shown to every user.
            __w.Write(vbCrLf & "aI(""text=Vales;url=/privivan/reportes/repvales/reportes_vales.aspx;"");" & vbCrLf)
            If Opcion63 Then
            End If
            If Opcion89 Then
                ' Links back to this same report page, shown only with Opcion89.
                __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturas.gif;text=Facturas;url=/privivan/reportes/facturas/reportes_facturas.aspx;"");" & vbCrLf)
            End If
            ' The menuname "Facturacion" must equal the showmenu value of its top-level entry. Its
            ' items are written even when that entry is hidden.
            __w.Write(vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Facturacion"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
            If Opcion79 Then
                ' Offset 6263, length 384, which begins at 5225+1038.
                Me.WriteUTF8ResourceString(__w, 6263, 384, True)
            End If
            If Opcion83 Then
                ' Opcion83 gates the invoice reprint item, whose URL carries no parameters.
                __w.Write(vbCrLf & "aI(""text=ReImpresion Facturas;url=/privivan/facturacion/reimpresion/reimpresion.aspx;"");" & vbCrLf)
            End If
            If Opcion87 Then
                ' This write adds a tab after the newline. The whitespace has no effect on how the
                ' script runs.
                __w.Write(vbCrLf & vbTab & "aI(""text=Pagos a Facturas;url=/privivan/facturacion/pagosfacturas/pagos_facturas.aspx;"");" & vbCrLf)
            End If
            ' Same condition as the Facturación Empresas top-level entry, although these items
            ' belong to the Facturacion submenu.
            If Opcion73 Or Opcion75 Or Opcion77 Or Opcion79 Or Opcion81 Or Opcion83 Or Opcion85 Or Opcion87 Or Opcion89 Then
                ' Writes two items, maintenance and invoice series. The series link passes User=0
                ' in its query string.
                __w.Write(vbCrLf & "aI(""text=Mantenimiento Facturas;url=/privivan/facturacion/mantenimiento_facturas/listar_empresas_mantenimiento_facturas.aspx;"");" & vbCrLf & "aI(""text=Folios de Facturas;url=/privivan/facturacion/series_facturas/series_facturas.aspx?User=0;"");" & vbCrLf)
            End If
            If Opcion81 Then
                ' Opcion81 gates only the invoice modification item.
                __w.Write(vbCrLf & "aI(""text=Modificar Facturas;url=/privivan/facturacion/modifica_facturas/modifica_facturas.aspx;"");" & vbCrLf)
            End If
            ' Opens "Facturacion Empresas", matching the showmenu value of its top-level entry.
            __w.Write(vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Facturacion Empresas"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
            If Opcion77 Then
                ' Offset 6647, length 493, which begins at 6263+384.
                Me.WriteUTF8ResourceString(__w, 6647, 493, True)
            End If
            If Opcion75 Then
                ' Opcion75 adds two links to the same listing page, told apart by opcion=2 and
                ' opcion=7 in the query string.
                __w.Write(vbCrLf & "aI(""text=Factura Deposito;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=2;"");" & vbCrLf & "aI(""text=Factura Debito PrePagada;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=7;"");" & vbCrLf)
            End If
            If Opcion73 Then
                ' Opcion73 adds the cash invoice link, which is opcion=1 on the same listing page
                ' used for opcion 2, 7 and 9.
                __w.Write(vbCrLf & "aI(""text=Factura Contado;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=1;"");" & vbCrLf)
            End If
            ' Shown if either 73 or 77 is granted.
            If Opcion73 Or Opcion77 Then
                ' Written only once even when both 73 and 77 are granted, because the two flags
                ' are combined with Or into one condition.
                __w.Write(vbCrLf & "aI(""text=Facturación Automatica;url=/privivan/facturacion/factura_automatica/factura_automatica.aspx;"");" & vbCrLf)
            End If
            ' Offset 7140, length 294, written regardless of permissions.
            Me.WriteUTF8ResourceString(__w, 7140, 294, True)
            If Opcion133 Then
                ' Opcion133 adds the voucher invoice link, opcion=9. It is written after the fixed
                ' resource block and is the last permission-gated item before the closing resource
                ' block.
                __w.Write(vbCrLf & "aI(""text=Factura Vales;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=9;"");" & vbCrLf)
            End If
            ' Offset 7434, length 1246. It ends at 8680 and is the last resource block used.
            Me.WriteUTF8ResourceString(__w, 7434, 1246, False)
            ' Defines subm(), which the form's onsubmit calls. Its body is empty, so submitting
            ' runs no extra client code.
            __w.Write(vbCrLf & vbTab & vbTab & "<script>" & vbCrLf & vbTab & vbTab & "function subm()" & vbCrLf & vbTab & vbTab & "{" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & vbTab & vbTab & "}" & vbCrLf & vbTab & vbTab & "</script>" & vbCrLf & vbTab & "</head>" & vbCrLf & vbTab & "<body>" & vbCrLf & vbTab & vbTab)
            ' The div sits behind // inside a script block, so the browser reads it as a script
            ' comment and shows nothing.
            __w.Write("<script>" & vbCrLf & "//<div id=""Div1"" style=""LEFT: 5px; POSITION: absolute; TOP: 45px""><img src=""/privivan/design/selvoto2010.gif"" width=""130""></div>" & vbCrLf & "</script>" & vbCrLf & "<font size=""4"">")
            ' The database name is upper-cased before comparing, so "selvoto" in any letter case
            ' hides the label. Any other name is shown after the padding.
            If UCase(Application("BD")) <> "SELVOTO" Then
                ' The name comes from application state and is written after a line break and a
                ' run of non-breaking spaces that push it to the right.
                Response.Write("<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Application("BD"))
            End If
            ' Closes the font tag opened before the database check, whether or not a name was
            ' written.
            __w.Write("</font>")
            ' Index 0 is Mensaje, the first child added in __BuildControlTree.
            parameterContainer.Controls(0).RenderControl(__w)
            ' Two line breaks separate the rendered Mensaje control from the form.
            __w.Write("<br>" & vbCrLf & vbTab & vbTab & "<br>" & vbCrLf & vbTab & vbTab)
            ' Index 1 is the form, added second in __BuildControlTree.
            parameterContainer.Controls(1).RenderControl(__w)
            ' Closes body and html. Nothing else is written after the form in this method.
            __w.Write(vbCrLf & vbTab & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Order matters here. The resource pointer must be set before __BuildControlTree, which
        ''' creates literals from that resource.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs before the string resource pointer is set and before
            ' any control exists.
            MyBase.FrameworkInitialize()
            ' Offset 0 makes every resource offset used in the builders and in the render method
            ' count from the start of the shared resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' Passing Me makes the page itself the parent. Its two children are the ones
            ' __Render__control1 later renders by index.
            Me.__BuildControlTree(Me)
            ' Added after the tree is built, attaching the shared seven-file list to this
            ' instance.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so form or query values with markup-like content raise
            ' an error when they are read.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return -957391136
        End Function

        ''' <summary>
        ''' Routes the request through the AspCompat pipeline that AspCompatMode, set in the
        ''' constructor, requires.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overridable Function BeginProcessRequest(ByVal context As System.Web.HttpContext, ByVal cb As System.AsyncCallback, ByVal data As Object) As System.IAsyncResult Implements System.Web.IHttpAsyncHandler.BeginProcessRequest
            ' The context and callback are passed on unchanged, and the data object is handed
            ' through as the asynchronous state.
            Return Me.AspCompatBeginProcessRequest(context, cb, data)
        End Function

        ''' <summary>
        ''' Completes the AspCompat request started in BeginProcessRequest.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overridable Sub EndProcessRequest(ByVal ar As System.IAsyncResult) Implements System.Web.IHttpAsyncHandler.EndProcessRequest
            ' Must receive the IAsyncResult that BeginProcessRequest returned for the same
            ' request.
            Me.AspCompatEndProcessRequest(ar)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' ASP.NET calls the asynchronous pair for a handler that implements IHttpAsyncHandler.
            ' This synchronous override, which only defers to the base page, is therefore not the
            ' usual entry point.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
