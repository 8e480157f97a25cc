' Stand-in for the COM classes ADODB.Connection and ADODB.Recordset (there is no COM under Mono):
' the members the pages call, handing on to System.Data.SqlClient with the connection string of
' the ConexionAsp setting (an OLE DB Provider entry, if any, is dropped).
Imports System.Data
Imports System.Runtime.InteropServices

Namespace ADODB
    <ProgId("ADODB.Connection")>
    Public Class Connection
        Public ConnectionString As String = ""
        Friend Conexion As SqlClient.SqlConnection

        Public Sub Open()
            Dim partes = ConnectionString.Split(";"c).Where(Function(p) Not p.Trim().StartsWith("Provider=", StringComparison.OrdinalIgnoreCase))
            Conexion = New SqlClient.SqlConnection(String.Join(";", partes))
            Conexion.Open()
        End Sub

        Public Sub Close()
            Conexion.Close()
        End Sub
    End Class

    ' A recordset read whole when it opens; its cursor moves over the rows.
    <ProgId("ADODB.Recordset")>
    Public Class Recordset
        Private filas As New DataTable()
        Private posicion As Integer

        Public Sub Open(ByVal sql As String, ByVal conexion As Connection, Optional ByVal cursor As Integer = 0, Optional ByVal bloqueo As Integer = 0)
            filas = New DataTable()
            Using cmd As New SqlClient.SqlCommand(sql, conexion.Conexion)
                filas.Load(cmd.ExecuteReader())
            End Using
            posicion = 0
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return posicion >= filas.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal nombre As String) As Field
            Get
                Return New Field(filas.Rows(posicion)(nombre))
            End Get
        End Property

        Public Sub MoveNext()
            posicion += 1
        End Sub

        ' Moves to the first row, from the start (start = 1) or from the current row, where
        ' "column=value" holds; past the last row when none does.
        Public Sub Find(ByVal criterio As String, Optional ByVal saltar As Integer = 0, Optional ByVal direccion As Integer = 1, Optional ByVal inicio As Object = Nothing)
            Dim partes = criterio.Split("="c)
            Dim columna = partes(0).Trim()
            Dim valor = partes(1).Trim().Trim("'"c)
            If inicio IsNot Nothing AndAlso CInt(inicio) = 1 Then posicion = 0
            posicion += saltar
            While posicion < filas.Rows.Count AndAlso Not String.Equals(filas.Rows(posicion)(columna).ToString(), valor, StringComparison.OrdinalIgnoreCase)
                posicion += 1
            End While
        End Sub

        Public Sub Close()
            filas = New DataTable()
        End Sub
    End Class

    Public Class Field
        Public ReadOnly Value As Object

        Public Sub New(ByVal valor As Object)
            Value = valor
        End Sub
    End Class
End Namespace
