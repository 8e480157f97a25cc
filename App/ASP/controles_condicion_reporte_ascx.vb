Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
''' <summary>
''' User control class that adds no logic of its own to privivan.condicion_reporte. It builds a
''' fixed control tree and stores each created control in a field of the base class, so base-class
''' code can read the controls and show or hide them. Four hidden panels hold the input variants: a
''' date range, a single date with hour, free text and a number. A hidden label and two hidden text
''' boxes follow them. Nothing here decides which panel is shown.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class controles_condicion_reporte_ascx
    Inherits privivan.condicion_reporte

    ''' <summary>
    ''' Shared by every instance in the application domain; the constructor sets it on the first
    ''' construction only.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' MyBase.New runs first, then the virtual path is recorded, so URLs and resources the
    ''' framework resolves for this control are relative to the .ascx location.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/controles/condicion_reporte.ascx"
        If Not __initialized Then
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic wiring of Page_Load-style methods by name, so any
    ''' handler in the base class must be attached explicitly or it will not run.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the caption label for the start of the range and stores it in LDateTime1 at once, so
    ''' the field is set before the panel is assembled. ApplyStyleSheetSkin runs before ID and
    ''' CssClass are assigned, so these explicit values override any stylesheet theme skin. The
    ''' inline style attribute is rendered unchanged.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLDateTime1() As Label
        Dim __ctrl As Label = New Label()
        Me.LDateTime1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LDateTime1"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' A plain HTML input rather than a WebControl, so no skin is applied. The title shows the
    ''' DD-MM-YYYY hint, and a click calls the client-side displayCalendar function with the input
    ''' element itself. The ID must stay "CFechaInicial" because VFechaInicial and REFechaInicial
    ''' locate it by that string.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCFechaInicial() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.CFechaInicial = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CFechaInicial"
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
        CType(__ctrl, IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
        __ctrl.Size = 10
        __ctrl.Name = "CFechaInicial"
        Return __ctrl
    End Function

    ''' <summary>
    ''' MaxLength 4 fits the four-digit hhmm form checked by REHoraInicial, so typing stops after an
    ''' entry such as "0930". Columns = 1 only narrows the visible box.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCHoraInicial() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CHoraInicial"
        __ctrl.MaxLength = 4
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Caption label for the end of the range, built like LDateTime1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLDateTime2() As Label
        Dim __ctrl As Label = New Label()
        Me.LDateTime2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LDateTime2"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' End-date input built like CFechaInicial. Its ID is referenced by VFechaFinal and
    ''' REFechaFinal.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCFechaFinal() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.CFechaFinal = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CFechaFinal"
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
        CType(__ctrl, IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
        __ctrl.Size = 10
        __ctrl.Name = "CFechaFinal"
        Return __ctrl
    End Function

    ''' <summary>
    ''' End-hour box with the same four-character limit as CHoraInicial.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCHoraFinal() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CHoraFinal"
        __ctrl.MaxLength = 4
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Paired with REFechaInicial because compare and regex validators treat an empty box as valid.
    ''' This validator shows "*" when CFechaInicial is blank.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlVFechaInicial() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "VFechaInicial"
        __ctrl.ControlToValidate = "CFechaInicial"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Makes the start hour mandatory; REHoraInicial alone would accept an empty box.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlVHoraInicial() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "VHoraInicial"
        __ctrl.ControlToValidate = "CHoraInicial"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Converts the text to a Date using the current culture's date order. It passes only if the
    ''' date is strictly after 01-01-2003; text that cannot be converted fails and shows
    ''' "dd-mm-aaaa". With a day-month-year culture, "15-03-2004" passes, while "01-01-2003" fails
    ''' because GreaterThan excludes equality.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlREFechaInicial() As CompareValidator
        Dim __ctrl As CompareValidator = New CompareValidator()
        Me.REFechaInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "REFechaInicial"
        __ctrl.ControlToValidate = "CFechaInicial"
        __ctrl.ErrorMessage = "dd-mm-aaaa"
        __ctrl.Type = ValidationDataType.Date
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Operator = ValidationCompareOperator.GreaterThan
        Return __ctrl
    End Function

    ''' <summary>
    ''' The pattern must match the whole entry. The first group allows hours 00 to 23, and the
    ''' second group lists the minutes 00 to 59 in six ranges. Traced: "0930" splits into 09 and 30
    ''' and passes, "2400" fails on 24, and "930" fails because 93 is not an hour. Empty input is
    ''' left to VHoraInicial.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlREHoraInicial() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.REHoraInicial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "REHoraInicial"
        __ctrl.ControlToValidate = "CHoraInicial"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Makes the end date mandatory; same pairing as VFechaInicial.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlVFechaFinal() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "VFechaFinal"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Makes the end hour mandatory; same pairing as VHoraInicial.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlVHoraFinal() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.VHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "VHoraFinal"
        __ctrl.ControlToValidate = "CHoraFinal"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same date rule and lower bound as REFechaInicial, applied to the end date. Nothing here
    ''' checks that the end date falls after the start date.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlREFechaFinal() As CompareValidator
        Dim __ctrl As CompareValidator = New CompareValidator()
        Me.REFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "REFechaFinal"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.ErrorMessage = "dd-mm-aaaa"
        __ctrl.Type = ValidationDataType.Date
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Operator = ValidationCompareOperator.GreaterThan
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same hhmm rule as REHoraInicial, applied to the end hour.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlREHoraFinal() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.REHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "REHoraFinal"
        __ctrl.ControlToValidate = "CHoraFinal"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Assembles the date-range panel in render order. The first table row has four cells: the
    ''' start caption with "Inicial", the start date and hour, the end caption with "Final", and the
    ''' end date and hour. The second row has two cells holding the start and end validators. Each
    ''' child builder also sets its field as it runs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPanelFechasBetween() As Panel
        Dim __ctrl As Panel = New Panel()
        Me.PanelFechasBetween = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "PanelFechasBetween"
        ' Because the panel starts hidden, its child validators report valid on validation, so the
        ' range fields become mandatory only once other code makes the panel visible.
        __ctrl.Visible = False
        ' AddParsedSubObject appends children in call order, and the literal strings carry the
        ' table markup around them. Moving a control call means moving its surrounding literals
        ' too, or the HTML tags will no longer nest.
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "<TABLE width=""100%"">" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl1 As Label = Me.__BuildControlLDateTime1()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl("<FONT size=""2"">Inicial</FONT></TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl2 As HtmlInputText = Me.__BuildControlCFechaInicial()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl3 As TextBox = Me.__BuildControlCHoraInicial()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl4 As Label = Me.__BuildControlLDateTime2()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl("<FONT size=""2"">Final</FONT></TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD>" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl5 As HtmlInputText = Me.__BuildControlCFechaFinal()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl6 As TextBox = Me.__BuildControlCHoraFinal()
        __parser.AddParsedSubObject(__ctrl6)
        ' The second row starts here; each colSpan="2" cell sits under one date-and-hour pair of
        ' the first row.
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl7 As RequiredFieldValidator = Me.__BuildControlVFechaInicial()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl8 As RequiredFieldValidator = Me.__BuildControlVHoraInicial()
        __parser.AddParsedSubObject(__ctrl8)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl9 As CompareValidator = Me.__BuildControlREFechaInicial()
        __parser.AddParsedSubObject(__ctrl9)
        ' The non-breaking space keeps the date error text apart from the hour error text when
        ' both appear.
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl10 As RegularExpressionValidator = Me.__BuildControlREHoraInicial()
        __parser.AddParsedSubObject(__ctrl10)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl11 As RequiredFieldValidator = Me.__BuildControlVFechaFinal()
        __parser.AddParsedSubObject(__ctrl11)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl12 As RequiredFieldValidator = Me.__BuildControlVHoraFinal()
        __parser.AddParsedSubObject(__ctrl12)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl13 As CompareValidator = Me.__BuildControlREFechaFinal()
        __parser.AddParsedSubObject(__ctrl13)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl14 As RegularExpressionValidator = Me.__BuildControlREHoraFinal()
        __parser.AddParsedSubObject(__ctrl14)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Caption label for the single-date panel, built like LDateTime1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLDateTime() As Label
        Dim __ctrl As Label = New Label()
        Me.LDateTime = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LDateTime"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Single-date input with the same title and calendar hook as CFechaInicial.
    ''' Requiredfieldvalidator1 and Comparevalidator1 find it by the ID "CFecha".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCFecha() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.CFecha = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CFecha"
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
        CType(__ctrl, IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
        __ctrl.Size = 10
        __ctrl.Name = "CFecha"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Four-character hour box for the single-date panel; checked by Requiredfieldvalidator2 and
    ''' Regularexpressionvalidator1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCHora() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CHora = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CHora"
        __ctrl.MaxLength = 4
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Makes CFecha mandatory, since Comparevalidator1 accepts an empty value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRequiredfieldvalidator1() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.Requiredfieldvalidator1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "Requiredfieldvalidator1"
        __ctrl.ControlToValidate = "CFecha"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Makes CHora mandatory, since Regularexpressionvalidator1 accepts an empty value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRequiredfieldvalidator2() As RequiredFieldValidator
        Dim __ctrl As RequiredFieldValidator = New RequiredFieldValidator()
        Me.Requiredfieldvalidator2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "Requiredfieldvalidator2"
        __ctrl.ControlToValidate = "CHora"
        __ctrl.ErrorMessage = "*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same strict after-01-01-2003 date rule as REFechaInicial, applied to CFecha.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlComparevalidator1() As CompareValidator
        Dim __ctrl As CompareValidator = New CompareValidator()
        Me.Comparevalidator1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "Comparevalidator1"
        __ctrl.ControlToValidate = "CFecha"
        __ctrl.ErrorMessage = "dd-mm-aaaa"
        __ctrl.Type = ValidationDataType.Date
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Operator = ValidationCompareOperator.GreaterThan
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same hhmm pattern as REHoraInicial, applied to CHora.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRegularexpressionvalidator1() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.Regularexpressionvalidator1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "Regularexpressionvalidator1"
        __ctrl.ControlToValidate = "CHora"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        Return __ctrl
    End Function

    ''' <summary>
    ''' One-row variant with a 30/70 split between caption and input. The caption comes first, then
    ''' the date and hour separated by a non-breaking space; the second row holds the four
    ''' validators. Like the range panel, it starts hidden, so its validators pass until it is
    ''' shown.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPanelFechaMenorMayor() As Panel
        Dim __ctrl As Panel = New Panel()
        Me.PanelFechaMenorMayor = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "PanelFechaMenorMayor"
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "<TABLE width=""100%"">" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""30%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl1 As Label = Me.__BuildControlLDateTime()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""70%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl2 As HtmlInputText = Me.__BuildControlCFecha()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl3 As TextBox = Me.__BuildControlCHora()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl4 As RequiredFieldValidator = Me.__BuildControlRequiredfieldvalidator1()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl5 As RequiredFieldValidator = Me.__BuildControlRequiredfieldvalidator2()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl6 As CompareValidator = Me.__BuildControlComparevalidator1()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl7 As RegularExpressionValidator = Me.__BuildControlRegularexpressionvalidator1()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Caption for the text panel. No text is set here, so it renders empty unless other code
    ''' assigns Text.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLChar() As Label
        Dim __ctrl As Label = New Label()
        Me.LChar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "LChar"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Free-text box with no length limit. Only VRazonSocial checks it, and no required validator
    ''' is attached, so an empty value is accepted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCCharr() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CCharr = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CCharr"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The pattern repeats groups of letters (including Spanish accented letters and ñ), digits,
    ''' whitespace and the symbols _ , . - # &amp; @ + [. So "Calle 5, #12-B" passes, while text
    ''' containing a slash or a quote fails. Empty text is valid because regex validators skip empty
    ''' input.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlVRazonSocial() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.VRazonSocial = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "VRazonSocial"
        __ctrl.ControlToValidate = "CCharr"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[a-zA-Z_,.\-ñÑáéíóúÁÉÍÓÚ#&@+0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Text panel: the caption takes 30% of the row, and the box with its validator takes 70%. The
    ''' second row only holds a non-breaking-space spacer, so the height matches the other panels'
    ''' two-row layout.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPanelChar() As Panel
        Dim __ctrl As Panel = New Panel()
        Me.PanelChar = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "PanelChar"
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "<TABLE width=""100%"">" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""30%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl1 As Label = Me.__BuildControlLChar()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""70%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl2 As TextBox = Me.__BuildControlCCharr()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl3 As RegularExpressionValidator = Me.__BuildControlVRazonSocial()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & "</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Caption for the number panel; no text is set here.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLFloat() As Label
        Dim __ctrl As Label = New Label()
        Me.LFloat = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "LFloat"
        __ctrl.CssClass = "Labels"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Number entry box with no length limit; only Regularexpressionvalidator2 checks it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCFloat() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CFloat = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CFloat"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Accepts only digits, commas, whitespace and "[", in any mix. So "1,5" and "1 000" pass,
    ''' while "1.5" and "-3" fail. Empty text is valid because no required validator is paired with
    ''' it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRegularexpressionvalidator2() As RegularExpressionValidator
        Dim __ctrl As RegularExpressionValidator = New RegularExpressionValidator()
        Me.Regularexpressionvalidator2 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "Regularexpressionvalidator2"
        __ctrl.ControlToValidate = "CFloat"
        __ctrl.ErrorMessage = "Error"
        __ctrl.ValidationExpression = "([[,0-9]*\d*\s*)*"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Number panel with the same two-row, 30/70 layout as PanelChar.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlPanelFloat() As Panel
        Dim __ctrl As Panel = New Panel()
        Me.PanelFloat = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "PanelFloat"
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & "<TABLE width=""100%"">" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""30%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl1 As Label = Me.__BuildControlLFloat()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & vbTab & "<TD width=""70%"">" & vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl2 As TextBox = Me.__BuildControlCFloat()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab))
        Dim __ctrl3 As RegularExpressionValidator = Me.__BuildControlRegularexpressionvalidator2()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl("</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & vbTab & "<TR>" & vbCrLf & vbTab & vbTab & vbTab & "<TD colSpan=""2"" align=""middle"">&nbsp;" & vbCrLf & vbTab & vbTab & vbTab & "</TD>" & vbCrLf & vbTab & vbTab & "</TR>" & vbCrLf & vbTab & "</TABLE>" & vbCrLf))
        Return __ctrl
    End Function

    ''' <summary>
    ''' The literal child is turned into the label's Text, so the label holds "Label". It is hidden
    ''' and produces no output.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel1() As Label
        Dim __ctrl As Label = New Label()
        Me.Label1 = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "Label1"
        __ctrl.Visible = False
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl("Label"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden, so it is never rendered or posted by the browser. A Text value assigned on the
    ''' server persists across postbacks through view state rather than the form.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCNumColumnaReporte() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CNumColumnaReporte = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        __ctrl.ID = "CNumColumnaReporte"
        __ctrl.Visible = False
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden text box; like CNumColumnaReporte, any server-assigned Text survives postbacks only
    ''' through view state.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCTipoCondicion() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.CTipoCondicion = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "CTipoCondicion"
        __ctrl.Visible = False
        __ctrl.Columns = 1
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden label; its Text is kept in view state and never rendered.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlLNombreParametroSQL() As Label
        Dim __ctrl As Label = New Label()
        Me.LNombreParametroSQL = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me.Page)
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "Z-INDEX: 0")
        __ctrl.ID = "LNombreParametroSQL"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the four panels and then the four hidden controls to the control passed in (this
    ''' instance), in that order, each followed by a line break. Since every panel and control here
    ''' starts hidden, a fresh instance renders only those line breaks.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As controles_condicion_reporte_ascx)
        Dim __ctrl1 As Panel = Me.__BuildControlPanelFechasBetween()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl2 As Panel = Me.__BuildControlPanelFechaMenorMayor()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl3 As Panel = Me.__BuildControlPanelChar()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl4 As Panel = Me.__BuildControlPanelFloat()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl5 As Label = Me.__BuildControlLabel1()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl6 As TextBox = Me.__BuildControlCNumColumnaReporte()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl7 As TextBox = Me.__BuildControlCTipoCondicion()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Dim __ctrl8 As Label = Me.__BuildControlLNombreParametroSQL()
        __parser.AddParsedSubObject(__ctrl8)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Base initialization runs first, then the tree is built. This way every field is assigned
    ''' before the Init and Load events, where base-class code can use them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.__BuildControlTree(Me)
    End Sub
End Class
End Namespace
