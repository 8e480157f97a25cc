' A privivan user's permission for one option of the menu.
Public Class ClassSelvoto
    Public SobreNombre As String = ""
    Public NumUsuario As Integer

    ' 1 when the user with this key holds the option (SobreNombre and NumUsuario are then filled),
    ' 2 when the user is suspended, -1 when the option is not held, 0 when the database fails.
    Public Function Permiso(ByVal conexion As String, ByVal idenvalidar As String, ByVal opcion As Integer) As Integer
        Try
            Using cn As New SqlClient.SqlConnection(conexion)
                cn.Open()
                Dim cmd As New SqlClient.SqlCommand("Select NumUsuario, SobreNombre, EstadoOper, " & _
                    "Tiene = (Select count(*) From TOpcionesAut Where TOpcionesAut.NumUsuario = TUsuarios.NumUsuario and opcion = @Opcion) " & _
                    "From TUsuarios Where Identificador = @Identificador", cn)
                cmd.Parameters.AddWithValue("@Opcion", opcion)
                cmd.Parameters.AddWithValue("@Identificador", idenvalidar & "")
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    If Not dr.Read() Then Return -1
                    If CInt(dr("EstadoOper")) = 0 Then Return 2
                    If CInt(dr("Tiene")) = 0 Then Return -1
                    SobreNombre = CStr(dr("SobreNombre"))
                    NumUsuario = CInt(dr("NumUsuario"))
                    Return 1
                End Using
            End Using
        Catch
            Return 0
        End Try
    End Function
End Class
