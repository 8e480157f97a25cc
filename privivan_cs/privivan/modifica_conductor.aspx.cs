/*
 * Code-behind for a page that shows one driver's record and saves edits to it. Page_Load reads a
 * mode string from session, which is set from the Val query value when one is present. It uses
 * that mode to hide buttons, lock fields and show a result message. The save button sends the form
 * fields and the session vehicle to a stored procedure. It then redirects back to this page with
 * OK_1 or FAIL_1 in Val, so the next first-load pass displays the outcome.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
namespace privivan
{
    public partial class modifica_conductor : System.Web.UI.Page
    {

        protected void Page_Load(object sender, EventArgs e)
        {
            // A save comes back with its outcome in Val, which becomes the page's mode.
            if (Request.QueryString["Val"] != null) Session["la_session"] = Request.QueryString["Val"];
          
            // First load sets the full lock-down for the mode, and this includes the GET that
            // follows each redirect from a save. A mode with no matching case, such as none stored
            // in session, falls to default.
            if (!IsPostBack)
            {
            
               switch (Convert.ToString(Session["la_session"]))
                {


                    case "consulta":

                        BtnModificaConductor.Attributes.Add("style","display:none");
                        FechaRevision.Attributes.Add("disabled", "disabled"); 
                        NoExamenMedico.Attributes.Add("disabled", "disabled");
                        NoPsicometrico.Attributes.Add("disabled", "disabled");
                        FechaExamenMedico.Attributes.Add("disabled", "disabled");
                        FechaPsicometrico.Attributes.Add("disabled", "disabled");
                       
                        
                        break;
                    
                    // Edit mode is the only mode that leaves the exam and psychometric fields
                    // enabled and the save button shown. The cancel button is hidden instead.
                    case "modifica_conductor":
                        BtnCancelar.Attributes.Add("style", "display:none");
                        FechaRevision.Attributes.Add("disabled", "disabled"); 
                        break;

                    case "OK_1":


                        Label2.Text="CONDUCTOR MODIFICADO SATISFACTORIAMENTE";
                         BtnModificaConductor.Attributes.Add("style","display:none");
                        FechaRevision.Attributes.Add("disabled", "disabled");
                        NoExamenMedico.Attributes.Add("disabled", "disabled");
                        NoPsicometrico.Attributes.Add("disabled", "disabled");
                        FechaExamenMedico.Attributes.Add("disabled", "disabled");
                        FechaPsicometrico.Attributes.Add("disabled", "disabled");
                        break;

                    case "FAIL_1":

                        Label2.Text = "ERROR: EL CONDUCTOR  NO FUE MODIFICADO";
                        BtnModificaConductor.Attributes.Add("style","display:none");
                        FechaRevision.Attributes.Add("disabled", "disabled");
                        NoExamenMedico.Attributes.Add("disabled", "disabled");
                        NoPsicometrico.Attributes.Add("disabled", "disabled");
                        FechaExamenMedico.Attributes.Add("disabled", "disabled");
                        FechaPsicometrico.Attributes.Add("disabled", "disabled");
                        break;

                    default:

                        BtnModificaConductor.Attributes.Add("style","display:none");
                        FechaRevision.Attributes.Add("disabled", "disabled"); 
                        NoExamenMedico.Attributes.Add("disabled", "disabled");
                        NoPsicometrico.Attributes.Add("disabled", "disabled");
                        FechaExamenMedico.Attributes.Add("disabled", "disabled");
                        FechaPsicometrico.Attributes.Add("disabled", "disabled");

                        // The other modes hide the save button only with CSS, but default also
                        // stops it from being rendered at all.
                        BtnModificaConductor.Visible = false;
                        break;




                }

               
            }
            else
            {


                // Postbacks only reapply the button hiding and the message. This switch has no
                // default, so an unknown mode changes nothing here.
                switch (Convert.ToString(Session["la_session"]))
                {


                    case "consulta":
                        BtnModificaConductor.Attributes.Add("style","display:none");

                        break;

                    case "modifica_conductor":
                        BtnCancelar.Attributes.Add("style", "display:none");
                        
                        break;

                    case "OK_1":


                        Label2.Text="CONDUCTOR MODIFICADO SATISFACTORIAMENTE";
                        BtnModificaConductor.Attributes.Add("style","display:none"); 
                        break;

                    case "FAIL_1":

                        Label2.Text = "ERROR: EL CONDUCTOR  NO FUE MODIFICADO";
                        BtnModificaConductor.Attributes.Add("style","display:none");
                        break;



                }



            }
        }

        

        protected void BtnModificaConductor_Click(object sender, EventArgs e)
        {
            // This stays 0 if anything in the try throws, so such errors end in FAIL_1. For
            // example, non-numeric text in IDConductor makes Convert.ToInt32 throw.
            int filasAfectadas = 0;
            try
            {
                using (var cn = new CoreDataAcces().DataCoreConection())
                {
                    cn.Open();
                    SqlCommand instruccion = new SqlCommand();
                    instruccion.Connection = cn;

                    // The arguments are positional, so their order must match the procedure's
                    // parameter list. The literals 1 and 0 are passed unchanged in every call.
                    instruccion.CommandText = "exec PrivivanMantenimientos.SP_RegistroConductores @vehiculo, @idConductor, @abTipo, @nombre, " +
                        "@fechaRevision, @fechaVigenciaABI, 1, @fechaVigenciaChofer, @fechaVigenciaPermiso, " +
                        "@noPsicometrico, @noExamenMedico, @fechaExamenMedico, @fechaPsicometrico, 0";
                    // A missing session vehicle converts to 0 rather than throwing.
                    instruccion.Parameters.AddWithValue("@vehiculo", Convert.ToInt32(Session["vehiculo"]));
                    instruccion.Parameters.AddWithValue("@idConductor", Convert.ToInt32(IDConductor.Text));
                    // This sends the list position, not the item's value, so reordering the
                    // dropdown items changes what is stored. No selection gives -1.
                    instruccion.Parameters.AddWithValue("@abTipo", ABTipo.SelectedIndex);
                    instruccion.Parameters.AddWithValue("@nombre", Nombre.Text);
                    // Dates go as the raw textbox strings, so parsing them is left to SQL Server.
                    instruccion.Parameters.AddWithValue("@fechaRevision", FechaRevision.Text);
                    instruccion.Parameters.AddWithValue("@fechaVigenciaABI", FechaVigenciaABI.Text);
                    instruccion.Parameters.AddWithValue("@fechaVigenciaChofer", FechaVigenciaChofer.Text);
                    instruccion.Parameters.AddWithValue("@fechaVigenciaPermiso", FechaVigenciaPermiso.Text);
                    instruccion.Parameters.AddWithValue("@noPsicometrico", NoPsicometrico.Text);
                    instruccion.Parameters.AddWithValue("@noExamenMedico", NoExamenMedico.Text);
                    instruccion.Parameters.AddWithValue("@fechaExamenMedico", FechaExamenMedico.Text);
                    instruccion.Parameters.AddWithValue("@fechaPsicometrico", FechaPsicometrico.Text);

                    filasAfectadas = instruccion.ExecuteNonQuery();

                }
            }
            catch (Exception f)
            {

            }
            // Success means exactly one affected row. Zero rows, several rows, or -1 when the
            // server reports no count all count as failure.
            if (filasAfectadas == 1)
            {
                // The redirect is a fresh GET, so the first-load switch shows the result after Val
                // has been copied into the session mode.
                Response.Redirect("modifica_conductor.aspx?Val=OK_1");

            }

            else
            {
            Response.Redirect("modifica_conductor.aspx?Val=FAIL_1");
            }



        }

        protected void BtnCancelar_Click(object sender, EventArgs e)
        {
                  // This goes to a page one folder up and leaves the session mode as it was.
                  Response.Redirect("../limpia.aspx");

        }
}

}
