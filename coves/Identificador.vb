' The identity of the person at a workstation, shared by both applications.
Public Class Identificador

    ' The string that names the workstation's terminal (LID): its address.
    Public Shared Function ObtenerCadenaLID(ByVal ip As String) As String
        Return ip & ""
    End Function

    ' The key the caller goes on with (tipo 1: a user's in privivan, an attendant's in coves;
    ' tipo 2: the attendant's): the key posted as idenvalidar2 when there is one, else the current
    ' one. With neither there is no one to identify, and that is an error.
    Public Shared Function ObtenerIdentificador(ByVal conexion As String, ByVal idSession As String, ByVal actual As String, ByVal posted As String, ByVal tipo As Integer) As String
        If posted & "" <> "" Then Return posted
        If actual & "" <> "" Then Return actual
        Throw New ApplicationException("No hay identificador para la estacion de trabajo " & idSession)
    End Function

    ' Stand-in for the request to the workstation's printer (another machine, at this address) to
    ' print the invoice file of the series: it sends nothing. The caller only needs a reply, which
    ' it passes on and nobody reads.
    Public Shared Function PedirImpresionFactura(ByVal ip As String, ByVal descripcionSerie As String) As String
        Return ""
    End Function
End Class
