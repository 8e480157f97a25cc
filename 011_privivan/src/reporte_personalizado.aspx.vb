Partial Public Class reporte_personalizado
    Inherits System.Web.UI.Page
End Class
