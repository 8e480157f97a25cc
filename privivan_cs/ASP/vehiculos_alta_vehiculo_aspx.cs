/*
 * Builds a page whose control tree holds a single HtmlForm with the ID "forma", and renders static
 * UTF-8 resource text before and after it. The string resource is read once into a static field by
 * the first instance and shared by all later ones. FrameworkInitialize sets the resource pointer
 * before building the tree, so rendering can write slices of that resource. Asynchronous requests
 * are passed to privivan.CompatibilidadAsp.Procesar.
 */
namespace ASP {
    using System.Web;

    using System.Web.Security;

    using System.Web.UI;

    using System.Web.UI.HtmlControls;

    using System.Web.UI.WebControls;

    using System.Web.UI.WebControls.WebParts;


    using System.Data.SqlClient;

    
    [global::System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()]
    public partial class vehiculos_alta_vehiculo_aspx : privivan.alta_vehiculo, System.Web.IHttpAsyncHandler {
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(vehiculos_alta_vehiculo_aspx __ctrl) {
            // Culture is set before any controls are created.
            this.InitializeCulture();
            System.Web.UI.HtmlControls.HtmlForm @__ctrl1;
            @__ctrl1 = this.__BuildControlforma();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            // Rendering then goes through __Render__control1 instead of plain child rendering.
            __ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.__Render__control1));
        }

        private static bool @__initialized;

        private static object @__stringResource;

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public vehiculos_alta_vehiculo_aspx() {
            this.AppRelativeVirtualPath = "~/vehiculos/alta_vehiculo.aspx";
            // Only the first constructed instance reads the resource; later instances reuse the
            // cached object.
            if ((global::ASP.vehiculos_alta_vehiculo_aspx.@__initialized == false)) {
                global::ASP.vehiculos_alta_vehiculo_aspx.@__stringResource = this.ReadStringResource();
                global::ASP.vehiculos_alta_vehiculo_aspx.@__initialized = true;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlForm @__BuildControlforma() {
            global::System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlForm();
            // The form is also stored in forma, so page code can reach it.
            this.forma = @__ctrl;
            @__ctrl.ID = "forma";
            return @__ctrl;
        }

        // The static text around the form comes from the string resource; the form is the only child.
        private void @__Render__control1(System.Web.UI.HtmlTextWriter __w, System.Web.UI.Control parameterContainer) {
            this.WriteUTF8ResourceString(__w, 0, 160, true);
            // Controls[0] is the form added in __BuildControlTree. Bytes 0 to 159 of the resource
            // come before it, and bytes 160 to 191 after it.
            parameterContainer.Controls[0].RenderControl(__w);
            this.WriteUTF8ResourceString(__w, 160, 32, true);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // This must run before __BuildControlTree, because the render delegate reads resource
            // offsets through this pointer.
            this.SetStringResourcePointer(global::ASP.vehiculos_alta_vehiculo_aspx.@__stringResource, 0);
            this.@__BuildControlTree(this);
            // This turns on request validation for values the page reads afterwards.
            this.Request.ValidateInput();
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            return 1427150394;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public virtual System.IAsyncResult BeginProcessRequest(System.Web.HttpContext context, System.AsyncCallback cb, object data) {
            // Mono does not implement AspCompatBeginProcessRequest.
            return privivan.CompatibilidadAsp.Procesar(this, context, cb, data);
        }

        /// <summary>
        /// This method is empty, so nothing runs when the asynchronous request ends.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public virtual void EndProcessRequest(System.IAsyncResult ar) {
        }
    }
}
