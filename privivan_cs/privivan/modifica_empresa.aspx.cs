/*
 * Edits one TEmpresas row, chosen by the NumEmpresa request value. Each request starts in
 * Page_Load, which renews the session identifier, requires privilege 12 and, only on the first
 * request, fills the text boxes and the state and company-type lists. Aceptar and the Mensaje
 * confirmations work together through CBanderaCambioTipoEmpresa and the confirmation key to gate a
 * change of company type. Saving and cancelling both redirect to the company list, and caught
 * failures redirect to the PaginaError page.
 */
namespace privivan
{
	using System;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	using Microsoft.VisualBasic;
	/**
	 * <summary>
	 * Aquí se Vincula con "modifica_empresa.aspx"
	 * </summary>
	 */
	public partial class modifica_empresa : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState
	{
		/// <summary>
		/// Handlers are subscribed before base.OnInit raises Init, and by then FrameworkInitialize
		/// has already built the controls these subscriptions need.
		/// </summary>
		override protected void OnInit(System.EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.Load += new System.EventHandler(this.Page_Load);
			this.BtnAceptar.Click += new System.EventHandler(this.BtnAceptar_Click);
			this.BtnCancelar.Click += new System.EventHandler(this.BtnCancelar_Click);
			this.CFax.TextChanged += new System.EventHandler(this.CFax_TextChanged);
			this.Mensaje.YesChoosed += new global::MsgBox.MsgBox.YesChoosedEventHandler(this.Mensaje_YesChoosed);
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
			string Conexion = Convert.ToString(Application["Conexion"]);
			try
			{
				// The new identifier is worked out from the session id, the stored identifier and
				// the idenvalidar2 request value, then kept both in the session and in the hidden
				// input so redirects can carry it.
				Session["idenvalidar"] = coves.Identificador.ObtenerIdentificador(Conexion, Convert.ToString(Session["IDSession"]), Convert.ToString(Session["idenvalidar"]), Request["idenvalidar2"], 1);
				idenvalidar.Value = Convert.ToString(Session["idenvalidar"]);
			}
			catch (Exception ex)
			{
				// Response.Redirect ends the request, so a failure here stops the page before the
				// privilege check.
				Response.Redirect(Application["PaginaError"] + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(ex.Message, ""));
			}

			ClassSelvoto c = new ClassSelvoto();
			// Only a result of exactly 1 for privilege 12 lets the page continue; anything else
			// sets two session messages and redirects to selvoto.asp.
			if (c.Permiso(Conexion, idenvalidar.Value, 12) != 1)
			{
				Session["mensaje1"] = "Usuario no tiene Privilegios";
				Session["mensaje2"] = "Privilegio Denegado: Modificar Empresa";
				Response.Redirect("/privivan/selvoto.asp?mensaje=1");
			}
			// This runs on postbacks too, so the settlement uses the number of the current user.
			CNumUsuario.Text = c.NumUsuario.ToString();

			// On postbacks the boxes keep what the user typed, so the row is not read again.
			if (!IsPostBack)
			{
				string Sql = "Select * From TEmpresas Where NumEmpresa = @NumEmpresa";
				SqlConnection Cnn = new SqlConnection(Conexion);
				SqlCommand Cmd = new SqlCommand(Sql, Cnn);
				// Val takes the leading number of the request value: "15abc" gives 15, and text
				// with no leading digits gives 0.
				Cmd.Parameters.AddWithValue("@NumEmpresa", Conversion.Val(Request["NumEmpresa"]));
				try
				{
					Cnn.Open();
					SqlDataReader Rs = Cmd.ExecuteReader();
					// With no row, an exception carrying the number is thrown and the catch below
					// turns it into a redirect to the error page.
					if (!Rs.Read())
					{
						Rs.Close();
						throw new Exception("No existe la Empresa " + Request["NumEmpresa"]);
					}
					CNumEmpresa.Text = Rs["NumEmpresa"].ToString();
					CRazonSocial.Text = Rs["RazonSocial"].ToString();
					CSiglas.Text = Rs["Siglas"].ToString();
					CRFC.Text = Rs["RFC"].ToString();
					CNumeroCuenta.Text = Rs["NumeroCuenta"].ToString();
					CDireccion.Text = Rs["Direccion"].ToString();
					CColonia.Text = Rs["Colonia"].ToString();
					CCiudad.Text = Rs["Ciudad"].ToString();
					CCodigoPostal.Text = Rs["CodigoPostal"].ToString();
					CTelefono.Text = Rs["Telefono"].ToString();
					CFax.Text = Rs["Fax"].ToString();
					// Estado and TipoEmpresa are kept in locals because the reader is closed
					// before the same connection runs the list queries.
					string Estado = Rs["Estado"].ToString();
					string TipoEmpresa = Rs["TipoEmpresa"].ToString();
					Rs.Close();

					Sql = "Select Estado, Descripcion From TEstados Order By Descripcion";
					// The command is reused; its @NumEmpresa parameter stays attached but this
					// query does not use it.
					Cmd.CommandText = Sql;
					CEstado.DataSource = Cmd.ExecuteReader();
					CEstado.DataTextField = "Descripcion";
					CEstado.DataValueField = "Estado";
					CEstado.DataBind();
					((SqlDataReader)CEstado.DataSource).Close();
					// Set after DataBind, when the items exist; a stored state missing from the
					// list makes the setter throw, which ends in the error redirect.
					CEstado.SelectedValue = Estado;

					Sql = "Select TipoEmpresa, Descripcion From TTipoEmpresa Order By TipoEmpresa";
					Cmd.CommandText = Sql;
					CTipoEmpresa.DataSource = Cmd.ExecuteReader();
					CTipoEmpresa.DataTextField = "Descripcion";
					CTipoEmpresa.DataValueField = "TipoEmpresa";
					CTipoEmpresa.DataBind();
					((SqlDataReader)CTipoEmpresa.DataSource).Close();
					CTipoEmpresa.SelectedValue = TipoEmpresa;
				}
				catch (Exception ex)
				{
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + Request["NumEmpresa"] + "&error=" + Codificar.QuitarCambioDeLinea(ex.Message, Sql));
				}
				finally
				{
					Cnn.Close();
				}
			}
		}

