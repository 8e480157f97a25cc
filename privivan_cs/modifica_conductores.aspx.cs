/*
 * Edit page for a single driver. On each request with a valid session it recomputes the encoded
 * login and driver key. It fills the form from the database only on the first load. On update it
 * copies the form into a new Conductores, saves it and returns to the list page with the encoded
 * login.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using MsgBox;

public partial class conductores_modifica_conductores : System.Web.UI.Page
{
    /// <summary>
    /// Plain fields are lost between requests, so Page_Load must set them before any click handler
    /// reads clv_user.
    /// </summary>
    string clv_user, clv_conductor;

    protected void Page_Load(object sender, EventArgs e)
    {
        if (Cajon.ValidaSesion(Session["login"]))
        {
            clv_user = Cajon.Encripta(Session["login"].ToString());
            clv_conductor = Cajon.Encripta(Request.QueryString["id_conductor"].ToString());
            // Loading only on the first request keeps a postback from replacing the user's edits
            // with stored values.
            if (!IsPostBack)
            {
                CargaDatos();
            }
        }
        else
        {
            MsgBox.MsgBox errorSesion = new MsgBox.MsgBox();
            errorSesion.Mensaje = "Sesión inválida";
            errorSesion.Url = "~/login.aspx";
            errorSesion.ShowMsgBox(Page);
        }
    }

    private void CargaDatos()
    {
        Conductores conductor = new Conductores();
        // Single quotes are doubled so the key stays one SQL string literal. A null key becomes an
        // empty literal.
        conductor.LeerDatos("SELECT * FROM Conductores WHERE id_conductor='" + (clv_conductor ?? String.Empty).Replace("'", "''") + "' ORDER BY nombre");
        id_conductor.Text = conductor.Clave;
        id_conductor.Enabled = false;
        observaciones.Text = conductor.Observaciones;
        nombre.Text = conductor.Nombre;
        CheckActivo.Checked = conductor.Activo;
    }

    protected void btnActualizar_Click(object sender, EventArgs e)
    {
        // If the session is no longer valid at click time, nothing is saved and no message is
        // shown.
        if (Cajon.ValidaSesion(Session["login"]))
        {
            Conductores cond = new Conductores();
            cond.Clave = id_conductor.Text;
            // Name and notes are saved trimmed and uppercased, so " ana " becomes "ANA".
            cond.Nombre = nombre.Text.Trim().ToUpper();

            cond.Observaciones = observaciones.Text.Trim().ToUpper();

            cond.Activo = CheckActivo.Checked;
            
            // Actualizar reports success as a bool. On failure the message gets an empty Url,
            // unlike the session error, which points to the login page.
            if (cond.Actualizar())
            {
                Response.Redirect("Conductores.aspx?id_conductor=" + clv_user);
            }
            else
            {
                MsgBox.MsgBox msg = new MsgBox.MsgBox();
                msg.Mensaje = "Ocurrio un error al intentar actualizar el Conductor";
                msg.Url = String.Empty;
                msg.ShowMsgBox(this.Page);
            }
        }
    }
    protected void btnCancelar_Click(object sender, EventArgs e)
    {
        Response.Redirect("Conductores.aspx?id_conductor=" + clv_user);
    }
    protected void forma_Load(object sender, EventArgs e)
    {

    }
}
