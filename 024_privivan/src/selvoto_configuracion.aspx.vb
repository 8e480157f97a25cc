Imports System.data.SqlClient

Partial Class selvoto_configuracion
    Inherits System.Web.UI.Page

End Class
