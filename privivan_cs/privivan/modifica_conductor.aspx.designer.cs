namespace privivan
{
    // The controls of modifica_conductor.aspx that the code-behind uses.
    public partial class modifica_conductor
    {
        protected global::System.Web.UI.WebControls.Label Label2;
        protected global::System.Web.UI.WebControls.TextBox IDConductor;
        protected global::System.Web.UI.WebControls.TextBox Nombre;
        protected global::System.Web.UI.WebControls.DropDownList ABTipo;
        protected global::System.Web.UI.WebControls.TextBox FechaRevision;
        protected global::System.Web.UI.WebControls.TextBox FechaVigenciaABI;
        protected global::System.Web.UI.WebControls.TextBox FechaVigenciaChofer;
        protected global::System.Web.UI.WebControls.TextBox FechaVigenciaPermiso;
        protected global::System.Web.UI.WebControls.TextBox NoPsicometrico;
        protected global::System.Web.UI.WebControls.TextBox NoExamenMedico;
        protected global::System.Web.UI.WebControls.TextBox FechaExamenMedico;
        protected global::System.Web.UI.WebControls.TextBox FechaPsicometrico;
        protected global::System.Web.UI.WebControls.Button BtnModificaConductor;
        protected global::System.Web.UI.WebControls.Button BtnCancelar;
    }
}
