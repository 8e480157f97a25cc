' Code-behind for an ASP.NET page whose Load handler runs no code.
Imports System.Data.OleDb
Imports System.Web.UI

Partial Class comunes_subir_vellaro1
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
End Class
