// The controls of modifica_conductores.aspx that the code-behind uses.
public partial class conductores_modifica_conductores
{
    protected global::System.Web.UI.WebControls.TextBox id_conductor;
    protected global::System.Web.UI.WebControls.TextBox nombre;
    protected global::System.Web.UI.WebControls.TextBox observaciones;
    protected global::System.Web.UI.WebControls.CheckBox CheckActivo;
}
