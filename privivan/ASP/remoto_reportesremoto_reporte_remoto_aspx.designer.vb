Option Strict Off
Option Explicit On

Imports privivan
Namespace Global.ASP
Partial Public Class remoto_reportesremoto_reporte_remoto_aspx

    '''<summary>
    '''Control forma.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents forma As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
End Namespace
