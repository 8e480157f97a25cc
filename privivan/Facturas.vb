' Builds printable invoice and voucher text from layout tables in a SQL Server database, and
' drives electronic invoice generation, reprint and cancellation through a shared transaction
' table. ImprimirFactura reads the invoice's SerieElectronica and sends it to the conventional
' text layout, to queued generation, or to a lookup of the stored PDF name. The conventional and
' voucher builders walk layout rows in order, pad each element to its configured column and width,
' and end every row with CR-LF. The amount in words comes from decimales, which calls xintoletras
' and xxintoletras. Electronic operations insert a TTransaccionesFacturaElectronica row and poll
' its Estado every half second for up to one minute, and most failures come back as short code
' strings rather than exceptions, while progress goes to a daily log through EscribirENBitacora
' and EscribirENArchivo.
Imports System.Web.UI.WebControls

Public Module Facturas

    ''' <summary>
    ''' Returns the IVA rate that the database function dbo.DameIVA gives for a date. It returns -1
    ''' when the connection cannot be opened and -2 when the query or read fails, so callers must
    ''' treat negative values as errors rather than rates. The date is sent as text from
    ''' ToShortDateString, and Set DateFormat DMY makes the server read it as day, month, year, so
    ''' the two orders must agree.
    ''' </summary>
    Function DameIVA(ByVal SQLserver As String, ByVal Fecha As Date) As Double
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Return -1
        End Try

        Try
            SQL = "Set DateFormat DMY Select IVA = dbo.DameIVA('" & Fecha.ToShortDateString & "')"
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()
            ' Assigning to the function name sets the return value, converted to Double. If Read
            ' finds no row, the field access throws and the Catch turns the result into -2.
            DameIVA = Reader("IVA")
            Reader.Close()

        Catch
            DameIVA = -2
        End Try
        ' Runs after either outcome. Closing the connection also releases a reader left open when
        ' the Catch was taken.
        Conn.Close()
        Conn = Nothing

    End Function

    ''' <summary>
    ''' Chooses how an invoice is produced from the SerieElectronica on its TFacturas row. A value
    ''' of 0 builds the conventional text layout. Any other value goes electronic: FacturaNueva True
    ''' queues a new generation, and False only looks up the PDF name already produced. Returns "0"
    ''' when the connection or lookup fails, otherwise whatever the chosen builder returns. IVA and
    ''' FechaEmision are passed only to the first two paths.
    ''' </summary>
    Function ImprimirFactura(ByVal SQLserver As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal IVA As Double, ByVal FechaEmision As Date, ByVal FacturaNueva As Boolean) As String
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim SerieElectronica As Integer = 0
        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Return "0"
        End Try

        Try
            ' The invoice row is identified by NumSerie and NumFactura together.
            SQL = "Select SerieElectronica From TFacturas Where NumSerie = " & NumSerie.ToString & " and NumFactura = " & NumFactura.ToString
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader()
            ' When no invoice matches, Read returns False and the field access throws, so a
            ' missing invoice also yields "0".
            Reader.Read()
            SerieElectronica = Reader("SerieElectronica")
        Catch ex As Exception
            Conn.Close()
            ImprimirFactura = "0"
            Exit Function
        End Try
        ' The lookup connection is closed before dispatching, because every builder opens its own
        ' connection from SQLserver.
        Reader.Close()
        Reader = Nothing
        Conn.Close()
        Conn = Nothing
        If SerieElectronica = 0 Then
            'Facturacion Convencional
            EscribirENBitacora("LLENDOME POR CONVENCIONAL...")
            ImprimirFactura = ImprimirFacturaConcencional(SQLserver, NumFactura, NumSerie, IVA, FechaEmision)
        Else
            If FacturaNueva Then
                EscribirENBitacora("LLENDOME POR ELECTRONICA...")
                ImprimirFactura = ImprimirFacturaElectronica(SQLserver, NumFactura, NumSerie, IVA, FechaEmision)
            Else
                ImprimirFactura = ReImprimirFacturaElectronica(SQLserver, NumFactura, NumSerie)
            End If
        End If
    End Function

    ''' <summary>
    ''' Produces the invoice as one text string laid out by TTFormatoFactura and TPosFactura for the
    ''' invoice's series. It returns "0" when a connection cannot be opened, "1" when the series
    ''' format or invoice header cannot be read, and "Error:" plus the element description and error
    ''' text when building a row fails. Cmd walks the layout rows while Cmd2, on a second
    ''' connection, runs the per-element queries, because a connection with an open SqlDataReader
    ''' cannot run another command.
    ''' </summary>
    Private Function ImprimirFacturaConcencional(ByVal SQLserver As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal IVA As Double, ByVal FechaEmision As Date) As String
        Dim Buffer As String = ""
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand, Cmd2 As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim Reader2 As SqlClient.SqlDataReader
        Dim SQL As String
        Dim NumFormatoFactura As Integer, TamañoFact As Integer, NumEs As Integer
        Dim i As Integer, NumEmpresa As Integer, NumArtFact As Integer
        Dim Renglon As Integer, Columna As Integer, Inicial As String, Final As String, Renglones() As String
        Dim FolioInicial As Integer, FolioFinal As Integer, j As Integer
        Dim Descripcion As String, NumUsuario As Integer, Monto As Double
        Dim AjustarVolumen As Integer, RaticosColounm2 As Integer, ClavePemex As Integer
        Dim AlineacionCampo As Integer, Seleccionar As String, Campo As String, Substr As String, Razon() As String
        Dim TamañoCampo As Integer, Alineacion As Integer, y As Integer, k As Integer, ListaFolios As String
        Dim IVADesglosado As Integer, TotalMonto As String, Concepto As String, CantidadLetra1 As String
        Dim ElTotal As Double, CantidadLetra2 As String, CantidadLetra11 As String, CantidadLetra22 As String
        Dim CuantosRenglonesTickets As Integer, Linea As Integer, Arreglo() As String, NumVale As String
        Dim Vuelta As String, Renglon1 As String
        Dim VueltaSubstr As String, RenglonesLabel As Integer, ConCopia As Boolean, Folio As String
        Dim x As Integer, ColumnaAct As Integer, TamañoAct As Integer, MasColumnaAct As Integer, MasTamañoAct As Integer, SeguirColumnaAct As Integer
        Dim DesgloseSinImpuestos As Integer
        Dim i2 As Integer, TipoFactura As Integer, y2 As Integer
        Dim VarAImprimir As String, Articulo As Integer, ConDescr As Integer

        Conn = Nothing
        Cmd = New SqlClient.SqlCommand
        Cmd2 = New SqlClient.SqlCommand
        Reader = Nothing
        SQL = ""
        Renglones = Nothing
        Descripcion = ""
        CantidadLetra1 = ""
        CantidadLetra11 = ""
        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
            ' Gives Cmd2 its own connection, so its readers can open and close while Reader on
            ' Conn stays open over a layout row.
            Cmd2.Connection = New SqlClient.SqlConnection(SQLserver)
            Cmd2.Connection.Open()
        Catch
            Return "0"
        End Try
        Try
            ' Every format setting comes from the TTFormatoFactura row of the series'
            ' NumFormatoFactura through correlated subqueries. DesgloseSinImpuestos is the eighth
            ' character of OpcionesEstacion on the TEstaciones rows with NumEs > 0. That is a
            ' scalar subquery, so more than one such row makes the query fail and the method
            ' return "1".
            SQL = "Select NumFormatoFactura, NumEs, TamañoFact=(Select TamañoFact From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "RenglonesTickets=(Select RenglonesTickets From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "NumArtFact=(Select NumArtFact From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "ClavePemex=(Select ClavePemex From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "IVADesglosado=(Select IVADesglosado From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "AjustarVolumen=(Select AjustarVolumen From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "Inicio=(Select Inicio From TTFormatoFactura Where NumFormatoFactura = TSeriesFact.NumFormatoFactura), " & _
                  "DesgloseSinImpuestos=(Select SubString(OpcionesEstacion, 8, 1) From TEstaciones Where NumEs > 0) " & _
                  "From TSeriesFact Where NumSerie = " & NumSerie.ToString
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()
            NumFormatoFactura = Reader("NumFormatoFactura")
            NumEs = Reader("NumEs")
            TamañoFact = Reader("TamañoFact")
            NumArtFact = Reader("NumArtFact")
            ClavePemex = Reader("ClavePemex")
            AjustarVolumen = Reader("AjustarVolumen")
            DesgloseSinImpuestos = Reader("DesgloseSinImpuestos")
            ' IVADesglosado is an Integer, so the rate is rounded when stored; for example, 16.0
            ' becomes 16. It stays 0 when the format does not break out IVA, and then the Tipo 4
            ' rows print the stored unit price unchanged.
            If Reader("IVADesglosado") = 0 Then
                IVADesglosado = 0
            Else
                IVADesglosado = IVA
            End If
            ' CuantosRenglonesTickets caps how many lines the folio list may use before the
            ' remaining numbers are dropped.
            CuantosRenglonesTickets = Reader("RenglonesTickets")
            Try
                ' Inicio holds a comma-separated list of character codes. When it is NULL the
                ' Split fails, the error is ignored, and Renglones stays Nothing.
                Renglones = Split(Reader("Inicio"), ",")
            Catch

            End Try
            Reader.Close()

        Catch
            Conn.Close()
            Conn = Nothing
            Cmd2.Connection.Close()
            Cmd2 = Nothing
            Return "1"
        End Try
        Try
            ' Prefixes the buffer with one character per code; for example, "65,66" becomes "AB".
            ' When Renglones is Nothing, UBound throws and the swallowed error leaves no prefix.
            For i = 0 To UBound(Renglones)
                Buffer = Buffer & Chr(Renglones(i))
            Next
        Catch

        End Try
        Try
            ' These header values are used later: NumEmpresa and NumUsuario key the TEmpresas and
            ' TUsuarios lookups, Monto feeds the amount in words, and TipoFactura 5 or 6 makes the
            ' folio list show vouchers instead of movements.
            SQL = "Select NumEmpresa, Monto, NumUsuario, FolioInicial, FolioFinal, TipoFactura From TFacturas Where NumFactura = " & NumFactura.ToString & " and NumSerie = " & NumSerie.ToString
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()

            NumEmpresa = Reader("NumEmpresa")
            NumUsuario = Reader("NumUsuario")
            Monto = Reader("Monto")
            FolioInicial = Reader("FolioInicial")
            FolioFinal = Reader("FolioFinal")
            TipoFactura = Reader("TipoFactura")
            Reader.Close()
        Catch
            Conn.Close()
            Conn = Nothing
            Cmd2.Connection.Close()
            Cmd2 = Nothing
            Return "1"
        End Try

        EscribirENBitacora("EMPEZANDO A CARGAR DATOS...")
        ' Walks layout rows 1 to TamañoFact. Each pass reads the elements placed on row i, ordered
        ' by Columna, and Cuantos gives how many elements share that row. Blocks that print
        ' several lines (article lines, wrapped additional information, folio lines) add CR-LF
        ' themselves and advance i, so this loop skips the layout rows those lines occupy.
        For i = 1 To TamañoFact
            SQL = "Select Cuantos = (Select Count(*) From TPosFactura Where NumFormatoFactura = " & NumFormatoFactura.ToString & " and Renglon = " & i.ToString & "), " & _
            "Descripcion, Renglon, Columna, Tamaño, Alineacion, Tipo, Seleccionar, Tabla, Igual " & _
            "From TPosFactura Inner Join TElementosFact on TPosFactura.NumElementoFact = TElementosFact.NumElementoFact " & _
            "Where NumFormatoFactura = " & NumFormatoFactura.ToString & " and Renglon = " & i.ToString & " Order By Columna"
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            ' Linea is the next free column on the current output line. Each element pads with
            ' Space(Columna - Linea) and then sets Linea to Columna + Tamaño; for example, Linea 5
            ' and an element at Columna 10 of Tamaño 8 give five spaces and Linea 18. Space throws
            ' on a negative count, so an element that starts inside the previous one ends the
            ' method with "Error:".
            Linea = 0
            Try
                ' Tipo picks how an element is filled: 1 is a value read from another table, 2 a
                ' computed block chosen by its description, 3 the description itself as fixed
                ' text, and 4 a matching article line.
                Do While Reader.Read()
                    Descripcion = Reader("Descripcion")
                    Select Case Reader("Tipo")
                        Case 1
                            ' Tabla decides which key restricts the lookup. Seleccionar is
                            ' inserted as a SQL expression and Igual as its alias, and the value
                            ' is then read back from Reader2 by that alias.
                            Select Case Trim(Reader("Tabla"))
                                Case "TEmpresas"
                                    SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumEmpresa = " + NumEmpresa.ToString
                                Case "TFacturas"
                                    SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                Case "TArticulosFactura"
                                    SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                Case "TUsuarios"
                                    SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumUsuario = " + NumUsuario.ToString
                                Case "TEstaciones"
                                    SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumEs = " + NumEs.ToString
                            End Select
                            Cmd2.CommandText = SQL
                            Reader2 = Cmd2.ExecuteReader
                            Reader2.Read()
                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                            Linea = Reader("Columna") + Reader("Tamaño")
                            ' Monto is shown with two decimals, and RazonSocial keeps only the
                            ' text before its first double space. Every other value is trimmed.
                            If Trim(Reader("Igual")) = "Monto" Then
                                Campo = FormatNumber(Reader2.Item(Trim(Reader("Igual"))), 2)
                            ElseIf Trim(Reader("Igual")) = "RazonSocial" Then
                                Razon = Split(Trim(Reader2.Item(Trim(Reader("Igual")))), "  ")
                                Campo = Razon(0)
                            Else
                                Campo = Trim(Reader2.Item(Trim(Reader("Igual"))))
                            End If
                            ' This alignment rule is shared by every element. Alineacion 1
                            ' right-aligns, padding on the left or keeping the rightmost Tamaño
                            ' characters; 2 left-aligns, padding on the right or keeping the
                            ' leftmost. For example, "123.45" in 10 columns with 1 gives four
                            ' spaces then the number. Other values write nothing for the element.
                            AlineacionCampo = Len(Campo)
                            TamañoCampo = Reader("Tamaño")
                            Alineacion = Reader("Alineacion")
                            Select Case Alineacion
                                Case 1
                                    If AlineacionCampo < TamañoCampo Then
                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                    Else
                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                    End If
                                Case 2
                                    If AlineacionCampo < TamañoCampo Then
                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                    Else
                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                    End If
                            End Select
                            Reader2.Close()
                        Case 2
                            ' Only the first 11 characters are compared here, so any description
                            ' starting with "Descripcion" opens the article table. All other
                            ' descriptions fall through to the exact matches below.
                            Select Case Left(Trim(Reader("Descripcion")), 11)
                                Case "Descripcion"
                                    Vuelta = Right(Trim(Reader("Descripcion")), Len(Trim(Reader("Descripcion"))) - 11)
                                    ' The DataGrid only holds the column layout of the article
                                    ' line. Binding copies the rows into Items before Reader2
                                    ' closes, and cells 0 to 3 are Columna, Descripcion, Tamaño
                                    ' and Alineacion, in the order of the SELECT below.
                                    Dim dtg As New DataGrid
                                    Dim Volumen As New String("")
                                    Dim precio As New String("")
                                    Dim LaDescripcion As String
                                    ' With ClavePemex 1, the article description gets the
                                    ' product's ClavePemex in parentheses. It is found by an
                                    ' accent- and case-insensitive match of the trimmed
                                    ' description against TProductos, and when none is found a
                                    ' single space is appended instead.
                                    If ClavePemex = 1 Then
                                        LaDescripcion = "LTrim(RTrim(Descripcion))+isnull((Select '('+ClavePemex+')' COLLATE Modern_Spanish_CI_AI From TProductos Where Descripcion COLLATE Modern_Spanish_CI_AI Like LTrim(RTrim(TArticulosFactura.Descripcion)) and Tipo = 1 and Producto > 0),' ')"
                                    Else
                                        LaDescripcion = "Descripcion"
                                    End If
                                    ' Collects the layout elements on this row whose descriptions
                                    ' start with Volumen, Descripcion, Precio or Monto, ordered by
                                    ' column, to give the columns of every article line.
                                    SQL = "Select Columna, Descripcion, Tamaño, Alineacion From TPosFactura Inner Join TElementosFact on TPosFactura.NumElementoFact = TElementosFact.NumElementoFact Where TPosFactura.NumElementoFact in (Select NumElementoFact From TElementosFact Where (Descripcion Like 'Volumen%' or Descripcion Like 'Descripcion%' or Descripcion Like 'Precio%' or Descripcion Like 'Monto%')) and NumFormatoFactura = " + NumFormatoFactura.ToString + "and TPosFactura.Renglon = " + i.ToString + " Order By Columna"
                                    Cmd2.CommandText = SQL
                                    Reader2 = Cmd2.ExecuteReader
                                    dtg.DataSource = Reader2
                                    dtg.DataBind()
                                    ' Reader2 is closed here because Cmd2's connection must be
                                    ' free before the article query runs on it.
                                    Reader2.Close()

                                    ' With DesgloseSinImpuestos 1, both IVA and IEPS are taken out
                                    ' of price and amount; otherwise only IVA is. Articles with
                                    ' TotalIVA 0 keep their stored price, and the date for
                                    ' MontoSinIVAConIEPS follows the same DMY rule as DameIVA.
                                    ' Articles are listed largest volume first.
                                    If DesgloseSinImpuestos = 1 Then
                                        SQL = "Set DateFormat DMY Select Volumen, Descripcion=" + LaDescripcion + ", Precio = Case When TotalIVA = 0 Then Precio Else dbo.MontoSinIVAConIEPS(Precio, 1, IEPS, '" & FechaEmision.ToShortDateString & "')-IEPS End, Monto=Monto-TotalIVA-TotalIEPS, MontoReal=Monto From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString + " Order By Volumen desc"
                                    Else
                                        SQL = "Set DateFormat DMY Select Volumen, Descripcion=" + LaDescripcion + ", Precio = Case When TotalIVA = 0 Then Precio Else dbo.MontoSinIVAConIEPS(Precio, 1, IEPS, '" & FechaEmision.ToShortDateString & "') End, Monto=Monto-TotalIVA, MontoReal=Monto From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString + " Order By Volumen desc"
                                    End If
                                    Cmd2.CommandText = SQL
                                    Reader2 = Cmd2.ExecuteReader
                                    ' Always prints NumArtFact lines, whatever the number of
                                    ' articles; lines past the last article are blank. CR-LF goes
                                    ' only between lines and i advances with each, so the outer
                                    ' loop's own CR-LF ends the last one. For example, NumArtFact
                                    ' 3 with two articles starting on row 10 fills rows 10 and 11,
                                    ' leaves 12 blank, and resumes at row 13.
                                    For Articulo = 1 To NumArtFact
                                        Linea = 0
                                        If Reader2.Read Then
                                            Try
                                                ' The price is formatted with four decimals, or left
                                                ' empty when it cannot be formatted, such as when it
                                                ' is NULL.
                                                precio = FormatNumber(Reader2.Item("Precio"), 4)
                                            Catch
                                                precio = ""
                                            End Try
                                            Try
                                                ' With AjustarVolumen 1, the volume is derived from
                                                ' the rounded amount and the formatted price string;
                                                ' for example, 500.00 / 20.0000 gives 25.0000. An
                                                ' empty price makes the division throw, and the
                                                ' volume is left blank. Otherwise the stored volume
                                                ' is shown with two decimals.
                                                If AjustarVolumen = 1 Then
                                                    Volumen = FormatNumber(Math.Round(Reader2.Item("Monto"), 2) / precio, 4)
                                                Else
                                                    Volumen = FormatNumber(Reader2.Item("Volumen"), 2)
                                                End If
                                            Catch
                                                Volumen = ""
                                            End Try
                                            For ConDescr = 0 To dtg.Items.Count - 1
                                                ' The cells hold text. Space converts the column
                                                ' number, and the 0 + on the next line forces
                                                ' numeric addition; for example, "5" and "10" give
                                                ' 15 instead of the concatenated "510".
                                                Buffer = Buffer & Space(dtg.Items(ConDescr).Cells(0).Text - Linea)
                                                Linea = 0 + dtg.Items(ConDescr).Cells(0).Text + dtg.Items(ConDescr).Cells(2).Text
                                                VarAImprimir = ""
                                                ' Names ending in 2 are a second placement of the
                                                ' same value, so one article line can show a value
                                                ' twice.
                                                Select Case Trim(dtg.Items(ConDescr).Cells(1).Text)
                                                    Case "Descripcion", "Descripcion2"
                                                        VarAImprimir = Trim(Reader2.Item("Descripcion"))
                                                    Case "Monto", "Monto2"
                                                        VarAImprimir = FormatNumber(Reader2.Item("Monto"), 2)
                                                    Case "Precio", "Precio2"
                                                        VarAImprimir = precio
                                                    Case "Volumen", "Volumen2"
                                                        VarAImprimir = Volumen

                                                End Select
                                                AlineacionCampo = Len(VarAImprimir)
                                                TamañoCampo = dtg.Items(ConDescr).Cells(2).Text
                                                Select Case dtg.Items(ConDescr).Cells(3).Text
                                                    Case 1
                                                        If AlineacionCampo < TamañoCampo Then
                                                            Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & VarAImprimir
                                                        Else
                                                            Buffer = Buffer & Right(VarAImprimir, TamañoCampo)
                                                        End If
                                                    Case 2
                                                        If AlineacionCampo < TamañoCampo Then
                                                            Buffer = Buffer & VarAImprimir & Space(TamañoCampo - AlineacionCampo)
                                                        Else
                                                            Buffer = Buffer & Left(VarAImprimir, TamañoCampo)
                                                        End If
                                                End Select
                                            Next
                                        End If
                                        If Articulo + 1 <= NumArtFact Then
                                            Buffer = Buffer & vbCrLf
                                            i = i + 1
                                        End If
                                    Next
                                    Reader2.Close()
                                Case Else
                                    Select Case Trim(Reader("Descripcion"))
                                        Case "Informacion Adicional"
                                            ' Wraps InfoAdicional over as many lines as it needs.
                                            ' Each line starts with Space(Columna) from the line
                                            ' start and does not update Linea, so this element is
                                            ' laid out as the first on its row. Whole words are
                                            ' appended until their letter count, spaces excluded,
                                            ' reaches Tamaño. Meanwhile Campo loses its first
                                            ' Tamaño characters per line through Replace, which
                                            ' removes every occurrence, and the loop ends when
                                            ' Campo is empty. For example, Tamaño 10 and "UNO DOS
                                            ' TRES CUATRO" give "UNO DOS TRES " then "CUATRO ".
                                            ' Each extra line adds CR-LF and advances i.
                                            SQL = "Select InfoAdicional From TFacturas Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                            Cmd2.CommandText = SQL
                                            Reader2 = Cmd2.ExecuteReader
                                            Reader2.Read()

                                            Dim ColumnaCampo As Integer, NumPalabra As Integer

                                            ColumnaCampo = 0

                                            NumPalabra = 0
                                            ' A NULL InfoAdicional cannot be assigned to the
                                            ' String, so the Catch ends the method with "Error:".
                                            Campo = Reader2.Item("InfoAdicional")
                                            Dim Palabras() As String
                                            Palabras = Split(Campo, " ")
                                            Reader2.Close()
                                            Do While Campo <> ""
                                                Substr = Left(Campo, Reader("Tamaño"))
                                                Buffer = Buffer & Space(Reader("Columna"))
                                                Do While ColumnaCampo < Reader("Tamaño") And NumPalabra <= UBound(Palabras)
                                                    ColumnaCampo = ColumnaCampo + Len(Palabras(NumPalabra))
                                                    Buffer = Buffer + Palabras(NumPalabra) + " "
                                                    NumPalabra = NumPalabra + 1
                                                Loop
                                                Campo = Replace(Campo, Substr, "")
                                                If Campo <> "" Then
                                                    Buffer = Buffer & vbCrLf
                                                    i = i + 1
                                                End If
                                                ColumnaCampo = 0
                                            Loop
                                        Case "SubTotal", "SubTotal Copia"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            ' The subtotal is the sum of article amounts minus the
                                            ' sum of their IVA, and IsNull gives 0 when the
                                            ' invoice has no articles. For example, 580.00 and
                                            ' 80.00 print as 500.00.
                                            SQL = "Select TotalMonto = Isnull((Sum(Monto)), 0), TotalIVAA = Isnull((Sum(TotalIVA)), 0) From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                            Cmd2.CommandText = SQL
                                            Reader2 = Cmd2.ExecuteReader
                                            Reader2.Read()
                                            Campo = FormatNumber(Reader2.Item("TotalMonto") - Reader2.Item("TotalIVAA"), 2)
                                            Reader2.Close()
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "IVA", "IVA Copia"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            ' Only the summed TotalIVA of the invoice's articles
                                            ' is printed, with two decimals.
                                            SQL = "Select TotalIVAA = Isnull((Sum(TotalIVA)), 0) From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                            Cmd2.CommandText = SQL
                                            Reader2 = Cmd2.ExecuteReader
                                            Reader2.Read()
                                            Campo = FormatNumber(Reader2.Item("TotalIVAA"), 2)
                                            Reader2.Close()
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "Total", "Total Copia", "Total Pagare", "Total Pagare 2", "TOTAL", "TOTAL COPIA", "TOTAL PAGARE", "TOTAL PAGARE 2"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            ' The total is the sum of the article amounts, not the
                                            ' header Monto used for the amount in words. The same
                                            ' total serves all eight spellings listed.
                                            SQL = "Select TotalMonto = Isnull((Sum(Monto)), 0) From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString
                                            Cmd2.CommandText = SQL
                                            Reader2 = Cmd2.ExecuteReader
                                            Reader2.Read()
                                            Campo = FormatNumber(Reader2.Item("TotalMonto"), 2)
                                            Reader2.Close()
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "Cantidad Letra 1", "Cantidad Letra 1 Pagare", "Cantidad Letra 1 Copia"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            ' Writes the first Tamaño characters of the header
                                            ' Monto in words and keeps the remainder in
                                            ' CantidadLetra1 for the "Cantidad Letra 2" element.
                                            ' That element must therefore be processed later, on a
                                            ' later row or at a higher column; on its own it
                                            ' prints empty, because CantidadLetra1 starts as "".
                                            CantidadLetra1 = decimales(Monto.ToString)
                                            Campo = Left(CantidadLetra1, Reader("Tamaño"))
                                            CantidadLetra1 = Replace(CantidadLetra1, Campo, "")
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "Cantidad Letra 2", "Cantidad Letra 2 Pagare", "Cantidad Letra 2 Copia"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            Campo = CantidadLetra1
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "Cantidad Letra 11"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            ' Uses the same split as the first pair but keeps the
                                            ' remainder in CantidadLetra11. A second copy of the
                                            ' amount in words can then be printed with its own
                                            ' widths without disturbing CantidadLetra1.
                                            CantidadLetra11 = decimales(Monto.ToString)
                                            Campo = Left(CantidadLetra11, Reader("Tamaño"))
                                            CantidadLetra11 = Replace(CantidadLetra11, Campo, "")
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        Case "Cantidad Letra 22"
                                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                                            Linea = Reader("Columna") + Reader("Tamaño")
                                            Campo = CantidadLetra11
                                            AlineacionCampo = Len(Campo)
                                            TamañoCampo = Reader("Tamaño")
                                            Alineacion = Reader("Alineacion")
                                            Select Case Alineacion
                                                Case 1
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                                    Else
                                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                                    End If
                                                Case 2
                                                    If AlineacionCampo < TamañoCampo Then
                                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                                    Else
                                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                                    End If
                                            End Select
                                        ' Lists the voucher numbers (TipoFactura 5 or 6, prefix
                                        ' "NV:") or movement numbers (prefix "NF:") linked to the
                                        ' invoice, comma-separated and wrapped to TamañoAct
                                        ' characters per line. When Cuantos shows the row holds
                                        ' more than one element, the next element is read here and
                                        ' becomes the copy placement, so the main loop does not
                                        ' process it again.
                                        Case "Numeros de Folio", "Numeros de Folio Copia"
                                            Dim LNumRenglones As Integer, Med As Integer, cuantosArriba As Integer
                                            LNumRenglones = 0
                                            Med = 0
                                            Folio = ""
                                            Vuelta = ""
                                            Renglon1 = ""
                                            NumVale = ""
                                            ' cuantosArriba starts at RenglonesTickets and drops
                                            ' by one per finished line. When it reaches 0, control
                                            ' jumps to termina, dropping the remaining numbers and
                                            ' the partial line.
                                            cuantosArriba = CuantosRenglonesTickets
                                            If Reader("Cuantos") > 1 Then
                                                ConCopia = True
                                                ColumnaAct = Reader("Columna")
                                                TamañoAct = Reader("Tamaño")
                                                Reader.Read()
                                                MasColumnaAct = Reader("Columna")
                                                MasTamañoAct = Reader("Tamaño")
                                            Else
                                                ConCopia = False
                                                ColumnaAct = Reader("Columna")
                                                TamañoAct = Reader("Tamaño")
                                            End If
                                            ' Only the first folio line uses Linea. Each wrapped
                                            ' line starts with CR-LF and Space(ColumnaAct), and
                                            ' advances i.
                                            Buffer = Buffer & Space(ColumnaAct - Linea)
                                            Linea = ColumnaAct + TamañoAct
                                            If TipoFactura = 5 Or TipoFactura = 6 Then
                                                Vuelta = "NV:"
                                                ' Voucher numbers arrive in TipoVale order; movement
                                                ' numbers come from TMovs rows with TipoMov 0 to 3.
                                                SQL = "Select NumVale From TVales Where " & vbTab & "NumFactura = " & NumFactura.ToString & " and NumSerie = " & NumSerie.ToString & " Order by TipoVale"
                                                Cmd2.CommandText = SQL
                                                Reader2 = Cmd2.ExecuteReader
                                                Do While Reader2.Read
                                                    NumVale = Trim(Reader2.Item("NumVale"))
                                                    If Vuelta = "NV:" Then
                                                        Renglon1 = NumVale
                                                    Else
                                                        Renglon1 = "," & NumVale
                                                    End If
                                                    ' A number that would push the line past TamañoAct
                                                    ' closes it. For example, with TamañoAct 10, line
                                                    ' "NV:12,34" and next ",56" total 11, so "NV:12,34"
                                                    ' is written and the new line starts with "56",
                                                    ' without comma or prefix.
                                                    If (Len(Vuelta) + Len(Renglon1)) > TamañoAct Then
                                                        cuantosArriba = cuantosArriba - 1
                                                        Folio = Folio & Vuelta
                                                        If ConCopia = True Then
                                                            ' The copy goes MasColumnaAct - Len(Vuelta) spaces
                                                            ' after the line. For example, ColumnaAct 5, line
                                                            ' "NF:1,2" and MasColumnaAct 40 put the copy at
                                                            ' column 45. A line longer than MasColumnaAct makes
                                                            ' Space throw.
                                                            x = MasColumnaAct - Len(Vuelta)
                                                            Folio = Folio & Space(x) & Vuelta
                                                        End If
                                                        If cuantosArriba = 0 Then
                                                            Reader2.Close()
                                                            GoTo termina
                                                        Else
                                                            Folio = Folio & vbCrLf & Space(ColumnaAct)
                                                            Vuelta = NumVale
                                                            i = i + 1
                                                        End If
                                                    Else
                                                        Vuelta = Vuelta & Renglon1
                                                    End If
                                                Loop
                                                Reader2.Close()
                                            Else
                                                Vuelta = "NF:"
                                                SQL = "Select NumMov, NumMovFact From TMovs Where NumFactura = " & NumFactura.ToString & " and NumSerie = " & NumSerie.ToString & " and TipoMov in (0, 1, 2, 3)"
                                                Cmd2.CommandText = SQL
                                                Reader2 = Cmd2.ExecuteReader
                                                Do While Reader2.Read
                                                    ' When the trimmed NumMovFact is "0", NumMov is
                                                    ' shown instead.
                                                    If Trim(Reader2.Item("NumMovFact")) = "0" Then
                                                        NumVale = Trim(Reader2.Item("NumMov"))
                                                    Else
                                                        NumVale = Trim(Reader2.Item("NumMovFact"))
                                                    End If
                                                    If Vuelta = "NF:" Then
                                                        Renglon1 = NumVale
                                                    Else
                                                        Renglon1 = "," & NumVale
                                                    End If
                                                    If (Len(Vuelta) + Len(Renglon1)) > TamañoAct Then
                                                        cuantosArriba = cuantosArriba - 1
                                                        Folio = Folio & Vuelta
                                                        If ConCopia = True Then
                                                            x = MasColumnaAct - Len(Vuelta)
                                                            Folio = Folio & Space(x) & Vuelta
                                                        End If
                                                        If cuantosArriba = 0 Then
                                                            Reader2.Close()
                                                            GoTo termina
                                                        Else
                                                            Folio = Folio & vbCrLf & Space(ColumnaAct)
                                                            Vuelta = NumVale
                                                            i = i + 1
                                                        End If
                                                    Else
                                                        Vuelta = Vuelta & Renglon1
                                                    End If
                                                Loop
                                                Reader2.Close()
                                            End If
                                            ' Writes the last, partial line and its copy; the jump
                                            ' to termina skips this.
                                            Folio = Folio & Vuelta
                                            If ConCopia = True Then
                                                x = MasColumnaAct - Len(Vuelta)
                                                Folio = Folio & Space(x) & Vuelta
                                            End If
termina:
                                            Buffer = Buffer & Folio
                                            Folio = ""
                                    End Select
                            End Select

                        ' Fixed text: the element's own Descripcion, aligned like any other field.
                        Case 3
                            Buffer = Buffer & Space(Reader("Columna") - Linea)
                            Linea = Reader("Columna") + Reader("Tamaño")
                            Campo = Trim(Reader("Descripcion"))
                            AlineacionCampo = Len(Campo)
                            TamañoCampo = Reader("Tamaño")
                            Alineacion = Reader("Alineacion")
                            Select Case Alineacion
                                Case 1
                                    If AlineacionCampo < TamañoCampo Then
                                        Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                    Else
                                        Buffer = Buffer & Right(Campo, TamañoCampo)
                                    End If
                                Case 2
                                    If AlineacionCampo < TamañoCampo Then
                                        Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                    Else
                                        Buffer = Buffer & Left(Campo, TamañoCampo)
                                    End If
                            End Select
                        Case 4
                            ' Reads every article of the invoice and writes a line element for
                            ' each one whose description equals this element's Descripcion,
                            ' ignoring case and surrounding spaces.
                            SQL = "Select Volumen, Descripcion, Precio, Monto From TArticulosFactura Where NumFactura = " + NumFactura.ToString + " and NumSerie = " + NumSerie.ToString

                            Cmd2.CommandText = SQL
                            Reader2 = Cmd2.ExecuteReader
                            Do While Reader2.Read
                                If UCase(Trim(Reader2.Item("Descripcion"))) = UCase(Trim(Reader("Descripcion"))) Then
                                    Buffer = Buffer & Space(Reader("Columna") - Linea)
                                    Linea = Reader("Columna") + Reader("Tamaño")
                                    Campo = ""

                                    Dim cad As String
                                    cad = FormatNumber(Reader2.Item("Volumen"), 2)
                                    ' The volume is right-aligned in 8 characters, PrecioCampo in
                                    ' 7 and MontoCampo in 10, and Seleccionar is the column within
                                    ' the field where the price starts. For example, volume 25,
                                    ' price 20.0000, amount 500.00, Seleccionar 12 and Tamaño 35
                                    ' give "   25.00", 4 spaces, "20.0000", 6 spaces and "
                                    ' 500.00", exactly 35 characters. A value wider than its slot
                                    ' makes Space throw, ending with "Error:".
                                    cad = Space(8 - Len(cad)) & cad
                                    Dim PrecioCampo As String = Campo
                                    Dim MontoCampo As String = Campo
                                    ' MontoCampo holds the amount without IVA; for example,
                                    ' 116.00 with IVA 16 gives 100.00, right-aligned in 10 at the
                                    ' end of the field. PrecioCampo holds the unit price divided by
                                    ' IVADesglosado; for example, 23.20 with 16 gives 20.0000, or
                                    ' the stored price when IVADesglosado is 0.
                                    MontoCampo = FormatNumber(Reader2.Item("Monto") / (1.0 + IVA / 100.0), 2)
                                    MontoCampo = Space(10 - Len(MontoCampo)) & MontoCampo
                                    PrecioCampo = FormatNumber(Reader2.Item("Precio") / (1.0 + IVADesglosado / 100.0), 4)
                                    PrecioCampo = Space(7 - Len(PrecioCampo)) & PrecioCampo
                                    Campo = cad & Space(Reader("Seleccionar") - Len(cad)) & PrecioCampo
                                    Campo = Campo & Space((Reader("Tamaño") - (Len(Campo) + Len(MontoCampo)))) & MontoCampo

                                    AlineacionCampo = Len(Campo)
                                    TamañoCampo = Reader("Tamaño")
                                    Alineacion = Reader("Alineacion")
                                    Select Case Alineacion
                                        Case 1
                                            If AlineacionCampo < TamañoCampo Then
                                                Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                            Else
                                                Buffer = Buffer & Right(Campo, TamañoCampo)
                                            End If
                                        Case 2
                                            If AlineacionCampo < TamañoCampo Then
                                                Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                            Else
                                                Buffer = Buffer & Left(Campo, TamañoCampo)
                                            End If
                                    End Select
                                End If
                            Loop
                            Reader2.Close()
                    End Select
                Loop
            Catch ex As Exception
                Conn.Close()
                Conn = Nothing
                Cmd2.Connection.Close()
                Cmd2 = Nothing
                Return "Error:" & Descripcion & Err.Description
            End Try

            Reader.Close()
            ' Both branches add the same CR-LF, so every layout row, including the last, ends with
            ' one line break.
            If i <= TamañoFact Then
                Buffer = Buffer & vbCrLf
            Else
                Buffer = Buffer & vbCrLf
            End If
        Next
        EscribirENBitacora("FACTURA CARGADA...")

        ' Cmd2 holds a connection of its own, so it is closed separately.
        Conn.Close()
        Conn = Nothing
        Cmd2.Connection.Close()
        Cmd2 = Nothing
        Return Buffer
    End Function

    ''' <summary>
    ''' Return codes: "0" no connection, "1" insert or polling failure, "2" no identity, "00
    ''' &lt;name&gt;.pdf" when Estado reaches 8 ("01 " and the error when the name cannot be read),
    ''' "01 Error WS: ..." when it reaches 3, and "unknow" after one minute. Callers compare these
    ''' exact texts.
    ''' </summary>
    Private Function ImprimirFacturaElectronica(ByVal SQLserver As String,  _
    ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal IVA As Double,  _
    ByVal FechaEmision As Date) As String
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Cont As Integer
        Dim PrimerInicio As Date

        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Return "0"
        End Try

        Try
            ' Queues a GeneraCFD request. This method only reads Estado afterwards and never
            ' changes it.
            SQL = "Insert Into TTransaccionesFacturaElectronica (NumFactura, NumSerie, Operacion) Values (" & NumFactura.ToString & ", " & NumSerie.ToString & ", 'GeneraCFD')"
            Cmd.CommandText = SQL
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Conn.Close()
            Conn = Nothing
            Return "1"
        End Try

        Try
            ' @@IDENTITY is read on the same connection right after the insert, because it reports
            ' the last identity value created in that session. That value is the NumTransaccion
            ' polled below.
            SQL = "Select @@IDENTITY as ident"
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()
            Cont = Reader("ident")
            Reader.Close()
        Catch ex As Exception
            Conn.Close()
            Conn = Nothing
            Return "2"
        End Try

        ' Polls about twice a second until one minute has passed. Estado 8 returns the PDF name, 3
        ' returns the service answer, and any other value keeps waiting.
        PrimerInicio = Now()
        Do While DateAdd(DateInterval.Minute, 1, PrimerInicio) > Now()
            Try
                SQL = "Select Estado, Respuesta, NumFacturaE, SerieE From TTransaccionesFacturaElectronica Where NumTransaccion = " & Cont.ToString
                Cmd.CommandText = SQL
                Reader = Cmd.ExecuteReader
                Reader.Read()
                If Reader("Estado") = 8 Then
                    Dim Archivo As String
                    ' The polling reader is closed before the next query, because the connection
                    ' can hold only one open reader.
                    Reader.Close()
                    Try
                        SQL = "SELECT NombreArchivo FROM TFacturasElectronicas, TTransaccionesFacturaElectronica Where TFacturasElectronicas.NumFacturaE = TTransaccionesFacturaElectronica.NumFacturaE AND TFacturasElectronicas.SerieE = TTransaccionesFacturaElectronica.SerieE AND NumTransaccion = " & Cont.ToString
                        Cmd.CommandText = SQL
                        Reader = Cmd.ExecuteReader
                        Reader.Read()
                        ' The file name comes from the TFacturasElectronicas row that the
                        ' transaction's NumFacturaE and SerieE point to. If no such row exists,
                        ' the read throws and "01 " is returned with the message and SQL text.
                        Archivo = Reader("NombreArchivo").ToString.Trim
                        Conn.Close()
                        Conn = Nothing
                        Return "00 " & Archivo & ".pdf"

                    Catch ex As Exception
                        Conn.Close()
                        Return "01 " & Err.Description & " " & SQL
                    End Try
                End If
                If Reader("Estado") = 3 Then
                    Reader.Close()
                    Try
                        SQL = "SELECT Respuesta FROM TTransaccionesFacturaElectronica Where NumTransaccion = " & Cont.ToString
                        Cmd.CommandText = SQL
                        Reader = Cmd.ExecuteReader
                        Reader.Read()
                        Dim Respuesta As String = Reader("Respuesta").ToString.Trim
                        Conn.Close()
                        Conn = Nothing
                        Return "01 Error WS: " & Respuesta

                    Catch ex As Exception
                        Return "01 Error WS: " & Err.Description
                    End Try
                End If
                ' Closing the reader before the pause frees the connection for the next poll.
                Reader.Close()
                System.Threading.Thread.Sleep(500)
            Catch ex As Exception
                Conn.Close()
                Conn = Nothing
                Return "1"
            End Try
        Loop
        Conn.Close()
        Conn = Nothing
        Return "unknow"
    End Function

    ''' <summary>
    ''' Reads the PDF name already linked to the invoice through NumFacturaE and SerieE, or returns
    ''' "01 " and the error. No transaction is queued.
    ''' </summary>
    Function ReImprimirFacturaElectronica(ByVal SQLServer As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer) As String
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Archivo As String
        Try
            Conn = New SqlClient.SqlConnection(SQLServer)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Return "0"
        End Try
        Try
            ' Joins the invoice to its electronic record through NumFacturaE and SerieE. The name
            ' is returned as "00 ", the name and ".pdf", the same form as a new generation, so
            ' callers of ImprimirFactura handle both alike.
            SQL = "SELECT NombreArchivo FROM TFacturasElectronicas, TFacturas Where TFacturasElectronicas.NumFacturaE = TFacturas.NumFacturaE AND TFacturasElectronicas.SerieE = TFacturas.SerieE AND NumFactura = " & NumFactura.ToString & " and NumSerie = " & NumSerie.ToString
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()
            Archivo = Reader("NombreArchivo").ToString.Trim
            Conn.Close()
            Conn = Nothing
            Return "00 " & Archivo & ".pdf"

        Catch ex As Exception
            Conn.Close()
            Return "01 " & Err.Description & " " & SQL
        End Try
    End Function

    ''' <summary>
    ''' Queues a CancelaCFD transaction and returns "OK" as soon as Estado holds any nonzero value
    ''' but 3, the error state, which returns "01 Error WS: " and the answer. Other returns: "0" no
    ''' connection, "1" insert or polling failure, "2" no identity, and "unknokw" after one minute.
    ''' Failures are written to the log.
    ''' </summary>
    Function CancelarFacturaElectronica(ByVal SQLserver As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer) As String
        Dim Conn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Cont As Integer
        Dim PrimerInicio As Date

        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
        Catch
            Return "0"
        End Try

        Try
            SQL = "Insert Into TTransaccionesFacturaElectronica (NumFactura, NumSerie, Operacion) Values (" & NumFactura.ToString & ", " & NumSerie.ToString & ", 'CancelaCFD')"
            Cmd.CommandText = SQL
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            EscribirENBitacora(ex.Message & " SQL:" & SQL)
            Conn.Close()
            Return "1"
        End Try

        Try
            SQL = "Select @@IDENTITY as ident"
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Reader.Read()
            Cont = Reader("ident")
            Reader.Close()
        Catch ex As Exception
            EscribirENBitacora(ex.Message & " SQL:" & SQL)
            Conn.Close()
            Return "2"
        End Try

        PrimerInicio = Now()
        ' Uses the same one-minute, half-second polling as generation. A failing poll is written
        ' to the log before "1" is returned.
        Do While DateAdd(DateInterval.Minute, 1, PrimerInicio) > Now()
            Try
                SQL = "Select Estado, Respuesta From TTransaccionesFacturaElectronica Where NumTransaccion = " & Cont.ToString
                Cmd.CommandText = SQL
                Reader = Cmd.ExecuteReader
                Reader.Read()
                ' Unlike generation, the error answer is taken from the row already read, without
                ' a second query.
                If Reader("Estado") = 3 Then
                    Dim Respuesta As String = Reader("Respuesta").ToString.Trim
                    Conn.Close()
                    Return "01 Error WS: " & Respuesta
                End If
                ' Only Estado 0 keeps the loop waiting.
                If Reader("Estado") <> 0 Then
                    PrimerInicio = DateAdd(DateInterval.Minute, -1, Now())
                    Conn.Close()
                    Return "OK"
                End If
                Reader.Close()
                System.Threading.Thread.Sleep(500)
            Catch ex As Exception
                EscribirENBitacora(ex.Message & " SQL:" & SQL)
                Conn.Close()
                Return "1"
            End Try
        Loop
        Conn.Close()
        Return "unknokw"
    End Function

    ''' <summary>
    ''' Produces a voucher as text from the layout of the product TipoVale, found through
    ''' TProductos.NumFormatoVale into TTFormatoVale. It uses the same row walk, padding and
    ''' alignment as the invoice builder. It returns "0" when a connection cannot be opened and "1"
    ''' when the format cannot be read. The row loop has no Catch, so errors there reach the caller
    ''' as exceptions.
    ''' </summary>
    Function ImprimirVale(ByVal SQLserver As String, ByVal NumVale As Integer, ByVal TipoVale As Integer) As String
        Dim Buffer As String = ""
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim Reader2 As SqlClient.SqlDataReader
        Dim Cmd2 As SqlClient.SqlCommand
        Dim SQL As String
        Dim NumFormatoVale As Integer, TamañoVale As Integer
        Dim i As Integer
        Dim Renglon As Integer, Columna As Integer, Inicial As String, Final As String, Renglones() As String
        Dim Descripcion As String
        Dim Tamaño As Integer, Alineacion As Integer, y As Integer, k As Integer, CodigoBarras As String
        Dim Campo As String, ColumnaEnCampo As Integer, Substr As String, Artic As Integer
        Dim n1 As Integer, n2 As Integer, k1 As Integer, m As Integer, s As Integer, v1 As Integer, v2 As Integer, ca As Integer
        Dim Linea As Integer, AlineacionCampo As Integer, TamañoCampo As Integer, Razon() As String
        Conn = Nothing
        Cmd = New SqlClient.SqlCommand
        Reader = Nothing
        Cmd2 = New SqlClient.SqlCommand
        SQL = ""
        Renglones = Nothing
        Try
            Conn = New SqlClient.SqlConnection(SQLserver)
            Conn.Open()
            Cmd.Connection = Conn
            Cmd2.Connection = New SqlClient.SqlConnection(SQLserver)
            Cmd2.Connection.Open()
        Catch
            Return "0"
        End Try
        Try
            ' Select * must yield TamañoVale, Inicio and the values n1, n2, k, m, s, v1, v2 and c,
            ' which are kept only to build the barcode element.
            SQL = "Select * From TTFormatoVale Where NumFormatoVale = (Select NumFormatoVale From TProductos Where Producto = " & TipoVale.ToString & ") "
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader()
            Reader.Read()
            NumFormatoVale = Reader("NumFormatoVale")
            TamañoVale = Reader("TamañoVale")
            n1 = Reader("n1")
            n2 = Reader("n2")
            k1 = Reader("k")
            m = Reader("m")
            s = Reader("s")
            v1 = Reader("v1")
            v2 = Reader("v2")
            ca = Reader("c")
            Try
                Renglones = Split(Reader("Inicio"), ",")
            Catch

            End Try
            Reader.Close()
        Catch
            Conn.Close()
            Cmd2.Connection.Close()
            Return "1"
        End Try
        Try
            For i = 0 To UBound(Renglones)
                Buffer = Buffer & Chr(Renglones(i))
            Next
        Catch

        End Try
        ' Follows the same rules as the invoice rows: Linea tracks the next free column, Space
        ' throws if an element starts before it, and each row ends with CR-LF. Nothing here
        ' advances i.
        For i = 1 To TamañoVale
            SQL = "Select Cuantos = (Select Count(*) From TPosVale Where NumFormatoVale = " & NumFormatoVale.ToString & " and Renglon = " & i.ToString & "), " & _
            "Descripcion, Renglon, Columna, Tamaño, Alineacion, Tipo, Seleccionar, Tabla, Igual " & _
            "From TPosVale Inner Join TElementosVale on TPosVale.NumElementoVale = TElementosVale.NumElementoVale " & _
            "Where NumFormatoVale = " & NumFormatoVale.ToString & " and Renglon = " & i.ToString & " Order By Columna"
            Cmd.CommandText = SQL
            Reader = Cmd.ExecuteReader
            Linea = 0
            Do While Reader.Read()
                Descripcion = Reader("Descripcion")
                Select Case Reader("Tipo")
                    Case 1
                        Select Case Trim(Reader("Tabla"))
                            ' Vouchers are looked up by NumVale and TipoVale, products by TipoVale
                            ' as Producto, and stations by NumEs > 0, reading the first row
                            ' returned.
                            Case "TVales"
                                SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumVale = " + NumVale.ToString + " and TipoVale = " + TipoVale.ToString
                            Case "TProductos"
                                SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where Producto = " + TipoVale.ToString
                            Case "TEstaciones"
                                SQL = "Select " + Reader("Seleccionar") + " as " + Reader("Igual") + " From " + Reader("Tabla") + " Where NumEs > 0 "
                        End Select
                        Cmd2.CommandText = SQL
                        Reader2 = Cmd2.ExecuteReader
                        Reader2.Read()
                        Buffer = Buffer & Space(Reader("Columna") - Linea)
                        Linea = Reader("Columna") + Reader("Tamaño")
                        If Trim(Reader("Igual")) = "Monto" Then
                            Campo = FormatNumber(Reader2.Item(Trim(Reader("Igual"))), 2)
                        ElseIf Trim(Reader("Igual")) = "RazonSocial" Then
                            Razon = Split(Trim(Reader2.Item(Trim(Reader("Igual")))), "  ")
                            Campo = Razon(0)
                        Else
                            Campo = Trim(Reader2.Item(Trim(Reader("Igual"))))
                        End If
                        AlineacionCampo = Len(Campo)
                        TamañoCampo = Reader("Tamaño")
                        Alineacion = Reader("Alineacion")
                        Select Case Alineacion
                            Case 1
                                If AlineacionCampo < TamañoCampo Then
                                    Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                Else
                                    Buffer = Buffer & Right(Campo, TamañoCampo)
                                End If
                            Case 2
                                If AlineacionCampo < TamañoCampo Then
                                    Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                Else
                                    Buffer = Buffer & Left(Campo, TamañoCampo)
                                End If
                        End Select
                        Reader2.Close()
                    Case 2
                        Select Case Trim(Reader("Descripcion"))
                            Case "Codigo Barras"
                                Buffer = Buffer & Space(Reader("Columna") - Linea)
                                Linea = Reader("Columna") + Reader("Tamaño")
                                ' The barcode text is Chr(27), "(B" and the eight format values
                                ' each as one character, followed by TipoVale padded to 2 digits
                                ' and NumVale padded to 7. For example, TipoVale 3 and NumVale
                                ' 1234 end in "030001234". Alignment counts the control characters
                                ' too, so Tamaño must allow for them.
                                CodigoBarras = Chr(27) & "(B" & Chr(n1) & Chr(n2) & Chr(k1) & Chr(m) & Chr(s) & Chr(v1) & Chr(v2) & Chr(ca) & TipoVale.ToString.PadLeft(2, "0") & NumVale.ToString.PadLeft(7, "0")
                                AlineacionCampo = Len(CodigoBarras)
                                TamañoCampo = Reader("Tamaño")
                                Alineacion = Reader("Alineacion")
                                Select Case Alineacion
                                    Case 1
                                        If AlineacionCampo < TamañoCampo Then
                                            Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & CodigoBarras
                                        Else
                                            Buffer = Buffer & Right(CodigoBarras, TamañoCampo)
                                        End If
                                    Case 2
                                        If AlineacionCampo < TamañoCampo Then
                                            Buffer = Buffer & CodigoBarras & Space(TamañoCampo - AlineacionCampo)
                                        Else
                                            Buffer = Buffer & Left(CodigoBarras, TamañoCampo)
                                        End If
                                End Select
                        End Select
                    Case 3
                        Buffer = Buffer & Space(Reader("Columna") - Linea)
                        Linea = Reader("Columna") + Reader("Tamaño")
                        Campo = Trim(Reader("Descripcion"))
                        AlineacionCampo = Len(Campo)
                        TamañoCampo = Reader("Tamaño")
                        Alineacion = Reader("Alineacion")
                        Select Case Alineacion
                            Case 1
                                If AlineacionCampo < TamañoCampo Then
                                    Buffer = Buffer & Space(TamañoCampo - AlineacionCampo) & Campo
                                Else
                                    Buffer = Buffer & Right(Campo, TamañoCampo)
                                End If
                            Case 2
                                If AlineacionCampo < TamañoCampo Then
                                    Buffer = Buffer & Campo & Space(TamañoCampo - AlineacionCampo)
                                Else
                                    Buffer = Buffer & Left(Campo, TamañoCampo)
                                End If
                        End Select
                End Select
            Loop
            Reader.Close()
            ' As in the invoice, both branches add the same CR-LF after each row.
            If i <= TamañoVale Then
                Buffer = Buffer & vbCrLf
            Else
                Buffer = Buffer & vbCrLf
            End If
        Next
        Conn.Close()
        Conn = Nothing
        Cmd2.Connection.Close()
        Return Buffer
    End Function

    ''' <summary>
    ''' Writes the built invoice text to NombreArchivo through the COM Scripting.FileSystemObject.
    ''' It then passes IPComputadoraConImpresora and DescripcionSerie to
    ''' Identificador.PedirImpresionFactura and returns whatever that gives. The file is written and
    ''' closed before that call is made.
    ''' </summary>
    Function GenerarArchivoFactura(ByVal NombreArchivo As String, ByVal DescripcionSerie As String, ByVal CadenaFactura As String, ByVal IPComputadoraConImpresora As String) As String
        Dim fs As Object
        Dim Archivo As Object
        fs = CreateObject("Scripting.FileSystemObject")
        Archivo = fs.CreateTextFile(NombreArchivo)
        Archivo.writeLine(CadenaFactura)
        Archivo.close()
        GenerarArchivoFactura = Identificador.PedirImpresionFactura(IPComputadoraConImpresora, DescripcionSerie)
    End Function

    ''' <summary>
    ''' Spells a whole number from 0 to 999 in Spanish capitals for xintoletras. 100 alone is
    ''' "CIEN", and larger hundreds use centenas. The remainder below 100 is "VEINTE" for 20 and
    ''' unidades up to 15. Otherwise it is the tens word, with the unit joined directly for 16 to 19
    ''' and 21 to 29 (DIECI, VEINTI), or after " Y " from 31 up. For example, 17 gives "DIECISIETE"
    ''' and 245 gives "DOSCIENTOS  CUARENTA Y CINCO". The result carries extra spaces, and 0 gives a
    ''' single space.
    ''' </summary>
    Private Function xxintoletras(ByVal valor As Double) As String
        Dim unidades(15) As String
        Dim decenas(9) As String
        Dim centenas(9) As String
        Dim temp As Double
        Dim letras As String
        unidades(1) = "UN"
        unidades(2) = "DOS"
        unidades(3) = "TRES"
        unidades(4) = "CUATRO"
        unidades(5) = "CINCO"
        unidades(6) = "SEIS"
        unidades(7) = "SIETE"
        unidades(8) = "OCHO"
        unidades(9) = "NUEVE"
        unidades(10) = "DIEZ"
        unidades(11) = "ONCE"
        unidades(12) = "DOCE"
        unidades(13) = "TRECE"
        unidades(14) = "CATORCE"
        unidades(15) = "QUINCE"
        decenas(1) = "DIECI"
        decenas(2) = "VEINTI"
        decenas(3) = "TREINTA"
        decenas(4) = "CUARENTA"
        decenas(5) = "CINCUENTA"
        decenas(6) = "SESENTA"
        decenas(7) = "SETENTA"
        decenas(8) = "OCHENTA"
        decenas(9) = "NOVENTA"
        centenas(1) = "CIENTO"
        centenas(2) = "DOSCIENTOS"
        centenas(3) = "TRESCIENTOS"
        centenas(4) = "CUATROCIENTOS"
        centenas(5) = "QUINIENTOS"
        centenas(6) = "SEISCIENTOS"
        centenas(7) = "SETECIENTOS"
        centenas(8) = "OCHOCIENTOS"
        centenas(9) = "NOVECIENTOS"
        If valor = 100 Then
            letras = " CIEN"
        Else
            letras = " "
            Dim w_c, w_d, w_u As Double
            ' The \ operator rounds its Double operand to a whole number before dividing, so
            ' callers pass whole values. For example, 245 gives w_c 2, w_u 45, w_d 4 and temp 5.
            w_c = valor \ 100
            w_u = valor - w_c * 100
            w_d = valor \ 10 - w_c * 10
            temp = valor - w_d * 10 - w_c * 100
            If w_c > 0 Then letras = letras & centenas(w_c) & " "
            If w_u > 0 Then
                If w_u = 20 Then
                    letras = letras & " VEINTE "
                ElseIf w_u < 16 Then
                    letras = letras & unidades(w_u)
                Else
                    letras = letras & " " & decenas(w_d)
                    If (w_d > 2 And temp <> 0) Then letras = letras & " Y "
                    If temp > 0 Then letras = letras & unidades(temp)
                End If
            End If
        End If
        xxintoletras = letras
    End Function

    ''' <summary>
    ''' Spells a whole peso amount by splitting it into millions, thousands and the rest, each below
    ''' 1000 spelled by xxintoletras. A count of one uses "UN MILLON" or "MIL"; for example, 1234
    ''' gives "MIL" then "DOSCIENTOS TREINTA Y CUATRO". 0 gives "CERO" and 1 gives "UN", other
    ''' values below 1 give no words, and " PESOS " is always appended.
    ''' </summary>
    Private Function xintoletras(ByVal numero As Double) As String
        Dim letras As String = ""
        If numero = 0 Then
            letras = "CERO"
        ElseIf numero = 1 Then
            letras = "UN"
        ElseIf numero > 1 Then
            letras = " "
            numero = Math.Abs(numero)
            Dim w_mm, w_m, w_c As Double
            w_mm = numero \ 1000000
            w_m = (numero - (w_mm * 1000000)) \ 1000
            w_c = numero - ((w_mm * 1000000) + (w_m * 1000))

            If w_mm = 1 Then
                letras = letras & " UN MILLON "
            ElseIf w_mm > 1 Then
                letras = letras & xxintoletras(w_mm) & " MILLONES "
            End If

            If w_m = 1 Then
                letras = letras & " MIL "
            ElseIf w_m > 1 Then
                letras = letras & xxintoletras(w_m) & " MIL "
            End If

            If w_c > 0 Then letras = letras & xxintoletras(w_c)
        End If
        xintoletras = letras & " PESOS "
    End Function

    ''' <summary>
    ''' Turns Monto.ToString into the amount in words. The part up to the period, period included,
    ''' goes to xintoletras, which receives it as a number, and the fraction times 100 becomes the
    ''' cents. For example, "1234.5" gives the words for 1234, " PESOS " and "50/100 M.N.", while
    ''' "1234.05" gives "05/100". With no period the cents are "00", and only a period is recognized
    ''' as the separator.
    ''' </summary>
    Private Function decimales(ByVal valor As String) As String
        Dim letras As String
        Dim en_decimales As String
        Dim dec As Integer
        Dim esep As Integer
        Dim ltotal As Integer = Len(valor)
        Dim [cdec] As Integer
        esep = InStr(1, valor, ".")
        If esep > 0 Then
            letras = Left(valor, esep)
            ' The fraction text keeps its leading period, such as ".5", and multiplying converts
            ' it to a number. The Integer result is rounded, so more than two decimals become
            ' whole cents.
            dec = Right(valor, ltotal - esep + 1) * 100
            If dec < 10 Then
                en_decimales = "0" & dec.ToString
            Else
                en_decimales = dec.ToString
            End If
        Else
            letras = valor
            en_decimales = "00"
        End If
        decimales = xintoletras(letras) + " " + en_decimales + "/100 M.N."
    End Function
    ''' <summary>
    ''' Tells whether NumeroTickets fit in NumeroRenglones lines of Tamaño characters at 8
    ''' characters per ticket; Tamaño -1 means no limit. Tamaño / 8 is a Double division rounded to
    ''' nearest when stored in an Integer, so 30 gives 4 per line and 20 gives 2. For example, 4 per
    ''' line over 3 lines holds 12, so 13 tickets return False.
    ''' </summary>
    Function CabenTicketsEnRenglones(ByVal NumeroTickets As Integer, ByVal NumeroRenglones As Integer, ByVal Tamaño As Integer) As Boolean
        If Tamaño = -1 Then
            CabenTicketsEnRenglones = True
            Exit Function
        End If
        Dim CabenEnUnRenglon As Integer
        CabenEnUnRenglon = Tamaño / 8
        If (CabenEnUnRenglon * NumeroRenglones) < NumeroTickets Then
            CabenTicketsEnRenglones = False
        Else
            CabenTicketsEnRenglones = True
        End If
    End Function

    ''' <summary>
    ''' Appends one line, prefixed with the time as day-month-year and hours:minutes:seconds on a
    ''' 24-hour clock, to a log file named by the current day. Month and day are padded to two
    ''' digits, so month 3 appears as 03.
    ''' </summary>
    Sub EscribirENBitacora(ByVal Cadena As String)
        Dim NombreArchivo As String
        Dim Ahora As Date = DateTime.Now()
        NombreArchivo = "C:\Inetpub\wwwroot\privivan\bitacora\bitFACTURARAPIDA" & _
        Ahora.Year.ToString & Ahora.Month.ToString.PadLeft(2, "0") & _
        Ahora.Day.ToString.PadLeft(2, "0") & ".txt"
        NombreArchivo = NombreArchivo.Replace("/", "")
        EscribirENArchivo(NombreArchivo, Ahora.ToString("dd-MM-yyyy HH:mm:ss") & " " & Cadena, False)
    End Sub

    ''' <summary>
    ''' Writes one line to NombreArchivo, replacing the file when CrearNuevo is True and appending
    ''' otherwise. AppendText creates a missing file, and CreateText is tried if appending fails.
    ''' Every error is ignored, so logging never stops the caller, and the writer is closed after
    ''' each line.
    ''' </summary>
    Sub EscribirENArchivo(ByVal NombreArchivo As String, ByVal Cadena As String, ByVal CrearNuevo As Boolean)
        Dim fs As IO.StreamWriter
        Try
            If CrearNuevo = True Then
                fs = System.IO.File.CreateText(NombreArchivo)
            Else
                Try
                    fs = System.IO.File.AppendText(NombreArchivo)
                Catch
                    fs = System.IO.File.CreateText(NombreArchivo)
                End Try

            End If
            fs.WriteLine(Cadena)
            fs.Close()
        Catch
        End Try

    End Sub
End Module