		private void BtnAceptar_Click(object sender, System.EventArgs e)
		{
			ActualizarEmpresa();
		}

		// Saves the fields. A change of the company type is saved only after the two confirmations
		// ("Primero", then the second one) and the settlement in Mensaje_YesChoosed, which sets
		// CBanderaCambioTipoEmpresa to "SI".
		private void ActualizarEmpresa()
		{
			// Reads the stored type to compare with the list. Example: stored "2", selected "3"
			// and the flag still empty ask for confirmation and return without saving; with the
			// flag "SI" the same values are saved.
			string Sql = "Select TipoEmpresa From TEmpresas Where NumEmpresa = @NumEmpresa";
			SqlConnection Cnn = new SqlConnection(Convert.ToString(Application["Conexion"]));
			SqlCommand Cmd = new SqlCommand(Sql, Cnn);
			Cmd.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text);
			try
			{
				Cnn.Open();
				if (Convert.ToString(Cmd.ExecuteScalar()) != CTipoEmpresa.SelectedValue && CBanderaCambioTipoEmpresa.Text != "SI")
				{
					Mensaje.ShowConfirmation("Se Cambiara el Tipo de Empresa\\n\\nDesea Continuar?", "Primero", true, false);
					return;
				}
				Sql = "Update TEmpresas Set RazonSocial = @RazonSocial, Siglas = @Siglas, RFC = @RFC, NumeroCuenta = @NumeroCuenta, Direccion = @Direccion, Colonia = @Colonia, Ciudad = @Ciudad, Estado = @Estado, CodigoPostal = @CodigoPostal, Telefono = @Telefono, Fax = @Fax, TipoEmpresa = @TipoEmpresa Where NumEmpresa = @NumEmpresa";
				// The @NumEmpresa parameter added above stays on the command and now serves the
				// WHERE clause, so it must not be added again.
				Cmd.CommandText = Sql;
				Cmd.Parameters.AddWithValue("@RazonSocial", CRazonSocial.Text);
				Cmd.Parameters.AddWithValue("@Siglas", CSiglas.Text);
				Cmd.Parameters.AddWithValue("@RFC", CRFC.Text);
				Cmd.Parameters.AddWithValue("@NumeroCuenta", CNumeroCuenta.Text);
				Cmd.Parameters.AddWithValue("@Direccion", CDireccion.Text);
				Cmd.Parameters.AddWithValue("@Colonia", CColonia.Text);
				Cmd.Parameters.AddWithValue("@Ciudad", CCiudad.Text);
				Cmd.Parameters.AddWithValue("@Estado", CEstado.SelectedValue);
				Cmd.Parameters.AddWithValue("@CodigoPostal", CCodigoPostal.Text);
				Cmd.Parameters.AddWithValue("@Telefono", CTelefono.Text);
				Cmd.Parameters.AddWithValue("@Fax", CFax.Text);
				Cmd.Parameters.AddWithValue("@TipoEmpresa", CTipoEmpresa.SelectedValue);
				Cmd.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(ex.Message, Sql));
			}
			finally
			{
				Cnn.Close();
			}
			// Reached only when no exception was caught, since the redirect in the catch ends the
			// request first.
			Response.Redirect("/privivan/empresas/listar_empresas.aspx?opcion=12&idenvalidar=" + idenvalidar.Value);
		}


		private void BtnCancelar_Click(object sender, System.EventArgs e)
		{
			// Leaves without saving, passing the identifier on as Aceptar does.
			Response.Redirect("/privivan/empresas/listar_empresas.aspx?opcion=12&idenvalidar=" + idenvalidar.Value);
		}

		private void Mensaje_YesChoosed(object sender, string Key)
		{
			int NumEstacion = 0;
			// The first Yes carries key "Primero" and only raises the second confirmation, whose
			// empty key sends the next Yes to the settlement branch.
			if (Key == "Primero")
			{
				Mensaje.ShowConfirmation("Estas Realmente Seguro de hacer esta Operacion\\n\\nEste Proceso Incluye Saldar las Facturas Pendientes de Pago, ademas de marcar todos los movimientos como Facturados, y una vez hecha esta operacion no podra darse marcha atras", "", true, false);
			}
			else
			{
				SqlCommand Cmd = new SqlCommand();
				SqlCommand Cmd1 = new SqlCommand();
				SqlConnection Cnn = null;
				SqlConnection cnn1 = null;
				SqlDataReader Rs = null;
				double Importe = 0;
				string Sql = "";

				string Conexion = Convert.ToString(Application["Conexion"]);

				Importe = 0;

				// Cmd1 runs on a second connection because Cmd's reader stays open while the
				// invoice loop below calls PagoFactura for each row.
				Cmd.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text);
				Cmd.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text);
				Cmd1.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text);

				try
				{
					Cnn = new SqlConnection(Conexion);
					Cnn.Open();
					Cmd.Connection = Cnn;
				}
				catch (Exception ex)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(ex.Message, Sql));
				}

				try
				{
					cnn1 = new SqlConnection(Conexion);
					cnn1.Open();
					Cmd1.Connection = cnn1;
				}
				catch (Exception ex)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(ex.Message, Sql));
				}

				try
				{
					// Only the first row returned is read, and its NumEs goes into every procedure
					// call below.
					Sql = "Select NumEs From TEstaciones Where NumEs > 0 ";
					Cmd.CommandText = Sql;
					Rs = Cmd.ExecuteReader();

					Rs.Read();
					NumEstacion = Convert.ToInt32(Rs["NumEs"]);

					Rs.Close();

				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
				}

				//Facturas Pagadas
				try
				{
					// Selects invoices still owed more than 1, oldest issue date first. Example:
					// Monto 100 and MontoPagado 99.5 give 100 > 100.5, which is false, so that
					// invoice is left as is.
					Sql = "Select *, Factura = Descripcion+Str(NumFactura), Adeudo = Monto-Montopagado From TFacturas, TSeriesFact Where TFacturas.NumSerie = TSeriesFact.NumSerie and Monto > MontoPagado + 1 and Cancelada = 0 and NumEmpresa = @NumEmpresa Order By Fecha_Emision";
					Cmd.CommandText = Sql;
					Rs = Cmd.ExecuteReader();
					while (Rs.Read())
					{
						try
						{
							// Each owed invoice is paid for its Adeudo; Set Dateformat dmy makes
							// the server read the date text as day, month, year.
							Sql = "Set Dateformat dmy Exec PagoFactura " + NumEstacion.ToString() + ", @NumUsuario, " + Rs["NumSerie"].ToString() + ", " + Rs["NumFactura"].ToString() + ", " + Rs["Adeudo"].ToString() + ", 'Cambio TipoEmpresa', '" + Fechas.FechaHora(DateAndTime.Now.ToString()) + "'";
							Cmd1.CommandText = Sql;
							Cmd1.ExecuteNonQuery();
						}
						catch (Exception er)
						{
							Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
						}
					}
				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
				}
				finally
				{
					Rs.Close();
				}

				//Saldo a 0
				try
				{
					Sql = "Select Saldo From TEmpresas Where NumEmpresa = @NumEmpresa";
					Cmd.CommandText = Sql;
					Rs = Cmd.ExecuteReader();
					Rs.Read();
					Importe = Convert.ToDouble(Rs["Saldo"]);
				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
				}
				finally
				{
					Rs.Close();
				}

				try
				{
					// The sign picks the procedure and the absolute value is the amount: Saldo 300
					// calls CargoEmpresa with 300, Saldo -250 calls AbonoEmpresaMasivo with 250,
					// and Saldo 0 also goes to AbonoEmpresaMasivo, with 0.
					if (Importe > 0)
					{
						Sql = "Set DateFormat dmy Exec CargoEmpresa " + NumEstacion.ToString() + ", @NumEmpresa, @NumUsuario, '" + Fechas.FechaHora(DateAndTime.Now.ToString()) + "', " + Math.Abs(Importe).ToString() + ", 'Saldo a CERO' ";
					}
					else
					{
						Sql = "Set DateFormat dmy Exec AbonoEmpresaMasivo " + NumEstacion.ToString() + ", @NumEmpresa, @NumUsuario, '" + Fechas.FechaHora(DateAndTime.Now.ToString()) + "', " + Math.Abs(Importe).ToString() + ", 'Saldo a CERO' ";
					}

					Cmd.CommandText = Sql;
					Cmd.ExecuteNonQuery();

				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
				}

				//Cerrar Movimientos
				try
				{
					// Open movements of types 0, 1, 3, 11 and 12 get NumFactura -10, so the
					// NumFactura = 0 condition no longer selects them.
					Sql = "Update TMovs Set NumFactura = -10 Where NumEmpresa = @NumEmpresa and TipoMov in (0, 1, 3, 11, 12) and NumFactura = 0 ";
					Cmd.CommandText = Sql;
					Cmd.ExecuteNonQuery();
				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(er.Message, Sql));
				}

				// Both connections close before ActualizarEmpresa, which opens its own.
				Cnn.Close();
				cnn1.Close();

				//Actualizar Datos...
				CBanderaCambioTipoEmpresa.Text = "SI";
				// With the flag set to "SI" just above, the type check in ActualizarEmpresa passes
				// and the new type is saved instead of asking again.
				ActualizarEmpresa();
			}

		}

		private void CFax_TextChanged(object sender, System.EventArgs e)
		{

		}
	}
}
