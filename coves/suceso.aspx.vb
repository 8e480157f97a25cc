''' <summary>
''' Shows the details of one Windows event log entry, chosen by an index and a log type from the
''' request. On first load the index is stored in LSucesoID and passed to BuscaSuceso, which scans
''' the chosen log and fills the labels, image and message box. The arrow buttons ask BuscaSuceso
''' for the next or previous index and move LSucesoID only when that entry exists. LSucesoID's text,
''' kept in view state, is the state shared across postbacks.
''' </summary>
Public Class suceso
    Inherits System.Web.UI.Page
    Protected WithEvents LSucesoID As System.Web.UI.WebControls.Label
    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents LFecha As System.Web.UI.WebControls.Label
    Protected WithEvents LOrigen As System.Web.UI.WebControls.Label
    Protected WithEvents BtnArriba As System.Web.UI.WebControls.ImageButton
    Protected WithEvents LHora As System.Web.UI.WebControls.Label
    Protected WithEvents LCategoria As System.Web.UI.WebControls.Label
    Protected WithEvents LTipo As System.Web.UI.WebControls.Label
    Protected WithEvents LIDSuceso As System.Web.UI.WebControls.Label
    Protected WithEvents BtnAbajo As System.Web.UI.WebControls.ImageButton
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents LEquipo As System.Web.UI.WebControls.Label
    Protected WithEvents CMensaje As System.Web.UI.WebControls.TextBox
    Protected WithEvents Imagen As System.Web.UI.WebControls.Image

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the first request reads the query string, because Page_Load runs before the click
        ' handlers and re-reading here would reset every navigation step.
        If Not Page.IsPostBack Then
            LSucesoID.Text = Request.Item("IDSuceso")
            BuscaSuceso(LSucesoID.Text)
        End If
    End Sub

    ''' <summary>
    ''' Returns True after filling the controls when an entry matches, and False when none matches
    ''' or the index is zero or negative; on False the controls keep their previous values.
    ''' </summary>
    Protected Function BuscaSuceso(ByVal IDSuceso As Integer) As Boolean
        Dim logs() As EventLog
        Dim i, j As Integer
        Dim NombreLog, DescripcionLog As String

        If IDSuceso > 0 Then
            logs = EventLog.GetEventLogs()
            ' "1" picks the Application log and "2" the Security log. Both the Spanish display
            ' name and the English name are kept because the test below accepts either.
            Select Case Request.Item("TipoSuceso")
                Case "1"
                    DescripcionLog = "Aplicación"
                    NombreLog = "Application"
                Case "2"
                    DescripcionLog = "Seguridad"
                    NombreLog = "Security"
            End Select
            For i = 0 To logs.Length - 1
                If logs(i).LogDisplayName = DescripcionLog Or logs(i).LogDisplayName = NombreLog Then
                    ' Walks from the last entry back to the first and returns at the first match.
                    For j = logs(i).Entries.Count - 1 To 0 Step -1
                        ' Matches on Index, the entry's position in the log, not on EventID, which
                        ' LIDSuceso later shows. For example, an entry with Index 57 and EventID
                        ' 1000 is found by passing 57.
                        If logs(i).Entries(j).Index.ToString = IDSuceso.ToString Then
                            Dim Suceso As String
                            Suceso = logs(i).Entries(j).EntryType.ToString
                            ' Entry types not listed keep the image from the previous lookup.
                            Select Case Suceso
                                Case "Error"
                                    Imagen.ImageUrl = "/coves/design/Error.gif"
                                Case "Information", "Información"
                                    Imagen.ImageUrl = "/coves/design/Informacion.gif"
                                Case "Warning", "Advertencia"
                                    Imagen.ImageUrl = "/coves/design/Advertencia.gif"
                            End Select
                            LTipo.Text = logs(i).Entries(j).EntryType.ToString
                            LFecha.Text = logs(i).Entries(j).TimeGenerated.ToShortDateString
                            LHora.Text = logs(i).Entries(j).TimeGenerated.ToShortTimeString
                            LOrigen.Text = Server.HtmlEncode(logs(i).Entries(j).Source)
                            LCategoria.Text = Server.HtmlEncode(logs(i).Entries(j).Category)
                            LIDSuceso.Text = logs(i).Entries(j).EventID.ToString
                            ' Reading UserName may throw, so the label falls back to a fixed text
                            ' and the page still loads.
                            Try
                                LUsuario.Text = Server.HtmlEncode(logs(i).Entries(j).UserName)
                            Catch
                                LUsuario.Text = "No Disponible"
                            End Try
                            LEquipo.Text = Server.HtmlEncode(logs(i).Entries(j).MachineName)
                            CMensaje.Text = logs(i).Entries(j).Message


                            Return True
                        End If
                    Next
                End If
            Next

            'Si llego a este punto no encontro el suceso
            Return False
        End If
    End Function

    Private Sub BtnArriba_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnArriba.Click
        ' Searches for the next index first and advances LSucesoID only on a hit, so a miss keeps
        ' the current entry on screen.
        If BuscaSuceso(CInt(LSucesoID.Text) + 1) Then
            LSucesoID.Text = (CInt(LSucesoID.Text) + 1).ToString
        Else
            Mensaje.ShowMessage("No se encontro el Suceso Siguiente")
        End If
    End Sub

    Private Sub BtnAbajo_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles BtnAbajo.Click
        ' From index 1 this passes 0, which BuscaSuceso rejects, so the message is shown.
        If BuscaSuceso(CInt(LSucesoID.Text) - 1) Then
            LSucesoID.Text = (CInt(LSucesoID.Text) - 1).ToString
        Else
            Mensaje.ShowMessage("No se encontro el Suceso Anterior")
        End If
    End Sub
End Class
