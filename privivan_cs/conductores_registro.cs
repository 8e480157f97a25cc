/*
 * Exposes the driver columns id_conductor, activo, observaciones and nombre as typed properties.
 * Every access goes through the inherited field accessors, and the class keeps no state apart from
 * the base class.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

/// <summary>
/// Descripción breve de Conductores
/// </summary>
public class Conductores_Registro : CDBase
{
    public Conductores_Registro()
	{

    }

    #region Propiedades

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

    public bool Activo
    {
        get
        {
            // The stored value is turned into trimmed text, so a 1 held as a number still matches
            // "1". Any other value yields false.
            return ValorCampo("activo").ToString().Trim() == "1" ? true : false;
        }
        set
        {
            // Writes 1 for true and 0 for false, the two values the getter tells apart.
            EstablecerValorCampo("activo", value ? 1 : 0);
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
