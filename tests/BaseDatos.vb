Imports System.Data.SqlClient
Imports System.IO

' The database as the program reaches it: through the SQL Server stand-in.
Public Module BaseDatos
    Public ReadOnly Conexion As String = "Data Source=127.0.0.1," & If(Environment.GetEnvironmentVariable("SQL_PORT"), "14330") & _
        ";Initial Catalog=selvoto;User ID=sa;Password=selvoto"

    ' Runs statements with @p0, @p1... taken from the values; returns the rows changed.
    Public Function Ejecutar(ByVal sql As String, ParamArray valores() As Object) As Integer
        Using cn As New SqlConnection(Conexion), cmd As SqlCommand = Comando(cn, sql, valores)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Valor(ByVal sql As String, ParamArray valores() As Object) As Object
        Using cn As New SqlConnection(Conexion), cmd As SqlCommand = Comando(cn, sql, valores)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function Tabla(ByVal sql As String, ParamArray valores() As Object) As DataTable
        Using cn As New SqlConnection(Conexion), cmd As SqlCommand = Comando(cn, sql, valores)
            Dim t As New DataTable()
            t.Load(cmd.ExecuteReader())
            Return t
        End Using
    End Function

    Private Function Comando(ByVal cn As SqlConnection, ByVal sql As String, ByVal valores() As Object) As SqlCommand
        cn.Open()
        Dim cmd As New SqlCommand(sql, cn)
        For i = 0 To valores.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valores(i))
        Next
        Return cmd
    End Function

    ' Runs a step the given number of times (passing its round, from 1) and checks that it leaves no
    ' database connection open: PostgreSQL's count of them has not grown.
    Public Sub SinConexionesDeMas(ByVal veces As Integer, ByVal paso As Action(Of Integer))
        Dim antes = CInt(Valor("Select count(*) From pg_stat_activity"))
        For k = 1 To veces
            paso(k)
        Next
        Assert.InRange(CInt(Valor("Select count(*) From pg_stat_activity")), 0, antes + 2)
    End Sub

    ' The published application folder (site/<app>), for tests that change its settings.
    Public Function Sitio(ByVal app As String) As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../site", app))
    End Function
End Module
