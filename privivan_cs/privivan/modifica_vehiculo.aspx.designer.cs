namespace privivan
{
    // The control of modifica_vehiculo.aspx that the code-behind uses.
    public partial class modifica_vehiculo
    {
        protected global::System.Web.UI.HtmlControls.HtmlInputButton BtnCancelar;
    }
}
