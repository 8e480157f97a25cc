using System.Data.SqlClient;
using System.Web;

namespace privivan
{
    /// <summary>
    /// The C# pages' data access: a connection to the application's database (the Conexion setting),
    /// not yet opened; the caller opens it.
    /// </summary>
    public class CoreDataAcces
    {
        public SqlConnection DataCoreConection()
        {
            return new SqlConnection(HttpContext.Current.Application["Conexion"].ToString());
        }
    }
}
