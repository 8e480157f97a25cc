using System;
using System.Collections.Specialized;
using System.Data.SqlClient;

/// <summary>
/// Base of the record classes (Conductores): the fields of one row of the table the record is named
/// after (Conductores_Registro is the Conductores record under another name), by column name; the
/// first field is the row's key.
/// </summary>
public class CDBase
{
    private readonly OrderedDictionary campos = new OrderedDictionary(StringComparer.OrdinalIgnoreCase);

    private string Tabla
    {
        get { return GetType().Name.Split('_')[0]; }
    }

    // A field not read or set yet reads as empty text.
    public object ValorCampo(string campo)
    {
        return campos[campo] ?? String.Empty;
    }

    public void EstablecerValorCampo(string campo, object valor)
    {
        campos[campo] = valor;
    }

    // Takes the fields of the first row the query returns; false when it returns none.
    public bool LeerDatos(string sql)
    {
        using (SqlConnection cn = new privivan.CoreDataAcces().DataCoreConection())
        using (SqlCommand cmd = new SqlCommand(sql, cn))
        {
            cn.Open();
            using (SqlDataReader lector = cmd.ExecuteReader())
            {
                if (!lector.Read()) return false;
                for (int i = 0; i < lector.FieldCount; i++) campos[lector.GetName(i)] = lector.GetValue(i);
                return true;
            }
        }
    }

    // Writes the other fields to the row with this key; false when no row was written or the database failed.
    public bool Actualizar()
    {
        try
        {
            using (SqlConnection cn = new privivan.CoreDataAcces().DataCoreConection())
            using (SqlCommand cmd = new SqlCommand())
            {
                string[] nombres = new string[campos.Count];
                campos.Keys.CopyTo(nombres, 0);
                string valores = "";
                for (int i = 1; i < nombres.Length; i++)
                {
                    valores += (i > 1 ? ", " : "") + nombres[i] + " = @p" + i;
                    cmd.Parameters.AddWithValue("@p" + i, campos[i]);
                }
                cmd.Parameters.AddWithValue("@p0", campos[0]);
                cmd.CommandText = "UPDATE " + Tabla + " SET " + valores + " WHERE " + nombres[0] + " = @p0";
                cmd.Connection = cn;
                cn.Open();
                return cmd.ExecuteNonQuery() == 1;
            }
        }
        catch (SqlException)
        {
            return false;
        }
    }
}
