' Mono has no ASP compatibility mode (Page.AspCompatBeginProcessRequest throws
' NotImplementedException): the pages generated with it process the request at once, on the
' request's thread, and report it done.
Public Module CompatibilidadAsp
    Public Function Procesar(ByVal pagina As System.Web.UI.Page, ByVal context As HttpContext, ByVal cb As AsyncCallback, ByVal data As Object) As IAsyncResult
        pagina.ProcessRequest(context)
        Dim hecho As New Threading.Tasks.Task(Sub(estado As Object) Return, data)
        hecho.RunSynchronously()
        If cb IsNot Nothing Then cb(hecho)
        Return hecho
    End Function
End Module
