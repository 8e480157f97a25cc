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

		private void BtnCancelar_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("/privivan/empresas/listar_empresas.aspx?opcion=12&idenvalidar=" + idenvalidar.Value.ToString());
		}

		private void Mensaje_YesChoosed(object sender, string Key)
		{
			int NumEstacion = 0;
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
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}

				try
				{
					cnn1 = new SqlConnection(Conexion);
					cnn1.Open();
					Cmd1.Connection = cnn1;
				}
				catch (Exception ex)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}

				try
				{
					Sql = "Select NumEs From TEstaciones Where NumEs > 0 ";
					Cmd.CommandText = Sql;
					Rs = Cmd.ExecuteReader();

					Rs.Read();
					NumEstacion = Convert.ToInt32(Rs["NumEs"]);

					Rs.Close();

				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}

				//Facturas Pagadas
				try
				{
					Sql = "Select *, Factura = Descripcion+Str(NumFactura), Adeudo = Monto-Montopagado From TFacturas, TSeriesFact Where TFacturas.NumSerie = TSeriesFact.NumSerie and Monto > MontoPagado + 1 and Cancelada = 0 and NumEmpresa = @NumEmpresa Order By Fecha_Emision";
					Cmd.CommandText = Sql;
					Rs = Cmd.ExecuteReader();
					while (Rs.Read())
					{
						try
						{
							Sql = "Set Dateformat dmy Exec PagoFactura " + NumEstacion.ToString() + ", @NumUsuario, " + Rs["NumSerie"].ToString() + ", " + Rs["NumFactura"].ToString() + ", " + Rs["Adeudo"].ToString() + ", 'Cambio TipoEmpresa', '" + Fechas.FechaHora(DateAndTime.Now.ToString()) + "'";
							Cmd1.CommandText = Sql;
							Cmd1.ExecuteNonQuery();
						}
						catch (Exception er)
						{
							Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
						}
					}
				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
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
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}
				finally
				{
					Rs.Close();
				}

				try
				{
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
					Response.Redirect(Application["PaginaError"] + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}

				//Cerrar Movimientos
				try
				{
					Sql = "Update TMovs Set NumFactura = -10 Where NumEmpresa = @NumEmpresa and TipoMov in (0, 1, 3, 11, 12) and NumFactura = 0 ";
					Cmd.CommandText = Sql;
					Cmd.ExecuteNonQuery();
				}
				catch (Exception er)
				{
					Response.Redirect(Application["PaginaError"] + "?err=-1&error=" + Codificar.QuitarCambioDeLinea(Information.Err().Description, Sql));
				}

				//Actualizar Datos...
				CBanderaCambioTipoEmpresa.Text = "SI";
				ActualizarEmpresa();
			}

		}

		private void CFax_TextChanged(object sender, System.EventArgs e)
		{

		}
	}
}
