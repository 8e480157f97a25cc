Partial Public Class reportes_facturas
    Inherits System.Web.UI.Page

End Class
