' privivan's error page: coves' error page plus the dg grid that its page adds.
Public Class _error
    Inherits coves._error

    Protected WithEvents dg As Global.System.Web.UI.WebControls.DataGrid
End Class
