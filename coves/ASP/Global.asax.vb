Imports System.Configuration

Namespace Global.ASP
    ' The application class of both applications (/privivan and /coves), named as the designers name it.
    Public Class global_asax
        Inherits HttpApplication

        Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
            For Each clave As String In New String() {"Conexion", "ConexionAsp", "PaginaError", "BD", "Servidor", "FolderFacturas"}
                Application(clave) = ConfigurationManager.AppSettings(clave)
            Next
        End Sub

        ' The workstation's key: the request's adaptador value, else the client address.
        Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
            If Request("adaptador") <> "" Then
                Session("IDSession") = Request("adaptador")
            Else
                Session("IDSession") = Request.ServerVariables("REMOTE_ADDR")
            End If
        End Sub
    End Class
End Namespace
