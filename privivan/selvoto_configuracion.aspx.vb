Imports System.data.SqlClient

Partial Public Class selvoto_configuracion
    Inherits System.Web.UI.Page

End Class
