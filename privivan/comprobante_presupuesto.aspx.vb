''' <summary>
''' Page class for a budget voucher. It declares the label controls that the page markup supplies
''' and the form that holds them, and it does nothing when the page initialises. No value is
''' assigned to any label within this class.
''' </summary>
Public Class comprobante_presupuesto
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    ''' <summary>
    ''' The six labels ending in ES (RazonSocial, Direccion, Ciudad, Telefono, RFC, Fax) match the
    ''' unsuffixed set declared below, so the voucher shows two parallel blocks of the same fields.
    ''' </summary>
    Protected WithEvents LRazonSocialES As System.Web.UI.WebControls.Label
    Protected WithEvents LDireccionES As System.Web.UI.WebControls.Label
    Protected WithEvents LCiudadES As System.Web.UI.WebControls.Label
    Protected WithEvents LTelefonoES As System.Web.UI.WebControls.Label
    Protected WithEvents LRFCES As System.Web.UI.WebControls.Label
    Protected WithEvents LFaxES As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' LTipoMov, LFecha and LUsuario form a header group that is separate from both party blocks.
    ''' </summary>
    Protected WithEvents LTipoMov As System.Web.UI.WebControls.Label
    Protected WithEvents LFecha As System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents LRazonSocial As System.Web.UI.WebControls.Label
    Protected WithEvents LDireccion As System.Web.UI.WebControls.Label
    Protected WithEvents LCiudad As System.Web.UI.WebControls.Label
    Protected WithEvents LTelefono As System.Web.UI.WebControls.Label
    Protected WithEvents LRFC As System.Web.UI.WebControls.Label
    Protected WithEvents LFax As System.Web.UI.WebControls.Label
    Protected WithEvents LDatos As System.Web.UI.WebControls.Label
    Protected WithEvents LNombre As System.Web.UI.WebControls.Label
    Protected WithEvents LPlacas As System.Web.UI.WebControls.Label
    Protected WithEvents LFolio As System.Web.UI.WebControls.Label
    Protected WithEvents LDescripcion As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' LPresupuestoAnt and LPresupuesto sit side by side, so two budget figures can be shown
    ''' together.
    ''' </summary>
    Protected WithEvents LPresupuestoAnt As System.Web.UI.WebControls.Label
    Protected WithEvents LPresupuesto As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Each protected field is tied to the server control in the markup whose ID matches the field
    ''' name.
    ''' </summary>
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Unlike Page_Init in clean, this handler does not call InitializeComponent, and it has no
    ''' body.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    End Sub

#End Region

End Class
