Option Strict On
Option Explicit On

Imports privivan
Namespace Global.ASP
    
    Partial Public Class comunes_sql_aspx

    End Class
End Namespace
