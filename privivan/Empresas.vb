' Imports company records from a list box into TEmpresas and resolves the codes they need through
' lookup helpers. ImportarEmpresasX opens one connection and transaction. For each item it splits
' out nine '#'-separated fields, gets siglas from BuscaSiglas, checks RazonSocial and RFC for
' existing rows, resolves the state with BuscaEstado and inserts the row. The siglas and duplicate
' lookups receive the import transaction, and Conectar makes them run on its connection rather
' than a new one. BuscaEstado and BuscaTipoEmpresa always open their own connection.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Module Empresas

    ''' <summary>
    ''' Returns "0" if the connection or transaction cannot start, "-1" if the commit fails, and
    ''' otherwise a comma-separated list of items that failed to insert, which is empty when all
    ''' succeed.
    ''' </summary>
    Function ImportarEmpresasX(ByVal StrConexion As String, ByVal CEmpresas As WebControls.ListBox) As String
        Dim Conexiona As SqlConnection = Nothing
        Dim comando As New SqlCommand
        Dim ElementoEmp As Array
        Dim txs As SqlTransaction = Nothing
        Dim i As Integer
        Dim sql, Error1 As String
        Dim Cnn, Siglas, RazonSocial, NombreCorto, Direccion, Colonia, Ciudad, Estado, CP, Tel, RFC As String
        sql = ""
        Cnn = StrConexion
        Error1 = ""
        Siglas = ""
        Try
            Conexiona = New SqlConnection(Cnn)
            Conexiona.Open()
            ' All inserts share this transaction, so they commit together at the end; an item that
            ' fails is skipped without undoing the others.
            txs = Conexiona.BeginTransaction
            comando.Connection = Conexiona
            comando.Transaction = txs
        Catch
            ImportarEmpresasX = "0"
            Exit Function
        End Try

        For i = 0 To CEmpresas.Items.Count - 1
            ' Expected order is
            ' RazonSocial#Direccion#Colonia#Ciudad#Estado#Tel#CP#NombreCorto#RFC; an item with
            ' fewer than nine fields throws on indexing and is reported by the Catch below.
            ElementoEmp = Split(CEmpresas.Items(i).Value, "#")
            Try
                RazonSocial = ElementoEmp(0).ToString
                Direccion = ElementoEmp(1).ToString
                Colonia = ElementoEmp(2).ToString
                Ciudad = ElementoEmp(3).ToString
                Estado = ElementoEmp(4).ToString
                Tel = ElementoEmp(5).ToString
                CP = ElementoEmp(6).ToString
                NombreCorto = ElementoEmp(7).ToString
                RFC = ElementoEmp(8).ToString
                ' The lookups run inside the import's transaction, so they see the rows already
                ' inserted by this import.
                Siglas = BuscaSiglas(Cnn, NombreCorto, txs)
                ' On a clash the siglas are appended to make the value distinct, e.g. "ACME" with
                ' siglas "482913" becomes "ACME482913"; RFC gets the same treatment.
                If VerificaEmpresaRazonSocial(Cnn, RazonSocial, txs) = True Then
                    RazonSocial = RazonSocial & Siglas
                End If
                If VerificaEmpresaRFC(Cnn, RFC, txs) = True Then
                    RFC = RFC & Siglas
                End If
                ' The state number from BuscaEstado is concatenated as an integer, not passed as a
                ' parameter; NombreCorto fills the Fax column, TipoEmpresa is fixed at 3, and
                ' DiasAutSem at '0000000'.
                sql = "Insert Into TEmpresas (RazonSocial, Siglas, Direccion, Colonia, Ciudad, Estado, CodigoPostal, Telefono, Fax, RFC, TipoEmpresa, DiasAutSem) Values (@RazonSocial, @Siglas, @Direccion, @Colonia, @Ciudad, " & BuscaEstado(Cnn, Estado).ToString & ", @CP, @Tel, @NombreCorto, @RFC, 3, '0000000')"
                comando.CommandText = sql
                comando.Parameters.Clear()
                comando.Parameters.AddWithValue("@RazonSocial", RazonSocial)
                comando.Parameters.AddWithValue("@Siglas", Siglas)
                comando.Parameters.AddWithValue("@Direccion", Direccion)
                comando.Parameters.AddWithValue("@Colonia", Colonia)
                comando.Parameters.AddWithValue("@Ciudad", Ciudad)
                comando.Parameters.AddWithValue("@Tel", Tel)
                comando.Parameters.AddWithValue("@CP", CP)
                comando.Parameters.AddWithValue("@NombreCorto", NombreCorto)
                comando.Parameters.AddWithValue("@RFC", RFC)
                comando.ExecuteNonQuery()
            Catch
                If Error1 <> "" Then
                    Error1 = Error1 & ","
                End If
                ' Items are identified by their first field, the RazonSocial as read, before any
                ' siglas suffix.
                Error1 = Error1 + "ERROR al Insertar la Empresa " + ElementoEmp(0)
            End Try
        Next
        Try
            txs.Commit()
        Catch
            ' When the commit fails, the rollback discards every insert of this run.
            txs.Rollback()
            Conexiona.Close()
            ImportarEmpresasX = "-1"
            Exit Function
        End Try
        Conexiona.Close()
        ImportarEmpresasX = Error1
    End Function

    ''' <summary>
    ''' The connection a look-up runs on: the import's own, in its transaction, when one is given;
    ''' else a new one, opened here.
    ''' </summary>
    Private Function Conectar(ByVal StrConexion As String, ByVal Sqlquery As SqlCommand, ByVal Txs As SqlTransaction) As SqlConnection
        ' Only a connection opened here belongs to the caller, which is why every caller closes
        ' its connection only when Txs Is Nothing; with a transaction, the command must join it or
        ' SQL Server rejects it on that connection.
        If Txs Is Nothing Then
            Conectar = New SqlConnection(StrConexion)
            Conectar.Open()
        Else
            Conectar = Txs.Connection
            Sqlquery.Transaction = Txs
        End If
    End Function

    Function BuscaSiglas(ByVal StrConexion As String, ByVal Siglas As String, Optional ByVal Txs As SqlTransaction = Nothing) As String
        Dim Conexiona As SqlConnection = Nothing
        Dim Sqlquery As New SqlCommand
        Dim DatosA As SqlDataReader = Nothing
        Dim Sql, Cnn, No, Siglas2 As String
        Dim NumEmpresa As Integer
        Sql = ""
        Siglas2 = ""
        NumEmpresa = 0
        Cnn = StrConexion
        Try
            Conexiona = Conectar(Cnn, Sqlquery, Txs)
            Sqlquery.Connection = Conexiona
        Catch
            ' Connection failure yields "0" rather than siglas.
            BuscaSiglas = "0"
            Exit Function
        End Try
        Try
            ' The subquery gives the NumEmpresa of a company already using these siglas, or NULL
            ' when none does.
            Sql = "Select Siglas=(Select NumEmpresa From TEmpresas Where Siglas = @Siglas)"
            Sqlquery.CommandText = Sql
            Sqlquery.Parameters.AddWithValue("@Siglas", Siglas)
            DatosA = Sqlquery.ExecuteReader
            DatosA.Read()
            ' A NULL result cannot be held in the String No, so control reaches the outer Catch
            ' and the given siglas are returned unchanged; more than one matching row also ends
            ' there.
            No = DatosA("Siglas")
            DatosA.Close()
            ' Taken siglas are replaced by a random code, e.g. Rnd 0.4829137 gives 482913.7, Int
            ' gives 482913 and Left keeps "482913"; small Rnd values give shorter codes such as
            ' "12".
            If IsNumeric(No) Then
                ' The loop ends only when a candidate matches no row, since reading a NULL
                ' NumEmpresa fails to convert and sets the -10 sentinel.
                While NumEmpresa <> -10
                    Siglas2 = Microsoft.VisualBasic.Left(Int(Rnd() * 1000000), 6)
                    Sql = "Select NUMEmpresa From TEmpresas Where Siglas = '" & Siglas2 & "'"
                    Sqlquery.CommandText = Sql
                    DatosA = Sqlquery.ExecuteReader
                    DatosA.Read()
                    Try
                        NumEmpresa = CInt(DatosA("NumEmpresa"))
                    Catch
                        NumEmpresa = -10
                    End Try
                    DatosA.Close()
                End While
            End If
        Catch
            If Not DatosA Is Nothing Then DatosA.Close()
            If Txs Is Nothing Then Conexiona.Close()
            Conexiona = Nothing
            ' Any failure in the lookup, including the no-match case, keeps the caller's siglas.
            BuscaSiglas = Siglas
            Exit Function
        End Try
        If Txs Is Nothing Then Conexiona.Close()
        Conexiona = Nothing
        BuscaSiglas = Siglas2
    End Function


    Function VerificaEmpresaRazonSocial(ByVal StrConexion As String, ByVal RazonSocial As String, Optional ByVal Txs As SqlTransaction = Nothing) As Boolean
        Dim Conexiona As SqlConnection = Nothing
        Dim Sqlquery As New SqlCommand
        Dim DatosA As SqlDataReader = Nothing
        Dim Sql, Cnn As String
        Sql = ""
        Cnn = StrConexion
        Try
            Conexiona = Conectar(Cnn, Sqlquery, Txs)
            Sqlquery.Connection = Conexiona
        Catch
            ' "0" converts to False, so a connection failure reads as "no existing company".
            VerificaEmpresaRazonSocial = "0"
            Exit Function
        End Try
        Try
            Sql = "Select RazonSocial=(Select NumEmpresa From TEmpresas Where RazonSocial=@RazonSocial)"
            Sqlquery.CommandText = Sql
            Sqlquery.Parameters.AddWithValue("@RazonSocial", RazonSocial)
            DatosA = Sqlquery.ExecuteReader
            DatosA.Read()
            ' A numeric value means some company already has this RazonSocial; errors fall through
            ' to False.
            If IsNumeric(DatosA("RazonSocial")) Then
                DatosA.Close()
                If Txs Is Nothing Then Conexiona.Close()
                Conexiona = Nothing
                VerificaEmpresaRazonSocial = True
                Exit Function
            End If
        Catch
        End Try
        If Not DatosA Is Nothing Then DatosA.Close()
        If Txs Is Nothing Then Conexiona.Close()
        Conexiona = Nothing
        VerificaEmpresaRazonSocial = False
    End Function


    Function VerificaEmpresaRFC(ByVal StrConexion As String, ByVal RFC As String, Optional ByVal Txs As SqlTransaction = Nothing) As Boolean
        Dim Conexiona As SqlConnection = Nothing
        Dim Sqlquery As New SqlCommand
        Dim DatosA As SqlDataReader = Nothing
        Dim Sql, Cnn As String
        Sql = ""
        Cnn = StrConexion
        Try
            Conexiona = Conectar(Cnn, Sqlquery, Txs)
            Sqlquery.Connection = Conexiona
        Catch
            VerificaEmpresaRFC = "0"
            Exit Function
        End Try
        Sql = "Select RFC=(Select NumEmpresa From TEmpresas Where RFC=@RFC)"
        Sqlquery.CommandText = Sql
        Sqlquery.Parameters.AddWithValue("@RFC", RFC)
        ' The Finally closes the reader and any connection opened here on both the True and False
        ' paths.
        Try
            DatosA = Sqlquery.ExecuteReader
            DatosA.Read()
            If IsNumeric(DatosA("RFC")) Then
                VerificaEmpresaRFC = True
            Else
                Try
                    DatosA.Close()
                    If Txs Is Nothing Then Conexiona.Close()
                    Conexiona = Nothing
                Catch
                End Try
                VerificaEmpresaRFC = False
            End If
        Finally
            If Not DatosA Is Nothing Then DatosA.Close()
            If Txs Is Nothing And Not Conexiona Is Nothing Then Conexiona.Close()
        End Try
    End Function

    Function BuscaEstado(ByVal StrConexion As String, ByVal Estado As String) As Integer
        Dim Cnn, Sql As String
        Dim estados As Integer = 0
        Dim buscaEst As Boolean = False
        Dim Conexiona As SqlConnection = Nothing
        Dim Sqlquery As New SqlCommand
        Dim Datos As SqlDataReader = Nothing
        ' Numbers from 1 to 32 are taken as the state number directly; other numbers and text go
        ' to the database search.
        If IsNumeric(Estado) Then
            ' With late binding the string is compared numerically, so "07" passes as 7.
            If Estado >= 1 And Estado <= 32 Then
                estados = Estado
            Else
                buscaEst = True
            End If
        Else
            buscaEst = True
        End If
        If buscaEst = True Then
            Sql = ""
            Cnn = StrConexion
            Try
                Conexiona = New SqlConnection(Cnn)
                Conexiona.Open()
                Sqlquery.Connection = Conexiona
            Catch
                BuscaEstado = "0"
                Exit Function
            End Try
            Try
                ' Matches any state whose description contains the text, e.g. "Jal" or "jalisco";
                ' with no match it falls back to the Estado of the first TEstaciones row with
                ' NumEs > 0.
                Sql = "Select Estado=isnull((Select Top 1 Estado From TEstados Where Descripcion like '%' + @Estado + '%'), (Select Top 1 Estado From TEstaciones Where NumEs > 0))"
                Sqlquery.CommandText = Sql
                Sqlquery.Parameters.AddWithValue("@Estado", Trim(Estado))
                Datos = Sqlquery.ExecuteReader
                Datos.Read()
                ' If the query or conversion fails, the empty Catch leaves estados at 0.
                estados = CInt(Datos("Estado"))
                Datos.Close()
            Catch
            Finally
                Conexiona.Close()
                Conexiona = Nothing
            End Try
        End If
        BuscaEstado = estados

    End Function

    Function BuscaTipoEmpresa(ByVal StrConexion As String, ByVal TipoEmpresa As String) As Integer
        Dim Conexiona As SqlConnection = Nothing
        Dim Sqlquery As New SqlCommand
        Dim Datos As SqlDataReader = Nothing
        Dim Sql, Cnn As String
        Dim tipo As Integer
        ' Numbers 1 to 3 are kept, any other number becomes 3, and text is looked up by prefix.
        If IsNumeric(TipoEmpresa) Then
            If TipoEmpresa >= 1 And TipoEmpresa <= 3 Then
                tipo = TipoEmpresa
            Else
                tipo = 3
            End If
        Else
            Sql = ""
            Cnn = StrConexion
            Try
                Conexiona = New SqlConnection(Cnn)
                Conexiona.Open()
                Sqlquery.Connection = Conexiona
            Catch
                BuscaTipoEmpresa = "0"
                Exit Function
            End Try
            Try
                ' No matching description yields 3 through isnull.
                Sql = "Select TipoEmpresa=isnull((Select Top 1 TipoEmpresa From TTipoEmpresa Where Descripcion like @TipoEmpresa + '%'), 3)"
                Sqlquery.CommandText = Sql
                Sqlquery.Parameters.AddWithValue("@TipoEmpresa", Trim(TipoEmpresa))
                Datos = Sqlquery.ExecuteReader
                Datos.Read()
                tipo = CInt(Datos("TipoEmpresa"))
                Datos.Close()
                ' A stored type of 0 is also mapped to 3.
                If tipo = 0 Then
                    tipo = 3
                End If
            Catch
                ' A failed lookup returns 4, distinct from every value the successful paths
                ' produce.
                tipo = 4
            Finally
                Conexiona.Close()
                Conexiona = Nothing
            End Try
        End If
        BuscaTipoEmpresa = tipo
    End Function

End Module
