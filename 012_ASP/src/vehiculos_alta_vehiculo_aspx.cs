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
        
        /// <summary>
        /// Builds this page's control tree: applies culture, attaches the form, then sets the
        /// render delegate.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(vehiculos_alta_vehiculo_aspx __ctrl) {
            // Culture is set first so controls built afterwards format dates, numbers and
            // resources with the request's culture.
            this.InitializeCulture();
            System.Web.UI.HtmlControls.HtmlForm @__ctrl1;
            @__ctrl1 = this.__BuildControlforma();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            // The delegate renders the page, so the form added just above is only drawn when the
            // delegate draws it.
            __ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.__Render__control1));
        }
    }
}
