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
            return @__ctrl;
        }
        
        /// <summary>
        /// Control H121。
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCode]
        private global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__BuildControlH121() {
            global::System.Web.UI.HtmlControls.HtmlInputCheckBox @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputCheckBox();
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
            @__ctrl.Text = "Aceptar";
            return @__ctrl;
        }
    }
}
