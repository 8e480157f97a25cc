/*
 * ASP.NET Web Forms code-behind page whose only active logic attaches a client-side navigation
 * script to the cancel button during page load.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using Microsoft.VisualBasic;
using System.Data.SqlClient;

namespace privivan
{
    public partial class modifica_vehiculo : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Added on every load, postbacks included, since nothing checks IsPostBack.
            BtnCancelar.Attributes.Add("onClick", "window.location.href=''");
        }


        protected void Page_PreRender(object sender, EventArgs e)
        {
        }
    }
}
