/*
 * Maps one driver record onto typed properties. Each getter reads a column through the inherited
 * ValorCampo and each setter writes it through EstablecerValorCampo. The class declares no fields
 * of its own.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

/// <summary>
/// Descripción breve de  Conductores
/// </summary>
public class Conductores:CDBase
{
	public Conductores()
	{

    }

    #region Propiedades

    public bool Activo
    {
        get
        {
            // Only a trimmed value of exactly "1" counts as active. "0", an empty value or any
            // other text reads as false.
            return ValorCampo("activo").ToString().Trim() == "1" ? true : false;
        }
        set
        {
            // The flag is stored as the number 1 or 0, so the getter's text comparison against "1"
            // round-trips it.
            EstablecerValorCampo("activo", value ? 1 : 0);
        }
    }


    public string Clave
    {
        get
        {
            return ValorCampo("id_conductor").ToString().Trim();
        }
        set
        {
            EstablecerValorCampo("id_conductor", value);
        }
    }


    public string Observaciones
    {
        get
        {
            return ValorCampo("observaciones").ToString().Trim();
        }
        set
        {
            EstablecerValorCampo("observaciones", value);
        }
    }


    public string Nombre
    {
        get
        {
            return ValorCampo("nombre").ToString().Trim();
        }
        set
        {
            EstablecerValorCampo("nombre", value);
        }
    }


    #endregion
}
