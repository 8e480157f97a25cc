namespace privivan
{
	public partial class modifica_empresa
	{
		protected global::System.Web.UI.HtmlControls.HtmlForm forma;
		protected global::System.Web.UI.HtmlControls.HtmlInputHidden idenvalidar;
		protected global::MsgBox.MsgBox Mensaje;
		protected global::System.Web.UI.WebControls.TextBox CNumEmpresa;
		protected global::System.Web.UI.WebControls.TextBox CNumUsuario;
		protected global::System.Web.UI.WebControls.TextBox CBanderaCambioTipoEmpresa;
		protected global::System.Web.UI.WebControls.TextBox CRazonSocial;
		protected global::System.Web.UI.WebControls.TextBox CSiglas;
		protected global::System.Web.UI.WebControls.TextBox CRFC;
		protected global::System.Web.UI.WebControls.TextBox CNumeroCuenta;
		protected global::System.Web.UI.WebControls.TextBox CDireccion;
		protected global::System.Web.UI.WebControls.TextBox CColonia;
		protected global::System.Web.UI.WebControls.TextBox CCiudad;
		protected global::System.Web.UI.WebControls.DropDownList CEstado;
		protected global::System.Web.UI.WebControls.TextBox CCodigoPostal;
		protected global::System.Web.UI.WebControls.TextBox CTelefono;
		protected global::System.Web.UI.WebControls.TextBox CFax;
		protected global::System.Web.UI.WebControls.DropDownList CTipoEmpresa;
		protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox H120;
		protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox H121;
		protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox H122;
		protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox H123;
		protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox H124;
		protected global::System.Web.UI.WebControls.Button BtnAceptar;
		protected global::System.Web.UI.WebControls.Button BtnCancelar;
	}
}
