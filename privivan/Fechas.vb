' Date and time texts as the pages show them and as the SQL reads them after Set DateFormat dmy:
' day/month/year, 24-hour time.
Public Module Fechas
    Private ReadOnly Formatos() As String = {"yyyy-MM-dd", "yyyy/MM/dd", "dd/MM/yyyy", "dd-MM-yyyy", "d/M/yyyy", "d-M-yyyy", _
        "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm", "yyyy-MM-dd HH:mm:ss"}

    ' A date from a Date, or from a text in any of the orders the pages use.
    Private Function ADate(ByVal fecha As Object) As Date
        If TypeOf fecha Is Date Then Return CDate(fecha)
        Dim texto As String = CStr(fecha).Trim()
        Dim resultado As Date
        If Date.TryParseExact(texto, Formatos, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, resultado) Then Return resultado
        Return CDate(texto)
    End Function

    ' "ymd": yyyy-mm-dd, for the date inputs; "dmy": dd/mm/yyyy, for SQL.
    Public Function FormatoFecha(ByVal fecha As Object, ByVal formato As String) As String
        If formato = "ymd" Then Return ADate(fecha).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        Return ADate(fecha).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Two-digit hours and minutes, which the pages join as hhmm.
    Public Function Horas(ByVal fecha As Date) As String
        Return fecha.Hour.ToString("00")
    End Function

    Public Function Minutos(ByVal fecha As Date) As String
        Return fecha.Minute.ToString("00")
    End Function

    ' hhmm (or hmm) as hh:mm.
    Public Function Hora5(ByVal hhmm As String) As String
        Dim texto As String = Trim(hhmm & "").PadLeft(4, "0"c)
        Return texto.Substring(0, 2) & ":" & texto.Substring(2, 2)
    End Function

    ' dd/mm/yyyy hh:mm:ss.
    Public Function FechaHora(ByVal fecha As Object) As String
        Return ADate(fecha).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
