' A coves user's access: the legacy login (nickname, password, station) and the options held.
Public Class AccesoCoves
    Public NumUsuarioCOVES As String = ""
    Public SobreNombre As String = ""

    ' Fills NumUsuarioCOVES and SobreNombre when the nickname and password are those of a coves user
    ' of the station; otherwise NumUsuarioCOVES stays empty (not a number).
    Public Sub ValidarUsuarioCOVES(ByVal conexion As String, ByVal sobreNombre As String, ByVal clave As String, ByVal numEs As String)
        Try
            Using cn As New SqlClient.SqlConnection(conexion)
                cn.Open()
                Dim cmd As New SqlClient.SqlCommand("Select NumUsuarioCoves, SobreNombre From TUsuariosCoves " & _
                    "Where SobreNombre = @SobreNombre and Clave = @Clave and NumEs = @NumEs", cn)
                cmd.Parameters.AddWithValue("@SobreNombre", sobreNombre & "")
                cmd.Parameters.AddWithValue("@Clave", clave & "")
                cmd.Parameters.AddWithValue("@NumEs", Val(numEs & ""))
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        NumUsuarioCOVES = CStr(dr("NumUsuarioCoves"))
                        Me.SobreNombre = CStr(dr("SobreNombre"))
                    End If
                End Using
            End Using
        Catch
        End Try
    End Sub

    ' 1 when the coves user holds the option, -1 when not, 0 when the database fails.
    Public Function Permiso(ByVal conexion As String, ByVal numUsuarioCoves As String, ByVal opcion As Integer) As Integer
        Try
            Using cn As New SqlClient.SqlConnection(conexion)
                cn.Open()
                Dim cmd As New SqlClient.SqlCommand("Select count(*) From TOpcionesCoves Where NumUsuarioCoves = @NumUsuarioCoves and Opcion = @Opcion", cn)
                cmd.Parameters.AddWithValue("@NumUsuarioCoves", Val(numUsuarioCoves & ""))
                cmd.Parameters.AddWithValue("@Opcion", opcion)
                If CInt(cmd.ExecuteScalar()) > 0 Then Return 1
                Return -1
            End Using
        Catch
            Return 0
        End Try
    End Function
End Class
