/*
 * Builds the control tree of the company edit page on top of the modifica_empresa page class. The
 * page runtime calls FrameworkInitialize before the Init and Load events, and it runs
 * __BuildControlTree. That method wraps the form from __BuildControlforma in static HTML, and the
 * form builder calls the smaller builders in the order the controls appear. Each control the base
 * class works with is stored in its page field as it is built, so those fields exist by the time
 * the base class's OnInit subscribes handlers to BtnAceptar, BtnCancelar, CFax and Mensaje. The
 * request and async entry points forward to the page's own processing.
 */
namespace ASP {
    /// <summary>
    ///empresas_modifica_empresa_aspx 的类
    /// </summary>
    public partial class empresas_modifica_empresa_aspx : privivan.modifica_empresa, System.Web.IHttpAsyncHandler {
        
        /// <summary>
        /// Control H120。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH120() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            // The page field is set right after construction, before any property, so the field
            // points at this exact instance from the start. The other builders follow the same
            // order.
            this.H120 = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "checkbox");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "Verificar(5)");
            // All five checkboxes carry the same value "5" and the same onclick call, so neither
            // the posted value nor the script argument tells them apart. Only Name and ID do.
            @__ctrl.Value = "5";
            // Name is set to match the ID. Posted form data is looked up by this name, so changing
            // one without the other breaks the link between the box and its posted state.
            @__ctrl.Name = "H120";
            @__ctrl.ID = "H120";
            // This is only the starting state. On a postback, the posted form data decides whether
            // the box stays ticked, and an unticked box posts nothing.
            @__ctrl.Checked = true;
            // The builder does not attach the box anywhere; __BuildControlforma adds it to the
            // form, and the order of those calls fixes its place on the page.
            return @__ctrl;
        }
        
        /// <summary>
        /// Control H121。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH121() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            // Same steps as the H120 builder; only the field, Name and ID change, and the ID must
            // differ from those of the other four boxes.
            this.H121 = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "checkbox");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "Verificar(5)");
            @__ctrl.Value = "5";
            @__ctrl.Name = "H121";
            @__ctrl.ID = "H121";
            @__ctrl.Checked = true;
            return @__ctrl;
        }
        
        /// <summary>
        /// Control H122。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH122() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            this.H122 = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "checkbox");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "Verificar(5)");
            @__ctrl.Value = "5";
            @__ctrl.Name = "H122";
            @__ctrl.ID = "H122";
            @__ctrl.Checked = true;
            return @__ctrl;
        }
        
        /// <summary>
        /// Control H123。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH123() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            this.H123 = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "checkbox");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "Verificar(5)");
            @__ctrl.Value = "5";
            @__ctrl.Name = "H123";
            @__ctrl.ID = "H123";
            @__ctrl.Checked = true;
            return @__ctrl;
        }
        
        /// <summary>
        /// Control H124。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH124() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
            this.H124 = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "checkbox");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "Verificar(5)");
            @__ctrl.Value = "5";
            @__ctrl.Name = "H124";
            @__ctrl.ID = "H124";
            @__ctrl.Checked = true;
            return @__ctrl;
        }
        
        /// <summary>
        /// Control BtnAceptar。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.WebControls.Button @__BuildControlBtnAceptar() {
            global::System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Button();
            // As with the checkboxes, the field is assigned before any property is set.
            this.BtnAceptar = @__ctrl;
            // The skin is applied before ID and Text are set, so these explicit values override
            // anything the skin supplies for the same properties. Moving this call below them
            // would let the skin overwrite them.
            @__ctrl.ApplyStyleSheetSkin(this);
            // The button has no click script here. Its server-side handling is keyed to this ID.
            @__ctrl.ID = "BtnAceptar";
            // Text is only the caption shown on the button; the base class reaches the button
            // through the BtnAceptar field, not through this text.
            @__ctrl.Text = "Aceptar";
            return @__ctrl;
        }
        
        /// <summary>
        /// The constructor only records the page's app-relative path; relative URLs resolved by the
        /// page and its controls are taken from this path's folder, ~/empresas/.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        public empresas_modifica_empresa_aspx() {
            this.AppRelativeVirtualPath = "~/empresas/modifica_empresa.aspx";
        }
        
        /// <summary>
        /// Returning false stops the runtime from wiring Page_Load and similar methods by their
        /// names. The base class instead subscribes Page_Load and the button handlers itself in
        /// OnInit, so a handler method added there without an explicit subscription never runs.
        /// </summary>
        protected override bool SupportAutoEvents {
            get {
                return false;
            }
        }
        
        /// <summary>
        /// Shared builder for every text box on the form. Unlike the H and button builders it sets
        /// no page field; the caller assigns the returned box, as in this.CNumEmpresa = ... . The
        /// skin is applied first, so the display style set below for hidden boxes is not replaced
        /// by it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.WebControls.TextBox @__BuildControlTextBox(string id, bool oculto) {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = id;
            // A hidden box, such as CNumUsuario or CBanderaCambioTipoEmpresa with oculto true, is
            // still rendered as an input with style display:none and posts its text like any other
            // box; only its visibility changes.
            if (oculto) {
                @__ctrl.Style["display"] = "none";
            }
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds an empty list; its items come from the base class's Page_Load, which binds them
        /// on the first request, and view state carries them across postbacks.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.WebControls.DropDownList @__BuildControlDropDownList(string id) {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = id;
            return @__ctrl;
        }
        
        /// <summary>
        /// Same order as BtnAceptar; the base class subscribes BtnCancelar_Click to this field's
        /// Click in OnInit.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.WebControls.Button @__BuildControlBtnCancelar() {
            global::System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Button();
            this.BtnCancelar = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "BtnCancelar";
            @__ctrl.Text = "Cancelar";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the form and all its children. Each AddParsedSubObject call appends the next
        /// child, so the sequence below is the render order: message box, hidden input, two hidden
        /// boxes, the labelled table, the five checkboxes, then the two buttons.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlForm @__BuildControlforma() {
            global::System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlForm();
            this.forma = @__ctrl;
            @__ctrl.ID = "forma";
            @__ctrl.Method = "post";
            global::System.Web.UI.IParserAccessor @__parser = ((global::System.Web.UI.IParserAccessor)(@__ctrl));
            // Mensaje is created inline rather than by a builder; the base class subscribes to its
            // YesChoosed event and calls ShowConfirmation on it, so the field must be set before
            // OnInit.
            this.Mensaje = new global::MsgBox.MsgBox();
            this.Mensaje.ID = "Mensaje";
            @__parser.AddParsedSubObject(this.Mensaje);
            // The base class writes the session identifier into this hidden input on every load
            // and appends its value to the redirects back to the company list.
            this.idenvalidar = new global::System.Web.UI.HtmlControls.HtmlInputHidden();
            this.idenvalidar.ID = "idenvalidar";
            @__parser.AddParsedSubObject(this.idenvalidar);
            @__parser.AddParsedSubObject(this.CNumUsuario = this.@__BuildControlTextBox("CNumUsuario", true));
            @__parser.AddParsedSubObject(this.CBanderaCambioTipoEmpresa = this.@__BuildControlTextBox("CBanderaCambioTipoEmpresa", true));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n<table>\r\n<tr><td>Empresa</td><td>"));
            @__parser.AddParsedSubObject(this.CNumEmpresa = this.@__BuildControlTextBox("CNumEmpresa", false));
            // CNumEmpresa is the key of the UPDATE in the base class. ReadOnly blocks editing in
            // the browser, and a read-only TextBox does not take its posted value, so the key
            // stays the one loaded on the first request.
            this.CNumEmpresa.ReadOnly = true;
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Razon Social</td><td>"));
            @__parser.AddParsedSubObject(this.CRazonSocial = this.@__BuildControlTextBox("CRazonSocial", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Nombre Corto</td><td>"));
            @__parser.AddParsedSubObject(this.CSiglas = this.@__BuildControlTextBox("CSiglas", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>RFC</td><td>"));
            @__parser.AddParsedSubObject(this.CRFC = this.@__BuildControlTextBox("CRFC", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Numero de Cuenta</td><td>"));
            @__parser.AddParsedSubObject(this.CNumeroCuenta = this.@__BuildControlTextBox("CNumeroCuenta", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Direccion</td><td>"));
            @__parser.AddParsedSubObject(this.CDireccion = this.@__BuildControlTextBox("CDireccion", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Colonia</td><td>"));
            @__parser.AddParsedSubObject(this.CColonia = this.@__BuildControlTextBox("CColonia", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Ciudad</td><td>"));
            @__parser.AddParsedSubObject(this.CCiudad = this.@__BuildControlTextBox("CCiudad", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Estado</td><td>"));
            // CEstado and CTipoEmpresa are the only lists; the base class saves their
            // SelectedValue, not their shown text.
            @__parser.AddParsedSubObject(this.CEstado = this.@__BuildControlDropDownList("CEstado"));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Codigo Postal</td><td>"));
            @__parser.AddParsedSubObject(this.CCodigoPostal = this.@__BuildControlTextBox("CCodigoPostal", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Telefono</td><td>"));
            @__parser.AddParsedSubObject(this.CTelefono = this.@__BuildControlTextBox("CTelefono", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Fax</td><td>"));
            @__parser.AddParsedSubObject(this.CFax = this.@__BuildControlTextBox("CFax", false));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td>Tipo de Empresa</td><td>"));
            // The base class compares this list's SelectedValue with the stored type to decide
            // whether the two confirmations and the account settlement must run before saving.
            @__parser.AddParsedSubObject(this.CTipoEmpresa = this.@__BuildControlDropDownList("CTipoEmpresa"));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n<tr><td></td><td>"));
            // The five checkboxes share one table cell and are built in H120 to H124 order.
            @__parser.AddParsedSubObject(this.@__BuildControlH120());
            @__parser.AddParsedSubObject(this.@__BuildControlH121());
            @__parser.AddParsedSubObject(this.@__BuildControlH122());
            @__parser.AddParsedSubObject(this.@__BuildControlH123());
            @__parser.AddParsedSubObject(this.@__BuildControlH124());
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</td></tr>\r\n</table>\r\n"));
            // The buttons follow the closing table tag, so they render below the table but still
            // inside the form, which lets their clicks post back.
            @__parser.AddParsedSubObject(this.@__BuildControlBtnAceptar());
            @__parser.AddParsedSubObject(this.@__BuildControlBtnCancelar());
            return @__ctrl;
        }
        
        /// <summary>
        /// Puts the whole page together: the opening HTML text, the form, then the closing text,
        /// each appended to the page as children in that order.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private void @__BuildControlTree(empresas_modifica_empresa_aspx @__ctrl) {
            this.InitializeCulture();
            global::System.Web.UI.IParserAccessor @__parser = ((global::System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n<html>\r\n<head><title>Modificar Empresa</title></head>\r\n<body>\r\n"));
            @__parser.AddParsedSubObject(this.@__BuildControlforma());
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n</body>\r\n</html>\r\n"));
        }
        
        /// <summary>
        /// Called by the runtime before the Init event. The base call comes first, then the tree,
        /// so all fields exist before OnInit; input validation is turned on last.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.@__BuildControlTree(this);
            // After this call, form, query string and cookie values are checked for markup when
            // they are read, which covers reads such as Request["NumEmpresa"] in the base class.
            this.Request.ValidateInput();
        }
        
        /// <summary>
        /// The runtime folds this fixed value into its view state checks for this page type, so it
        /// must stay the same between the request that renders the page and its postback.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        public override int GetTypeHashCode() {
            return 1757430451;
        }
        
        /// <summary>
        /// Only forwards to Page.ProcessRequest, which runs FrameworkInitialize and then the page
        /// events.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        public override void ProcessRequest(global::System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
        
        /// <summary>
        /// Async entry point: hands the request to the page's async processing, whose result must
        /// later be passed to EndProcessRequest.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        public virtual global::System.IAsyncResult BeginProcessRequest(global::System.Web.HttpContext context, global::System.AsyncCallback cb, object data) {
            return this.AsyncPageBeginProcessRequest(context, cb, data);
        }
        
        /// <summary>
        /// Completes the processing started by BeginProcessRequest, using the IAsyncResult it
        /// returned.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        public virtual void EndProcessRequest(global::System.IAsyncResult ar) {
            this.AsyncPageEndProcessRequest(ar);
        }
    }
}
