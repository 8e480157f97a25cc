namespace privivan
{
    /// <summary>
    /// Code-behind of /privivan/vehiculos/alta_vehiculo.aspx: what its generated class
    /// (ASP.vehiculos_alta_vehiculo_aspx) uses. The repository holds no more of this page.
    /// </summary>
    public partial class alta_vehiculo : System.Web.UI.Page
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm forma;
    }
}
