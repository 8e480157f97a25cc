Namespace ASP
Partial Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits privivan.cancelar_movimientos

    '''<summary>
    '''__BuildControl__control49 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control49() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        __ctrl.Align = "middle"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlBtnTodas)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control45 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control45(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl1 = Me.__BuildControl__control46
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl2 = Me.__BuildControl__control47
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl3 = Me.__BuildControl__control48
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl4 = Me.__BuildControl__control49
        __ctrl.Add(__ctrl4)
    End Sub

    '''<summary>
    '''__BuildControl__control44 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control44() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow
        Me.__BuildControl__control45(__ctrl.Cells)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control52 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control52() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("<STRONG><FONT color=""#000099"">Fecha Final</FONT></STRONG>"))
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlCFechaFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlCFechaFinal() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText
        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText
        Me.CFechaFinal = __ctrl
        __ctrl.ID = "CFechaFinal"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("title", "DD-MM-YYYY")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onclick", "displayCalendar(this);")
        __ctrl.Size = &HA
        __ctrl.Name = "CFechaFinal"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlCHoraFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlCHoraFinal() As System.Web.UI.WebControls.TextBox
        Dim __ctrl As System.Web.UI.WebControls.TextBox
        __ctrl = New System.Web.UI.WebControls.TextBox
        Me.CHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "CHoraFinal"
        __ctrl.Columns = 1
        __ctrl.MaxLength = 4
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control53 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control53() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlCFechaFinal)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlCHoraFinal)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlVFechaFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlVFechaFinal() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator
        Me.VFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VFechaFinal"
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CFechaFinal"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlREFechaFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlREFechaFinal() As System.Web.UI.WebControls.CompareValidator
        Dim __ctrl As System.Web.UI.WebControls.CompareValidator
        __ctrl = New System.Web.UI.WebControls.CompareValidator
        Me.REFechaFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REFechaFinal"
        __ctrl.ErrorMessage = "dd-mm-aa"
        __ctrl.ControlToValidate = "CFechaFinal"
        __ctrl.Operator = System.Web.UI.WebControls.ValidationCompareOperator.GreaterThan
        __ctrl.ValueToCompare = "01-01-2003"
        __ctrl.Type = System.Web.UI.WebControls.ValidationDataType.Date
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlVHoraFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlVHoraFinal() As System.Web.UI.WebControls.RequiredFieldValidator
        Dim __ctrl As System.Web.UI.WebControls.RequiredFieldValidator
        __ctrl = New System.Web.UI.WebControls.RequiredFieldValidator
        Me.VHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "VHoraFinal"
        __ctrl.ErrorMessage = "*"
        __ctrl.ControlToValidate = "CHoraFinal"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlREHoraFinal - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlREHoraFinal() As System.Web.UI.WebControls.RegularExpressionValidator
        Dim __ctrl As System.Web.UI.WebControls.RegularExpressionValidator
        __ctrl = New System.Web.UI.WebControls.RegularExpressionValidator
        Me.REHoraFinal = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "REHoraFinal"
        __ctrl.ValidationExpression = "(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"
        __ctrl.ErrorMessage = "hhmm"
        __ctrl.ControlToValidate = "CHoraFinal"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control54 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control54() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlVFechaFinal)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlREFechaFinal)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlVHoraFinal)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlREHoraFinal)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlBtnMediaHora - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlBtnMediaHora() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button
        Me.BtnMediaHora = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "BtnMediaHora"
        __ctrl.Text = "Ultima Media Hora"
        __ctrl.CausesValidation = False
        __ctrl.Width = New System.Web.UI.WebControls.Unit(150, System.Web.UI.WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control55 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control55() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        __ctrl.Align = "middle"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlBtnMediaHora)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control51 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control51(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl1 = Me.__BuildControl__control52
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl2 = Me.__BuildControl__control53
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl3 = Me.__BuildControl__control54
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl4 = Me.__BuildControl__control55
        __ctrl.Add(__ctrl4)
    End Sub

    '''<summary>
    '''__BuildControl__control50 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control50() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow
        Me.__BuildControl__control51(__ctrl.Cells)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control58 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control58() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("<STRONG><FONT color=""#000099""></FONT></STRONG>"))
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control59 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control59() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("&nbsp;" & ControlChars.NewLine & New String(ControlChars.Tab, 23)))
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control60 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control60() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControlBtn5Minutos - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlBtn5Minutos() As System.Web.UI.WebControls.Button
        Dim __ctrl As System.Web.UI.WebControls.Button
        __ctrl = New System.Web.UI.WebControls.Button
        Me.Btn5Minutos = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "Btn5Minutos"
        __ctrl.Text = "Ultimos 5 Minutos"
        __ctrl.CausesValidation = False
        __ctrl.Width = New System.Web.UI.WebControls.Unit(150, System.Web.UI.WebControls.UnitType.Pixel)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control61 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control61() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "24"
        __ctrl.Align = "middle"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlBtn5Minutos)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control57 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control57(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl1 = Me.__BuildControl__control58
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl2 = Me.__BuildControl__control59
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl3 = Me.__BuildControl__control60
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl4 = Me.__BuildControl__control61
        __ctrl.Add(__ctrl4)
    End Sub

    '''<summary>
    '''__BuildControl__control56 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control56() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow
        Me.__BuildControl__control57(__ctrl.Cells)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control64 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control64() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.Height = "10"
        __ctrl.ColSpan = 4
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control63 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control63(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl1 = Me.__BuildControl__control64
        __ctrl.Add(__ctrl1)
    End Sub

    '''<summary>
    '''__BuildControl__control62 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control62() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow
        Me.__BuildControl__control63(__ctrl.Cells)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control68 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control68(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    '''<summary>
    '''__BuildControl__control69 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control69(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        Dim __fontinfo1 As System.Web.UI.WebControls.FontInfo
        __fontinfo1 = __ctrl.Font
        Dim __stringarray1(0) As String
        __stringarray1(0) = "Verdana"
        __fontinfo1.Names = __stringarray1
        __ctrl.Font.Bold = True
        __ctrl.Wrap = False
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.BackColor = System.Drawing.Color.FromArgb(CType(0,Byte), CType(0,Byte), CType(153,Byte))
    End Sub

    '''<summary>
    '''__BuildControl__control72 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control72(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control71 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control71() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "NumEs"
        __ctrl.HeaderText = "No. Es"
        Me.__BuildControl__control72(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control74 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control74(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control73 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control73() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "NumMov"
        __ctrl.HeaderText = "Folio"
        Me.__BuildControl__control74(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control76 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control76(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control75 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control75() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "DescripcionProducto"
        __ctrl.HeaderText = "Producto"
        Me.__BuildControl__control76(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control78 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control78(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control77 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control77() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "Volumen"
        __ctrl.HeaderText = "Cantidad"
        __ctrl.DataFormatString = "{0:n}"
        Me.__BuildControl__control78(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control80 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control80(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.Font.Bold = True
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control79 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control79() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "Monto"
        __ctrl.HeaderText = "Monto"
        __ctrl.DataFormatString = "{0:c}"
        Me.__BuildControl__control80(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control82 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control82(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control81 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control81() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "NumFactura"
        __ctrl.HeaderText = "No. Factura"
        Me.__BuildControl__control82(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control84 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control84(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control83 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control83() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "Despachador"
        __ctrl.HeaderText = "Despachador"
        Me.__BuildControl__control84(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control86 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control86(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control85 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control85() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.DataField = "Fecha"
        __ctrl.HeaderText = "Fecha"
        Me.__BuildControl__control86(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control88 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control88(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
    End Sub

    '''<summary>
    '''__BuildControl__control87 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control87() As System.Web.UI.WebControls.ButtonColumn
        Dim __ctrl As System.Web.UI.WebControls.ButtonColumn
        __ctrl = New System.Web.UI.WebControls.ButtonColumn
        __ctrl.Text = "Cancelar"
        __ctrl.CommandName = "Delete"
        Me.__BuildControl__control88(__ctrl.ItemStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control89 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control89() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.Visible = False
        __ctrl.DataField = "TipoMov"
        __ctrl.HeaderText = "TipoMov"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control90 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control90() As System.Web.UI.WebControls.BoundColumn
        Dim __ctrl As System.Web.UI.WebControls.BoundColumn
        __ctrl = New System.Web.UI.WebControls.BoundColumn
        __ctrl.Visible = False
        __ctrl.DataField = "NumPosCarga"
        __ctrl.HeaderText = "NumPosCarga"
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control70 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control70(ByVal __ctrl As System.Web.UI.WebControls.DataGridColumnCollection)
        Dim __ctrl1 As System.Web.UI.WebControls.BoundColumn
        __ctrl1 = Me.__BuildControl__control71
        __ctrl.Add(__ctrl1)
        Dim __ctrl2 As System.Web.UI.WebControls.BoundColumn
        __ctrl2 = Me.__BuildControl__control73
        __ctrl.Add(__ctrl2)
        Dim __ctrl3 As System.Web.UI.WebControls.BoundColumn
        __ctrl3 = Me.__BuildControl__control75
        __ctrl.Add(__ctrl3)
        Dim __ctrl4 As System.Web.UI.WebControls.BoundColumn
        __ctrl4 = Me.__BuildControl__control77
        __ctrl.Add(__ctrl4)
        Dim __ctrl5 As System.Web.UI.WebControls.BoundColumn
        __ctrl5 = Me.__BuildControl__control79
        __ctrl.Add(__ctrl5)
        Dim __ctrl6 As System.Web.UI.WebControls.BoundColumn
        __ctrl6 = Me.__BuildControl__control81
        __ctrl.Add(__ctrl6)
        Dim __ctrl7 As System.Web.UI.WebControls.BoundColumn
        __ctrl7 = Me.__BuildControl__control83
        __ctrl.Add(__ctrl7)
        Dim __ctrl8 As System.Web.UI.WebControls.BoundColumn
        __ctrl8 = Me.__BuildControl__control85
        __ctrl.Add(__ctrl8)
        Dim __ctrl9 As System.Web.UI.WebControls.ButtonColumn
        __ctrl9 = Me.__BuildControl__control87
        __ctrl.Add(__ctrl9)
        Dim __ctrl10 As System.Web.UI.WebControls.BoundColumn
        __ctrl10 = Me.__BuildControl__control89
        __ctrl.Add(__ctrl10)
        Dim __ctrl11 As System.Web.UI.WebControls.BoundColumn
        __ctrl11 = Me.__BuildControl__control90
        __ctrl.Add(__ctrl11)
    End Sub

    '''<summary>
    '''__BuildControl__control91 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control91(ByVal __ctrl As System.Web.UI.WebControls.DataGridPagerStyle)
        __ctrl.Mode = System.Web.UI.WebControls.PagerMode.NumericPages
    End Sub

    '''<summary>
    '''__BuildControlDatosTickets - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlDatosTickets() As System.Web.UI.WebControls.DataGrid
        Dim __ctrl As System.Web.UI.WebControls.DataGrid
        __ctrl = New System.Web.UI.WebControls.DataGrid
        Me.DatosTickets = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DatosTickets"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(95, System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.ShowFooter = True
        __ctrl.AutoGenerateColumns = False
        __ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.XSmall
        Dim __fontinfo1 As System.Web.UI.WebControls.FontInfo
        __fontinfo1 = __ctrl.Font
        Dim __stringarray1(0) As String
        __stringarray1(0) = "Verdana"
        __fontinfo1.Names = __stringarray1
        __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        __ctrl.AllowPaging = True
        Me.__BuildControl__control68(__ctrl.ItemStyle)
        Me.__BuildControl__control69(__ctrl.HeaderStyle)
        Me.__BuildControl__control70(__ctrl.Columns)
        Me.__BuildControl__control91(__ctrl.PagerStyle)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control67 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control67() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("TD")
        __ctrl.ColSpan = 4
        __ctrl.Align = "middle"
        Dim __parser As System.Web.UI.IParserAccessor
        __parser = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(ControlChars.NewLine & New String(ControlChars.Tab, 24)))
        __parser.AddParsedSubObject(Me.__BuildControlDatosTickets)
        Return __ctrl
    End Function

    '''<summary>
    '''__BuildControl__control66 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control66(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl1 = Me.__BuildControl__control67
        __ctrl.Add(__ctrl1)
    End Sub

    '''<summary>
    '''__BuildControl__control65 - creado automáticamente.
    '''</summary>
    '''<remarks>
    '''¡No modificar el contenido de este método!
    '''</remarks>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control65() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow
        Me.__BuildControl__control66(__ctrl.Cells)
        Return __ctrl
    End Function

End Class
End Namespace
