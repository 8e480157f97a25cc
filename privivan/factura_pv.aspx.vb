Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.HttpRequest
Imports System.Web.UI.WebControls
Imports System.Web.UI.HTMLControls

Partial Class factura_pv

    Inherits System.Web.UI.Page

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Guardando ID Session para validaciones
        Try
            Session("CadenaLID") = Identificador.ObtenerCadenaLID(Request.ServerVariables("REMOTE_ADDR"))
            Session("idenvalidar") = Identificador.ObtenerIdentificador(Application("Conexion"), Session("IDSession"), Session("idenvalidar"), Request("idenvalidar2"), 1)
            idenvalidar.Value = Session("idenvalidar")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            Session("adaptador") = Session("IDSession")
            adaptador.Value = CStr(Session("adaptador"))
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=1100&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try
        '****************************************************************


        '****************************
        '**** Configuracion Form ****
        '****************************
        Dim Comando As SqlCommand   'Variable que guardara la conexion con la cadena SELECT
        Dim Conexion As SqlConnection = Nothing  'Variable que guardara la conexion abierta con la base de 
        Comando = New SqlCommand()  'Igualando Variable que guardara la conexion con la cadena SELECT a la instruccion SqlCommand
        Dim DatosDR As SqlDataReader = Nothing 'DataReader para obtener los datos del grid
        Dim CadenaSQL As String = ""    'Variable para guardar la cadena SQL que se utilizara en la pagina
        Dim Cadena As String = Application("Conexion")  'Variable que guardara Conexion a la base de datos

        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=" & Request("NumEmpresa")
            Response.Redirect("/privivan/facturacion/selecciona_serie.aspx?Opcion=99")
        End If

        If Session("NumSerie2") = "1" Then
            BtnCambiarSerie.Visible = True
        Else
            BtnCambiarSerie.Visible = False
        End If

        CNumEmpresa.Text = Request("NumEmpresa")

        Try
            'Creando Conexion ABIERTA
            Conexion = New SqlConnection(Cadena)
            Conexion.Open()

            Comando.Connection = Conexion

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim Permiso As New ClassSelvoto
        Dim Estado As Integer
        Estado = Permiso.Permiso(Application("Conexion"), Session("idenvalidar"), 99)

        Select Case Estado
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Factura PV"
                Session("mensaje3") = "Opcion: Facturacion Tickets"
                Session("mensaje4") = ""
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
            Case 1
                LUsuario.Text = Permiso.SobreNombre
                CNumUsuario.Text = Permiso.NumUsuario
            Case 2
                Session("mensaje1") = "Usuario Suspendido"
                Session("mensaje2") = "Pongase en Contacto con"
                Session("mensaje3") = "el Administrador del Sistema"
                Session("mensaje4") = ""
                Response.Redirect("/privivan/selvoto_operacion.aspx?mensaje=1")
        End Select

        CNumEmpresa.Text = Request("NumEmpresa")

        If Session("NumSerie1") = "" Then
            Session("Regresar") = "/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=" & Request("NumEmpresa")
            Response.Redirect("/privivan/facturacion/selecciona_serie.aspx?Opcion=99")
        End If

        If Session("NumSerie2") = "1" Then
            BtnCambiarSerie.Visible = True
        Else
            BtnCambiarSerie.Visible = False
        End If

        'Seleccionando datos del Folio
        Try
            'Construyendo Cadena SQL
            CadenaSQL = "Select 	NumSerie, Descripcion, NumFacturaSerie " & _
                        "From TSeriesFact " & _
                        "Where NumSerie = " + Session("NumSerie1")

            'Ejecutando Comando a la Base de Datos
            Comando.CommandText = CadenaSQL
            'Igualando DataReader con la informacion recibida de la base de datos
            DatosDR = Comando.ExecuteReader()
            'Obteniendo el primer valor del DataReader

            DatosDR.Read()

            CNumFactura.Text = DatosDR("NumFacturaSerie")
            CNumSerie.Text = DatosDR("NumSerie")
            CDescripcionSerie.Text = DatosDR("Descripcion")
            LNumFactura.Text = DatosDR("Descripcion") + DatosDR("NumFacturaSerie").ToString
            DatosDR.Close()
        Catch
            Session("Regresar") = "/privivan/facturacion/factura_pv/factura_pv.aspx?NumEmpresa=" & Request("NumEmpresa") & "&NumMov=" & Request("NumMov") & "&VentaContado=" & Request("VentaContado")
            Response.Redirect("/privivan/facturacion/selecciona_serie.aspx")
        End Try


        
        If Not Page.IsPostBack Then

            BtnRealizarFactura.Attributes.Add("onclick", "javascript:this.value='ESPERE.....';this.style.backgroundColor='red';")

            Session("RealizandoFactura") = "NO"

            'Seleccionando Fechas de Caducidad de Movimientos y Tipos de Productos del Usuario
            Try
                CadenaSQL = "Select FechaCadMovs, TiposProductos " & _
                            "From TUsuarios Where NumUsuario = " & CNumUsuario.Text

                'Ejecutando Comando a la Base de Datos
                Comando.CommandText = CadenaSQL
                'Igualando DataReader con la informacion recibida de la base de datos
                DatosDR = Comando.ExecuteReader()
                'Obteniendo el primer valor del DataReader

                DatosDR.Read()

                CFechaCaducidad.Text = DatosDR("FechaCadMovs")

                'Descomponiendo el campo TiposProductos que muestra si el usuario podra facturar productos, combustibles, prepagos o servicios
                Dim Tipos As String 'Variable que almacenara los tipos a los que el usuario tiene acceso
                Tipos = Trim(DatosDR("TiposProductos")) '"0111" por ejemplo

                'Generando la fecha de caducidad real, agregando la cantidad de dias indicados a la fecha actual
                CFechaCaducidad.Text = DateDiff(DateInterval.Minute, CDate("28-01-1979"), CDate(CFechaCaducidad.Text))
                CFechaCaducidad.Text = Fechas.FechaHora(DateAdd(DateInterval.Minute, -CFechaCaducidad.Text, Now))

                'Pasando True a los controles de los Tipos de Productos que el usuario puede facturar
                'Productos
                If Mid(Tipos, 1, 1) = "1" Then
                    CProductos.Text = "True"
                    If Session("TiposProductos") <> "" Then 'Añade una coma en caso de encontrarse un registro mas indicando los tipos que se facturaran
                        Session("TiposProductos") = Session("TiposProductos") + ","
                    End If
                    Session("TiposProductos") = Session("TiposProductos") + "0"
                Else
                    CProductos.Text = "False"
                End If

                'Combustibles
                If Mid(Tipos, 2, 1) = "1" Then
                    CCombustibles.Text = "True"
                    If Session("TiposProductos") <> "" Then 'Añade una coma en caso de encontrarse un registro mas indicando los tipos que se facturaran
                        Session("TiposProductos") = Session("TiposProductos") + ","
                    End If
                    Session("TiposProductos") = Session("TiposProductos") + "1"
                Else
                    CCombustibles.Text = "False"
                End If

                'Vales
                If Mid(Tipos, 3, 1) = "1" Then
                    CVales.Text = "True"
                    If Session("TiposProductos") <> "" Then 'Añade una coma en caso de encontrarse un registro mas indicando los tipos que se facturaran
                        Session("TiposProductos") = Session("TiposProductos") + ","
                    End If
                    Session("TiposProductos") = Session("TiposProductos") + "2"
                Else
                    CVales.Text = "False"
                End If

                'Servicios
                If Mid(Tipos, 4, 1) = "1" Then
                    CServicios.Text = "True"
                    If Session("TiposProductos") <> "" Then 'Añade una coma en caso de encontrarse un registro mas indicando los tipos que se facturaran
                        Session("TiposProductos") = Session("TiposProductos") + ","
                    End If
                    Session("TiposProductos") = Session("TiposProductos") + "3"
                Else
                    CServicios.Text = "False"
                End If


            Catch
                CProductos.Text = "False"
                CCombustibles.Text = "False"
                CVales.Text = "False"
                CServicios.Text = "False"
            Finally
                DatosDR.Close()
            End Try


            'Obteniendo el Numero de Estacion de Selvoto del kiosko donde se encuentra el usuario
            Try
                CadenaSQL = "Select NumEs From TEstacionesTrabajo " & _
                            "Where Identificador = '" + Session("adaptador") + "'"

                Comando.CommandText = CadenaSQL
                DatosDR = Comando.ExecuteReader()
                DatosDR.Read()

                CNumEs.Text = DatosDR("NumEs")

                DatosDR.Close()
            Catch
            Finally
                DatosDR.Close()
            End Try


            'Llenando el combo de Tipos de Pago
            Try
                CadenaSQL = "Select * From TTPago "


                Comando.CommandText = CadenaSQL
                DatosDR = Comando.ExecuteReader()

                CTipoPago.DataTextField = "Descripcion"
                CTipoPago.DataValueField = "TipoPago"
                CTipoPago.DataSource = DatosDR
                CTipoPago.DataBind()

                CTipoPago.SelectedIndex = 2

            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=68&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
            Finally
                DatosDR.Close()
            End Try


            'Seleccionando el Numero de la Empresa segun la Serie que se le dio de Alta
            Try
                CadenaSQL = "Select NumEmpresa, RazonSocial, RFC, FechaUltFact, Siglas, " & _
                                "Direccion=LTrim(RTrim(Direccion))+' '+LTrim(RTrim(Colonia))+', '+Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) " & _
                                "From TEmpresas Where NumEmpresa = @NumEmpresa"

                'Ejecutando Comando a la Base de Datos
                Comando.CommandText = CadenaSQL
                Comando.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                'Igualando DataReader con la informacion recibida de la base de datos
                DatosDR = Comando.ExecuteReader()
                'Obteniendo el primer valor del DataReader

                DatosDR.Read()

                CNumEmpresa.Text = DatosDR("NumEmpresa")
                LRazonSocial.Text = DatosDR("RazonSocial")
                LSiglas.Text = DatosDR("Siglas")
                LRFC.Text = DatosDR("RFC")
                LDireccion.Text = DatosDR("Direccion")
                LFechaEmision.Text = FormatDateTime(Now, DateFormat.ShortDate)


            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=160&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
            Finally
                DatosDR.Close()
            End Try

            LlenarDatosEmpresa()
            'Focus al TextBox código de Barras
            CBuscarProducto.Attributes.Add("onkeypress", "javascript: submitbuscar('BtnBuscar');")
            'Focus a la Cantidad
            CProducto.Attributes.Add("onfocus", "javascript: cambiaFocus('CProducto');")

            'Configuracion para imprimir la factura electronica
            If IsNothing(Session("ChkImprimirFactura")) Or Session("ChkImprimirFactura") = True Then
                ChkImprimirFactura.Checked = True
            Else
                ChkImprimirFactura.Checked = False
            End If

            'Focus al TextBox Codigo de Barras
            Javascript.SetFocusControl("CBuscarProducto", Me.Page)


        End If

        Conexion.Close()
        Conexion = Nothing

        '*************************************************************************************
        'VERIFICANDO EL IVA ACTUAL***********************************************************
        CIVA.Text = Facturas.DameIVA(Application("Conexion"), LFechaEmision.Text)

        If CInt(CIVA.Text) < 0 Then
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea("No se pudo obtener el valor del IVA", ""))
            'Imprimir Mensaje que no se pudo obtener el valor del IVA
        End If
    End Sub

    Protected Sub LlenarDatosEmpresa()


        '****************************
        '**** Configuracion Form ****
        '****************************
        Dim Comando As SqlCommand   'Variable que guardara la conexion con la cadena SELECT
        Dim Conexion As SqlConnection = Nothing  'Variable que guardara la conexion abierta con la base de 
        Comando = New SqlCommand()  'Igualando Variable que guardara la conexion con la cadena SELECT a la instruccion SqlCommand
        Dim DatosDR As SqlDataReader = Nothing 'DataReader para obtener los datos del grid
        Dim CadenaSQL As String = ""    'Variable para guardar la cadena SQL que se utilizara en la pagina
        Dim Cadena As String = Application("Conexion")  'Variable que guardara Conexion a la base de datos


        Try
            'Creando Conexion ABIERTA
            Conexion = New SqlConnection(Cadena)
            Conexion.Open()

            Comando.Connection = Conexion

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            CadenaSQL = "Select RazonSocial, RFC, Siglas, " & _
                         "Direccion=LTrim(RTrim(Direccion))+' '+LTrim(RTrim(Colonia))+', '+Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) " & _
                         "From TEmpresas Where NumEmpresa = @NumEmpresa"

            'Ejecutando Comando a la Base de Datos
            Comando.CommandText = CadenaSQL
            Comando.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            'Igualando DataReader con la informacion recibida de la base de datos
            DatosDR = Comando.ExecuteReader()
            'Obteniendo el primer valor del DataReader

            DatosDR.Read()

            LRazonSocial.Text = DatosDR("RazonSocial")
            LSiglas.Text = DatosDR("Siglas")
            LRFC.Text = DatosDR("RFC")
            LDireccion.Text = DatosDR("Direccion")
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=" + CNumEmpresa.Text + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
        Finally
            DatosDR.Close()
            Conexion.Close()

            Conexion = Nothing
        End Try

    End Sub

    'Funcion para crear un GridView
    'con las propiedades deseadas
    Public Function CreateDataSource() As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        Dim NoAgregarFila As Boolean = True 'Booleana que asegurara si se insertara una nueva fila con la informacion del producto ha facturar o actualizara una previamente insertada
        Session("ID") = "0" 'El renglon nuevo toma el ID siguiente al del ultimo renglon
        If DatosFactura.Items.Count > 0 Then Session("ID") = (CInt(DatosFactura.Items(DatosFactura.Items.Count - 1).Cells(12).Text) + 1).ToString

        For i = 0 To DatosFactura.Items.Count - 1
            'Verificando que el Prodcuto y su Precio sea diferente al que esta en el grid actual
            If Trim(CProducto.Text) = Trim(DatosFactura.Items(i).Cells(6).Text) And _
               CPrecio.Text = CDbl(Trim(Replace(Replace(DatosFactura.Items(i).Cells(3).Text, "$", ""), ",", ""))) And _
               CIEPS.Text = CDbl(DatosFactura.Items(i).Cells(9).Text) Then 'If que muestra si el producto del grid es el mismo que el que acaba de ingresar o es uno nuevo
                NoAgregarFila = False
                'El Producto ya fue insertado en el GridView y se actualizara su Precio y Cantidad al acumularse una mas la outra vez ahy si es un Producto o Servicio

                If CInt(CProducto.Text) > 3 Then 'Mayor a 1 Combustibles o Vales que ya estan acumulados con su precio Promedio
                    'Creando nueva fila con los datos actualizados
                    dr = dt.NewRow()
                    dr(0) = DatosFactura.Items(i).Cells(0).Text
                    dr(1) = FormatNumber(CInt(DatosFactura.Items(i).Cells(1).Text) + CInt(CCantidad.Text))
                    dr(2) = DatosFactura.Items(i).Cells(2).Text
                    dr(3) = FormatCurrency(DatosFactura.Items(i).Cells(3).Text, 2)
                    dr(4) = FormatCurrency(CDbl(DatosFactura.Items(i).Cells(4).Text) + CDbl(CImporte.Text))
                    dr(5) = DatosFactura.Items(i).Cells(6).Text
                    dr(6) = DatosFactura.Items(i).Cells(7).Text
                    dr(7) = DatosFactura.Items(i).Cells(8).Text
                    dr(8) = DatosFactura.Items(i).Cells(9).Text
                    dr(9) = DatosFactura.Items(i).Cells(10).Text

                    'Sumandole el TotalIVA del grid con el TotalIVA para agregar
                    dr(10) = CDbl(DatosFactura.Items(i).Cells(11).Text) + CImporte.Text / (1 + CIVA.Text / 100) * (CIVA.Text / 100)

                    dr(11) = DatosFactura.Items(i).Cells(12).Text
                    'Agregando Fila
                    dt.Rows.Add(dr)
                    Session("ID") = DatosFactura.Items(i).Cells(12).Text
                Else

                    'Se verifica si el Precio es igual o Promedio para saber si se actualiza en el grid o se agrega una nueva fila
                    If CDbl(CPrecio.Text) = CDbl(DatosFactura.Items(i).Cells(3).Text) Then

                        'Creando nueva fila con los datos actualizados
                        dr = dt.NewRow()
                        dr(0) = DatosFactura.Items(i).Cells(0).Text
                        dr(1) = FormatNumber(CDbl(DatosFactura.Items(i).Cells(1).Text) + CDbl(CCantidad.Text))
                        dr(2) = DatosFactura.Items(i).Cells(2).Text
                        dr(3) = FormatCurrency(DatosFactura.Items(i).Cells(3).Text, 2)
                        dr(4) = FormatCurrency(CDbl(DatosFactura.Items(i).Cells(4).Text) + CDbl(CImporte.Text))
                        dr(5) = DatosFactura.Items(i).Cells(6).Text

                        'Acumulando los NumMovs de ese Combustible separados por Comas
                        dr(6) = DatosFactura.Items(i).Cells(7).Text & "," & CNumMov.Text

                        dr(7) = DatosFactura.Items(i).Cells(8).Text
                        dr(8) = DatosFactura.Items(i).Cells(9).Text

                        'Sumandole el TotalIEPS del grid con el TotalIEPS para agregar
                        dr(9) = CDbl(DatosFactura.Items(i).Cells(10).Text) + CDbl(CTotalIEPS.Text)

                        'Sumandole el TotalIVA del grid con el TotalIVA para agregar
                        dr(10) = CDbl(DatosFactura.Items(i).Cells(11).Text) + CDbl(CTotalIVA.Text)

                        dr(11) = DatosFactura.Items(i).Cells(12).Text
                        CTicketsAgregados.Text = CTicketsAgregados.Text & "," & CNumMov.Text
                        'Agregando Fila
                        dt.Rows.Add(dr)
                        Session("ID") = DatosFactura.Items(i).Cells(12).Text
                    Else
                        NoAgregarFila = True
                    End If

                End If
            Else
                'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
                dr = dt.NewRow()
                dr(0) = DatosFactura.Items(i).Cells(0).Text
                dr(1) = DatosFactura.Items(i).Cells(1).Text
                dr(2) = DatosFactura.Items(i).Cells(2).Text
                dr(3) = DatosFactura.Items(i).Cells(3).Text
                dr(4) = DatosFactura.Items(i).Cells(4).Text
                dr(5) = DatosFactura.Items(i).Cells(6).Text
                dr(6) = DatosFactura.Items(i).Cells(7).Text
                dr(7) = DatosFactura.Items(i).Cells(8).Text
                dr(8) = DatosFactura.Items(i).Cells(9).Text
                dr(9) = DatosFactura.Items(i).Cells(10).Text
                dr(10) = DatosFactura.Items(i).Cells(11).Text
                dr(11) = DatosFactura.Items(i).Cells(12).Text
                dt.Rows.Add(dr)
            End If

        Next i

        'Agregando el Articulo del Grid, GridView o tipo Articulos
        If NoAgregarFila Then
            dr = dt.NewRow()
            dr(0) = CCodigo.Text
            dr(1) = FormatNumber(CCantidad.Text, 2)
            dr(2) = CDescripcion.Text
            dr(3) = FormatCurrency(CPrecio.Text, 2)
            dr(4) = FormatCurrency(CImporte.Text, 2)
            dr(5) = CProducto.Text
            dr(6) = CNumMov.Text
            dr(7) = CTipoProducto.Text
            dr(8) = CIEPS.Text
            dr(9) = CTotalIEPS.Text
            dr(10) = CTotalIVA.Text
            dr(11) = Session("ID")
            CTicketsAgregados.Text = CTicketsAgregados.Text & "," & CNumMov.Text

            'Agregando Fila
            dt.Rows.Add(dr)
        End If

        'Creando DataView para retornar el GridView
        Return New DataView(dt)
    End Function


    Public Function CreateDataSourceAUX() As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        Dim NoAgregarFila As Boolean = True 'Booleana que asegurara si se insertara una nueva fila con la informacion del producto ha facturar o actualizara una previamente insertada

        For i = 0 To DatosFacturaAUX.Items.Count - 1
            'Verificando que el Prodcuto y su Precio sea diferente al que esta en el grid actual

            Dim numMovs As Array, numMovsMismoTipo As Boolean
            numMovs = Split(DatosFacturaAUX.Items(i).Cells(7).Text, ",")
            If CNumMov.Text = "0" Then
                If numMovs(0) = "0" Then
                    numMovsMismoTipo = True
                Else
                    numMovsMismoTipo = False
                End If
            Else
                If CInt(numMovs(0)) > 0 Then
                    numMovsMismoTipo = True
                Else
                    numMovsMismoTipo = False
                End If
            End If


            If Trim(CProducto.Text) = Trim(DatosFacturaAUX.Items(i).Cells(6).Text) And _
                numMovsMismoTipo And _
                Trim(CPrecio.Text) = Trim(Replace(Replace(DatosFacturaAUX.Items(i).Cells(3).Text, "$", ""), ",", "")) And _
                CIEPS.Text = DatosFacturaAUX.Items(i).Cells(9).Text Then 'If que muestra si el producto del grid es el mismo que el que acaba de ingresar o es uno nuevo
                NoAgregarFila = False

                'El Producto ya fue insertado en el GridView y se actualizara su Precio y Cantidad al acumularse una mas la outra vez ahy si es un Producto o Servicio

                If CInt(CProducto.Text) > 3 Then 'Mayor a 1 Combustibles o Vales que ya estan acumulados con su precio Promedio
                    'Creando nueva fila con los datos actualizados
                    dr = dt.NewRow()
                    dr(0) = DatosFacturaAUX.Items(i).Cells(0).Text
                    dr(1) = FormatNumber(CInt(DatosFacturaAUX.Items(i).Cells(1).Text) + CInt(CCantidad.Text))
                    dr(2) = DatosFacturaAUX.Items(i).Cells(2).Text
                    dr(3) = FormatCurrency(DatosFacturaAUX.Items(i).Cells(3).Text, 2)
                    dr(4) = FormatCurrency(CDbl(DatosFacturaAUX.Items(i).Cells(4).Text) + CDbl(CImporte.Text))
                    dr(5) = DatosFacturaAUX.Items(i).Cells(6).Text
                    dr(6) = DatosFacturaAUX.Items(i).Cells(7).Text
                    dr(7) = DatosFacturaAUX.Items(i).Cells(8).Text
                    dr(8) = DatosFacturaAUX.Items(i).Cells(9).Text
                    dr(9) = DatosFacturaAUX.Items(i).Cells(10).Text

                    'Sumandole el TotalIVA del grid con el TotalIVA para agregar
                    dr(10) = CDbl(DatosFacturaAUX.Items(i).Cells(11).Text) + CImporte.Text / (1 + CIVA.Text / 100) * (CIVA.Text / 100)

                    dr(11) = DatosFacturaAUX.Items(i).Cells(12).Text
                    'Agregando Fila
                    dt.Rows.Add(dr)
                Else

                    'Se verifica si el Precio es igual o Promedio para saber si se actualiza en el grid o se agrega una nueva fila
                    If CDbl(CPrecio.Text) = CDbl(DatosFacturaAUX.Items(i).Cells(3).Text) Then

                        'Creando nueva fila con los datos actualizados
                        dr = dt.NewRow()
                        dr(0) = DatosFacturaAUX.Items(i).Cells(0).Text
                        dr(1) = FormatNumber(CDbl(DatosFacturaAUX.Items(i).Cells(1).Text) + CDbl(CCantidad.Text))
                        dr(2) = DatosFacturaAUX.Items(i).Cells(2).Text
                        dr(3) = FormatCurrency(DatosFacturaAUX.Items(i).Cells(3).Text, 2)
                        dr(4) = FormatCurrency(CDbl(DatosFacturaAUX.Items(i).Cells(4).Text) + CDbl(CImporte.Text))
                        dr(5) = DatosFacturaAUX.Items(i).Cells(6).Text

                        'Acumulando los NumMovs de ese Combustible separados por Comas
                        dr(6) = DatosFacturaAUX.Items(i).Cells(7).Text & "," & CNumMov.Text

                        dr(7) = DatosFacturaAUX.Items(i).Cells(8).Text
                        dr(8) = DatosFacturaAUX.Items(i).Cells(9).Text

                        'Sumandole el TotalIEPS del grid con el TotalIEPS para agregar
                        dr(9) = CDbl(DatosFacturaAUX.Items(i).Cells(10).Text) + CDbl(CTotalIEPS.Text)

                        'Sumandole el TotalIVA del grid con el TotalIVA para agregar
                        dr(10) = CDbl(DatosFacturaAUX.Items(i).Cells(11).Text) + CDbl(CTotalIVA.Text)
                        dr(11) = DatosFacturaAUX.Items(i).Cells(12).Text

                        'Agregando Fila
                        dt.Rows.Add(dr)
                    Else
                        NoAgregarFila = True
                    End If

                End If
            Else
                'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
                dr = dt.NewRow()
                dr(0) = DatosFacturaAUX.Items(i).Cells(0).Text
                dr(1) = DatosFacturaAUX.Items(i).Cells(1).Text
                dr(2) = DatosFacturaAUX.Items(i).Cells(2).Text
                dr(3) = DatosFacturaAUX.Items(i).Cells(3).Text
                dr(4) = DatosFacturaAUX.Items(i).Cells(4).Text
                dr(5) = DatosFacturaAUX.Items(i).Cells(6).Text
                dr(6) = DatosFacturaAUX.Items(i).Cells(7).Text
                dr(7) = DatosFacturaAUX.Items(i).Cells(8).Text
                dr(8) = DatosFacturaAUX.Items(i).Cells(9).Text
                dr(9) = DatosFacturaAUX.Items(i).Cells(10).Text
                dr(10) = DatosFacturaAUX.Items(i).Cells(11).Text
                dr(11) = DatosFacturaAUX.Items(i).Cells(12).Text
                dt.Rows.Add(dr)
            End If

        Next i

        'Agregando el Articulo del Grid, GridView o tipo Articulos
        If NoAgregarFila Then
            dr = dt.NewRow()
            dr(0) = CCodigo.Text
            dr(1) = FormatNumber(CCantidad.Text, 2)
            dr(2) = CDescripcion.Text
            dr(3) = FormatCurrency(CPrecio.Text, 2)
            dr(4) = FormatCurrency(CImporte.Text, 2)
            dr(5) = CProducto.Text
            dr(6) = CNumMov.Text
            dr(7) = CTipoProducto.Text
            dr(8) = CIEPS.Text
            dr(9) = CTotalIEPS.Text
            dr(10) = CTotalIVA.Text
            dr(11) = Session("ID")

            'Agregando Fila
            dt.Rows.Add(dr)
        End If

        'Creando DataView para retornar el GridView
        Return New DataView(dt)
    End Function

    Private Sub BtnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuscar.Click

        Session("ID") = "0"

        CIEPS.Text = "0"
        CTotalIEPS.Text = "0"
        CTotalIVA.Text = "0"
        If BuscarProducto() Then
            If DatosFactura.Items.Count + 1 > Session("NumArtFact") Then
                Session("mensaje") = "1"
                Session("mensaje1") = "Ya no Caben mas Articulos para esta Factura"
                Session("mensaje2") = ""
                Session("mensaje3") = ""
                Session("mensaje4") = ""
            Else
                DatosFactura.DataSource = CreateDataSource()
                DatosFactura.DataBind()
                DatosFacturaAUX.DataSource = CreateDataSourceAUX()
                DatosFacturaAUX.DataBind()

                Javascript.SetFocusControl("CBuscarProducto", Me.Page)
            End If
        End If

        If DatosFactura.Items.Count > 0 Then
            DatosFactura.Visible = True
            LNingun.Visible = False
        Else
            DatosFactura.Visible = False
            LNingun.Visible = True
        End If

        Dim i As Integer
        Dim Total As Double = 0
        For i = 0 To DatosFactura.Items.Count - 1
            Total = Total + DatosFactura.Items(i).Cells(4).Text
        Next

        DatosFactura.Columns(3).FooterText = "TOTAL"
        DatosFactura.Columns(4).FooterText = FormatCurrency(Total, 2)


        DatosFactura.DataSource = RefreshDatos()
        DatosFactura.DataBind()

        DatosFacturaAUX.DataSource = RefreshDatosAUX()
        DatosFacturaAUX.DataBind()

        CBuscarProducto.Text = ""

        CTotal.Text = Total.ToString
    End Sub


    Protected Function BuscarProducto() As Boolean

        Dim Comando As SqlCommand   'Variable que guardara la conexion con la cadena SELECT
        Dim Conexion As SqlConnection = Nothing  'Variable que guardara la conexion abierta con la base de 
        Comando = New SqlCommand()  'Igualando Variable que guardara la conexion con la cadena SELECT a la instruccion SqlCommand
        Dim DatosDR As SqlDataReader = Nothing 'DataReader que recibira la informacion de la base de datos
        Dim CadenaSQL As String = ""    'Variable para guardar la cadena SQL que se utilizara en la pagina
        Dim Cadena As String = Application("Conexion")  'Variable que guardara Conexion a la base de datos

        Try 'Abriendo Conexion con la Base de Datos
            'Creando Conexion ABIERTA
            Conexion = New SqlConnection(Cadena)
            Conexion.Open()
            Comando.Connection = Conexion
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Dim Arreglo As Array = Split(CBuscarProducto.Text, "*")
        Try
            CBuscarProducto.Text = Arreglo(1)
            CCantidad.Text = Arreglo(0)
        Catch
            CCantidad.Text = "1"
        End Try

        If Right(CBuscarProducto.Text, 1) = " " Then 'Buscando si lo que ingresaron fue Movimiento
            Try
                'Haciendo Where del MovSec000 o del Codigo de Barras de Producto
                CadenaSQL = "Select NumMov, Volumen, Precio, IEPS, Monto, Producto, " & _
                            "NumFactura, NumEmpresa, TipoMov, NumPosCarga, NumKioscoSelvoto, Fecha, " & _
                                    "DescripcionProducto=(Select Descripcion From TProductos Where Producto = TMovs.Producto" & _
                            ") From TMovs Where NumMov = @NumMov and NumMov not in (" & ParametrosLista(Comando, "@Ticket", CTicketsAgregados.Text) & ")"

                'Ejecutando Comando a la Base de Datos
                Comando.CommandText = CadenaSQL
                Comando.Parameters.AddWithValue("@NumMov", CBuscarProducto.Text)
                'Igualando DataReader con la informacion recibida de la base de datos
                DatosDR = Comando.ExecuteReader()
                'Obteniendo el primer valor del DataReader

                DatosDR.Read()

                If DatosDR("NumFactura") > "0" Then
                    Mensaje.ShowMessage("Este Movimiento ya esta Facturado")
                    Return False
                End If

                If DatosDR("NumEmpresa") > "0" Then
                    Mensaje.ShowMessage("Este Movimiento Pertenece a una Empresa")
                    Return False
                End If

                If DatosDR("TipoMov") <> "2" Then
                    Mensaje.ShowMessage("Este Movimiento no es una venta de Contado")
                    Return False
                End If

                If DatosDR("NumPosCarga") = "0" And DatosDR("NumKioscoSelvoto") = 0 Then
                    Mensaje.ShowMessage("Este Movimiento no es una Venta Realizada en una Posicion de Carga o en un Kiosco Selvoto")
                    Return False
                End If

                If CDate(DatosDR("Fecha")) < CDate(CFechaCaducidad.Text) Then
                    Mensaje.ShowMessage("Este Movimiento no puede ser facturado ya que esta Caducado para este Usuario")
                    Return False
                End If

                CNumMov.Text = DatosDR("NumMov")
                CCodigo.Text = ""
                CCantidad.Text = DatosDR("Volumen")
                CDescripcion.Text = DatosDR("DescripcionProducto")

                CPrecio.Text = DatosDR("Precio")

                CImporte.Text = DatosDR("Monto")
                CProducto.Text = DatosDR("Producto")
                CTipoProducto.Text = "1"

                CIEPS.Text = DatosDR("IEPS")
                CTotalIEPS.Text = DatosDR("IEPS") * CCantidad.Text
                CTotalIVA.Text = (CDbl(CImporte.Text) - CDbl(CTotalIEPS.Text)) / (1 + CDbl(CIVA.Text) / 100) * (CDbl(CIVA.Text) / 100)

                DatosDR.Close()

            Catch
                If TicketIn(Trim(CTicketsAgregados.Text), Trim(CBuscarProducto.Text)) Then
                    Mensaje.ShowMessage("Este Movimiento ya a sido agregado a esta Factura")
                    Return False
                Else
                    Mensaje.ShowMessage("No se encontro el Movimiento")
                    Return False
                End If
            Finally
                Conexion.Close()
                Conexion = Nothing
            End Try

            Return True
        Else

            Dim Tipo As Integer 'Varia dependiendo si se buscara un Producto, Combustibles, Vales o Servicios

            Try
                CadenaSQL = "Select Codigo, Producto, Descripcion, IEPSFact, PrecioFact, Disponibles, Tipo " & _
                                "From TProductos Where Codigo = @Codigo"

                'Ejecutando Comando a la Base de Datos
                Comando.CommandText = CadenaSQL
                Comando.Parameters.AddWithValue("@Codigo", CBuscarProducto.Text)
                'Igualando DataReader con la informacion recibida de la base de datos
                DatosDR = Comando.ExecuteReader()
                'Obteniendo el primer valor del DataReader

                DatosDR.Read()

                'Validando el Tipo de Producto a buscar
                Tipo = DatosDR("Tipo")

                If Tipo = "0" Or Tipo = "2" Or Tipo = "3" Then 'Si el Tipo es "Producto", Vales o Servicios
                    If Tipo = "0" And CProductos.Text = "False" Then
                        Mensaje.ShowMessage("Usuario no tiene Autorizado a Facturar Productos")
                        Return False
                    End If

                    If Tipo = "2" And CVales.Text = "False" Then
                        Mensaje.ShowMessage("Usuario no tiene Autorizado a Facturar Vales")
                        Return False
                    End If

                    If Tipo = "3" And CServicios.Text = "False" Then
                        Mensaje.ShowMessage("Usuario no tiene Autorizado a Facturar Servicios")
                        Return False
                    End If


                    'Llenando Campos
                    CNumMov.Text = "0"
                    CCodigo.Text = DatosDR("Codigo")
                    CDescripcion.Text = DatosDR("Descripcion")
                    CPrecio.Text = DatosDR("PrecioFact")
                    CImporte.Text = DatosDR("PrecioFact") * CCantidad.Text
                    CProducto.Text = DatosDR("Producto")
                    CTipoProducto.Text = Tipo.ToString 'Pasando el Tipo 0 = Producto, 2 = Vales 3 = Servicios

                    CTotalIVA.Text = CDbl(CImporte.Text) / (1 + CDbl(CIVA.Text) / 100) * (CDbl(CIVA.Text) / 100)

                ElseIf Tipo = "1" Then
                    If CCombustibles.Text = "False" Then 'Si no tiene permiso de Facturar Combustibles se sale.
                        Mensaje.ShowMessage("Usuario no tiene Autorizado a Combustibles")
                        Return False
                    End If

                    'Se le indica al sistema que configure los tres campos, Cantidad, Precio e Importe para poder facturar el importe deseado
                    CNumMov.Text = "0"
                    CCodigo.Text = DatosDR("Codigo")
                    CDescripcion.Text = DatosDR("Descripcion")
                    CPrecio.Text = DatosDR("PrecioFact")
                    CImporte.Text = CCantidad.Text
                    CCantidad.Text = CCantidad.Text / DatosDR("PrecioFact")
                    CIEPS.Text = DatosDR("IEPSFact")
                    CTotalIEPS.Text = DatosDR("IEPSFact") * CCantidad.Text
                    CTotalIVA.Text = (CDbl(CImporte.Text) - CDbl(CTotalIEPS.Text)) / (1 + CDbl(CIVA.Text) / 100) * (CDbl(CIVA.Text) / 100)
                    CProducto.Text = DatosDR("Producto")
                    CTipoProducto.Text = Tipo.ToString 'Pasando el Tipo 0 = Producto, 2 = Vales 3 = Servicios

                    GoTo LlenoCampos
                End If

                DatosDR.Close()

LlenoCampos:

                Return True

            Catch
                Mensaje.ShowMessage("Producto no Encontrado")
                Return False
            Finally
                Conexion.Close()
                Conexion = Nothing
            End Try

        End If

    End Function

    Private Sub DatosFactura_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosFactura.DeleteCommand

        DatosFactura.DataSource = CreateDataSourceEliminar(e.Item.Cells(12).Text)
        DatosFactura.DataBind()

        DatosFacturaAUX.DataSource = CreateDataSourceEliminarAux(e.Item.Cells(12).Text)
        DatosFacturaAUX.DataBind()

        If DatosFactura.Items.Count = 0 Then
            DatosFactura.Visible = False
            LNingun.Visible = True
        End If

        Dim i As Integer
        Dim Total As Double = 0
        For i = 0 To DatosFactura.Items.Count - 1
            Total = Total + DatosFactura.Items(i).Cells(4).Text
        Next

        DatosFactura.Columns(3).FooterText = "TOTAL"
        DatosFactura.Columns(4).FooterText = FormatCurrency(Total, 2)

        DatosFactura.DataSource = RefreshDatos()
        DatosFactura.DataBind()

        CTotal.Text = Total.ToString

    End Sub

    'Funcion para crear un GridView lo demas igual a una PK
    Private Function CreateDataSourceEliminar(ByVal ID As Integer) As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        For i = 0 To DatosFactura.Items.Count - 1 'Ciclo que recorre los elementos que esten en el grid y pasandolos al datatable temporal

            If ID <> CInt(DatosFactura.Items(i).Cells(12).Text) Then 'If para eliminar una fila en la secuencia ID
                'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
                dr = dt.NewRow()
                dr(0) = DatosFactura.Items(i).Cells(0).Text
                dr(1) = DatosFactura.Items(i).Cells(1).Text
                dr(2) = DatosFactura.Items(i).Cells(2).Text
                dr(3) = DatosFactura.Items(i).Cells(3).Text
                dr(4) = DatosFactura.Items(i).Cells(4).Text
                dr(5) = DatosFactura.Items(i).Cells(6).Text
                dr(6) = DatosFactura.Items(i).Cells(7).Text
                dr(7) = DatosFactura.Items(i).Cells(8).Text
                dr(8) = DatosFactura.Items(i).Cells(9).Text
                dr(9) = DatosFactura.Items(i).Cells(10).Text
                dr(10) = DatosFactura.Items(i).Cells(11).Text
                dr(11) = DatosFactura.Items(i).Cells(12).Text
                dt.Rows.Add(dr)

            Else 'Quitando los tickets del CTicketsAgregados para liberar la memoria
                If Not DatosFactura.Items(i).Cells(7).Text = "0" Then
                    QuitarTickets(CTicketsAgregados.Text, DatosFactura.Items(i).Cells(7).Text)
                End If
            End If


        Next i

        'Creando DataView para retornar el GridView
        Return New DataView(dt)
    End Function


    'Funcion para crear un GridView lo demas igual a una PK
    Private Function CreateDataSourceEliminarAux(ByVal ID As Integer) As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        For i = 0 To DatosFacturaAUX.Items.Count - 1 'Ciclo que recorre los elementos que esten en el grid y pasandolos al datatable temporal

            If ID <> CInt(DatosFacturaAUX.Items(i).Cells(12).Text) Then 'If para eliminar una fila en la secuencia ID
                'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
                dr = dt.NewRow()
                dr(0) = DatosFacturaAUX.Items(i).Cells(0).Text
                dr(1) = DatosFacturaAUX.Items(i).Cells(1).Text
                dr(2) = DatosFacturaAUX.Items(i).Cells(2).Text
                dr(3) = DatosFacturaAUX.Items(i).Cells(3).Text
                dr(4) = DatosFacturaAUX.Items(i).Cells(4).Text
                dr(5) = DatosFacturaAUX.Items(i).Cells(6).Text
                dr(6) = DatosFacturaAUX.Items(i).Cells(7).Text
                dr(7) = DatosFacturaAUX.Items(i).Cells(8).Text
                dr(8) = DatosFacturaAUX.Items(i).Cells(9).Text
                dr(9) = DatosFacturaAUX.Items(i).Cells(10).Text
                dr(10) = DatosFacturaAUX.Items(i).Cells(11).Text
                dr(11) = DatosFacturaAUX.Items(i).Cells(12).Text
                dt.Rows.Add(dr)

            Else 'Quitando los tickets del CTicketsAgregados para liberar la memoria
                If Not DatosFacturaAUX.Items(i).Cells(7).Text = "0" Then
                    QuitarTickets(CTicketsAgregados.Text, DatosFacturaAUX.Items(i).Cells(7).Text)
                End If
            End If


        Next i

        'Creando DataView para retornar el GridView
        Return New DataView(dt)
    End Function

    Protected Function RefreshDatos() As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        For i = 0 To DatosFactura.Items.Count - 1
            'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
            dr = dt.NewRow()
            dr(0) = DatosFactura.Items(i).Cells(0).Text
            dr(1) = DatosFactura.Items(i).Cells(1).Text
            dr(2) = DatosFactura.Items(i).Cells(2).Text
            dr(3) = DatosFactura.Items(i).Cells(3).Text
            dr(4) = DatosFactura.Items(i).Cells(4).Text
            dr(5) = DatosFactura.Items(i).Cells(6).Text
            dr(6) = DatosFactura.Items(i).Cells(7).Text
            dr(7) = DatosFactura.Items(i).Cells(8).Text
            dr(8) = DatosFactura.Items(i).Cells(9).Text
            dr(9) = DatosFactura.Items(i).Cells(10).Text
            dr(10) = DatosFactura.Items(i).Cells(11).Text
            dr(11) = DatosFactura.Items(i).Cells(12).Text
            dt.Rows.Add(dr)
        Next i

        'Creando DataView para retornar el GridView
        Return New DataView(dt)

    End Function

    Protected Function RefreshDatosAUX() As ICollection
        Dim dt As New DataTable()
        Dim dr As DataRow

        'Columnas para el GridView
        dt.Columns.Add(New DataColumn("Codigo", GetType(String)))
        dt.Columns.Add(New DataColumn("Cantidad", GetType(String)))
        dt.Columns.Add(New DataColumn("Descripcion", GetType(String)))
        dt.Columns.Add(New DataColumn("Precio", GetType(String)))
        dt.Columns.Add(New DataColumn("Importe", GetType(String)))
        dt.Columns.Add(New DataColumn("Producto", GetType(String)))
        dt.Columns.Add(New DataColumn("NumMov", GetType(String)))
        dt.Columns.Add(New DataColumn("Tipo", GetType(String)))
        dt.Columns.Add(New DataColumn("IEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIEPS", GetType(String)))
        dt.Columns.Add(New DataColumn("TotalIVA", GetType(String)))
        dt.Columns.Add(New DataColumn("ID", GetType(String)))

        'Valores de las filas para el GridView
        Dim i As Integer
        For i = 0 To DatosFacturaAUX.Items.Count - 1
            'Creando nueva fila sin actualizar la anterior, en caso de no encontrar ninguna
            dr = dt.NewRow()
            dr(0) = DatosFacturaAUX.Items(i).Cells(0).Text
            dr(1) = DatosFacturaAUX.Items(i).Cells(1).Text
            dr(2) = DatosFacturaAUX.Items(i).Cells(2).Text
            dr(3) = DatosFacturaAUX.Items(i).Cells(3).Text
            dr(4) = DatosFacturaAUX.Items(i).Cells(4).Text
            dr(5) = DatosFacturaAUX.Items(i).Cells(6).Text
            dr(6) = DatosFacturaAUX.Items(i).Cells(7).Text
            dr(7) = DatosFacturaAUX.Items(i).Cells(8).Text
            dr(8) = DatosFacturaAUX.Items(i).Cells(9).Text
            dr(9) = DatosFacturaAUX.Items(i).Cells(10).Text
            dr(10) = DatosFacturaAUX.Items(i).Cells(11).Text
            dr(11) = DatosFacturaAUX.Items(i).Cells(12).Text
            dt.Rows.Add(dr)
        Next i

        'Creando DataView para retornar el GridView
        Return New DataView(dt)

    End Function


    Protected Function TicketIn(ByVal Tickets As String, ByVal Ticket As String) As Boolean
        Dim Arreglo As Array = Split(Tickets, ",")
        Dim i As Integer
        For i = 0 To Arreglo.Length - 1
            If Ticket = Arreglo(i) Then
                TicketIn = True
                Exit Function
            End If
        Next
        TicketIn = False
        Exit Function
    End Function

    Protected Sub QuitarTickets(ByVal Tickets As String, ByVal QuitarTickets As String)
        Dim Arreglo As Array = Split(QuitarTickets, ",")
        Dim ArregloTemporal As Array
        Dim i As Integer

        For i = 0 To UBound(Arreglo) 'Quita los tickets que se seleccionen a quitar
            Tickets = Replace("," & Tickets & ",", "," & Trim(Arreglo(i)) & ",", ",")
        Next

        ArregloTemporal = Split(Tickets, ",")

        'Guarda en un string los Tickets "BUENOS", en caso de habers quitado uno
        'quiere quiere decir que habra un parametro nulo el cual no sera guardado
        'en la variable Tickets, pues en el proceso de insercion no se necesitara
        'mientras se requiera uno se añade la coma entre numero ascendente y numero ascendente
        Tickets = "0"
        For i = 0 To UBound(ArregloTemporal)
            If IsNumeric(ArregloTemporal(i)) Then
                Tickets = Tickets + "," + ArregloTemporal(i)
            End If
        Next i

        CTicketsAgregados.Text = Tickets

    End Sub

    Private Function ParametrosLista(ByVal Comando As SqlCommand, ByVal Prefijo As String, ByVal Lista As String) As String
        Dim Elementos As String() = Split(Lista, ",")
        Dim Nombres(Elementos.Length - 1) As String
        Dim i As Integer
        For i = 0 To Elementos.Length - 1
            Nombres(i) = Prefijo & i.ToString
            Comando.Parameters.AddWithValue(Nombres(i), Trim(Elementos(i)))
        Next
        Return String.Join(",", Nombres)
    End Function

    Private Sub BtnRealizarFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRealizarFactura.Click

        Dim Comando As SqlCommand   'Variable que guardara la conexion con la cadena SELECT
        Dim ComandoTran As SqlTransaction   'Variable que guardara el tranzaction del INSERT

        Dim Conexion As SqlConnection = Nothing  'Variable que guardara la conexion abierta con la base de datos

        Dim DatosDR As SqlDataReader    'Variable que obtendra informacion de la base de datos
        Dim CadenaSQL As String     'Variable para guardar la cadena SQL que se utilizara en la pagina
        Dim Cadena As String    'Variable que guardara Conexion a la base de datos
        Dim CadenaInsert As String  'Cadena auxiliar que ayudara a guardar el SobreNombre para la insercion de los datos (SobreNombre = "2 PAPAS 10.15")

        DatosDR = Nothing
        Comando = New SqlCommand()
        CadenaSQL = ""
        Cadena = Application("Conexion")
        CadenaInsert = ""

        'Creando Conexion ABIERTA
        Try
            Conexion = New SqlConnection(Cadena)
            Conexion.Open()
            ComandoTran = Conexion.BeginTransaction 'Comando que se agrego para que si sucede un error, elimine los datos del Insert
            Comando.Connection = Conexion
            Comando.Transaction = ComandoTran

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        '*************************************************************************************
        'VERIFICANDO EL IVA ACTUAL***********************************************************
        CIVA.Text = Facturas.DameIVA(Application("Conexion"), LFechaEmision.Text)

        If CInt(CIVA.Text) < 0 Then
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea("No se pudo obtener el valor del IVA", ""))
            'Imprimir Mensaje que no se pudo obtener el valor del IVA
        End If
        '
        '
        '*************************************************************************************
        '*************************************************************************************

        'Obteniendo Datos de la Empresa
        Dim SaldoEmpresa As Double
        Dim Saldo_Ant As Double
        Dim TipoEmpresa As Integer
        Try
            CadenaSQL = "Select Saldo, TipoEmpresa " & _
                        "From TEmpresas Where NumEmpresa = @NumEmpresa"
            Comando.CommandText = CadenaSQL
            Comando.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            DatosDR = Comando.ExecuteReader()
            DatosDR.Read()

            SaldoEmpresa = DatosDR("Saldo")
            TipoEmpresa = DatosDR("TipoEmpresa")

            Saldo_Ant = SaldoEmpresa
            DatosDR.Close()
            Comando.Parameters.Clear()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
        End Try

        Dim TipoMov As String = "2" 'Variable que identifica si la factura se realizara por venta de contado o credito
        Dim TipoPlazoCredito As String = "Contado"  'Variable que sirve para descripcion de la venta
        Dim NumSerieCancelacion As String = "3" 'Variable que sirve para saber que serie de cancelacion se tendra que utilizar cuando cancelen el movimiento

        'Guardando descripcion completa de articulos en variable de descripcion

        Dim Cantidad As String  'Variable que guardara la Cantidad del Articulo en el grid para despues Insertarlo a la base datos
        Dim Descripcion As String   'Variable que guardara la Descripcion del Articulo a insertar en la base de datos
        Dim Precio As String    'Variable que guardara el Precio al publico del Articulo a insertar en la base de datos
        Dim Monto As String     'Variable que guardara el Monto del Articulo a insertar en la base de datos
        Dim IEPS As Double      'Variable que guardara el IEPS
        Dim TotalIEPS As Double 'Variable que guardara el TotalIEPS
        Dim TotalIVA As Double  'Variable que guardara el TotalIVA


        'Validando que no exista mas articulos de los permitidos en la factura


        If DatosFactura.Items.Count > Session("NumArtFact") Then
            Response.Redirect(Application("PaginaError") + "?back=-1&err=912&error=Grid " + DatosFactura.Items.Count.ToString + "&sql=Session " + Session("NumArtFact").ToString)
        End If


        'Verificando si existen Articulos tipo Producto, Vale, Servicio
        Dim i As Integer
        For i = 0 To DatosFactura.Items.Count - 1   'Recorre todos los elementos que ahy en el grid
            Cantidad = Math.Round(CDbl(DatosFactura.Items(i).Cells(1).Text), 2) 'Se obtienen los datos del grid
            Descripcion = DatosFactura.Items(i).Cells(2).Text
            Precio = Math.Round(CDbl(DatosFactura.Items(i).Cells(3).Text), 2)
            Monto = Math.Round(CDbl(DatosFactura.Items(i).Cells(4).Text), 2)

            IEPS = DatosFactura.Items(i).Cells(9).Text
            TotalIEPS = DatosFactura.Items(i).Cells(10).Text
            TotalIVA = DatosFactura.Items(i).Cells(11).Text

            'Si el Articulo en el grid es diferente a un Ticket, el SobreNombre se pondra normalmente con cada articulo
            If DatosFactura.Items(i).Cells(7).Text <> "0" Then
                CadenaInsert = CadenaInsert & FormatNumber(Cantidad) & " Litros de " & Trim(Descripcion) + " (" & Precio + ") "
            Else
                CadenaInsert = CadenaInsert & FormatNumber(Cantidad) & " " & Trim(Descripcion) + " (" & Precio + ") "
            End If

            'Insertando Articulos en TArticulosFactura
            Try

                CadenaSQL = "Insert Into TArticulosFactura (NumFactura, NumSerie, Volumen, Descripcion, Precio, Monto, IEPS, TotalIEPS, TotalIVA) " & _
                            "Values (@NumFactura, @NumSerie, @Volumen, @Descripcion, @Precio, @Monto, @IEPS, @TotalIEPS, @TotalIVA)"
                Comando.CommandText = CadenaSQL
                Comando.Parameters.Clear()
                Comando.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                Comando.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                Comando.Parameters.AddWithValue("@Volumen", Cantidad)
                Comando.Parameters.AddWithValue("@Descripcion", Trim(Descripcion))
                Comando.Parameters.AddWithValue("@Precio", Precio)
                Comando.Parameters.AddWithValue("@Monto", Monto)
                Comando.Parameters.AddWithValue("@IEPS", IEPS)
                Comando.Parameters.AddWithValue("@TotalIEPS", TotalIEPS)
                Comando.Parameters.AddWithValue("@TotalIVA", TotalIVA)
                Comando.ExecuteNonQuery()

            Catch
                ComandoTran.Rollback() 'Eliminando transaccion anterior
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
            End Try

        Next i

        'Si el NumMov = 0, lo mas seguro es que sea un Producto, Combustibles, Vale o Servicio en vez de Tickets. Cuando se trata
        'de Combustibles o Vales, el porTNumMos se genera con doble movimiento, uno para Facturar y otro para acreditar, incluso, cuando se trata de Vale
        'se generan 3 movimientos, uno acreditando, otro facturando y otro restando el Saldo Disponible, por lo que no se tiene que realizar esta insercion, solo Servicios


        For i = 0 To DatosFacturaAUX.Items.Count - 1 'Recorre todos los elementos que ahy en el grid

            Cantidad = Math.Round(CDbl(DatosFacturaAUX.Items(i).Cells(1).Text), 2) 'Se obtienen los datos del grid
            Descripcion = DatosFacturaAUX.Items(i).Cells(2).Text
            Precio = Math.Round(CDbl(DatosFacturaAUX.Items(i).Cells(3).Text), 2)
            Monto = Math.Round(CDbl(DatosFacturaAUX.Items(i).Cells(4).Text), 2)

            IEPS = DatosFacturaAUX.Items(i).Cells(9).Text
            TotalIEPS = DatosFacturaAUX.Items(i).Cells(10).Text
            TotalIVA = DatosFacturaAUX.Items(i).Cells(11).Text

            'Si el Articulo en el grid es diferente a un Ticket, y se trata de una Venta p00 Servicio el sistema lo dara de alta y se convertira en tickets en movimientos dentro del programa
            If Left(DatosFacturaAUX.Items(i).Cells(7).Text, 1) = "0" Then
                'Insertando Servicio en TMovs

                'Ya no se genera un renglon en TMovs con negativo para SecDespacho, era la causa de que no cuadraban los cortes de caja
                Try
                    CadenaSQL = "Insert Into TMovs (NumEs, NumDespachador, NumEmpresa, NumConductor, NumVehiculo, NumUsuario, NumDepto, " & _
                                       "TipoMov, Descripcion, SaldoAnt, Saldo, Monto, SecDespacho, Producto, Volumen, Precio, NumFactura, NumSerie, Totalizador) " & _
                                       "Values (@NumEs, 0, @NumEmpresa, 0, 0, @NumUsuario, 0, 2, 'Venta Mostrador PV', " & _
                                       "@SaldoAnt, @Saldo, @Monto, 0, @Producto, " & _
                                                "@Volumen, @Precio, @NumFactura, @NumSerie, 0)"
                    Comando.CommandText = CadenaSQL
                    Comando.Parameters.Clear()
                    Comando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
                    Comando.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
                    Comando.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
                    Comando.Parameters.AddWithValue("@SaldoAnt", SaldoEmpresa)
                    Comando.Parameters.AddWithValue("@Saldo", SaldoEmpresa)
                    Comando.Parameters.AddWithValue("@Monto", Monto)
                    Comando.Parameters.AddWithValue("@Producto", DatosFacturaAUX.Items(i).Cells(6).Text)
                    Comando.Parameters.AddWithValue("@Volumen", Cantidad)
                    Comando.Parameters.AddWithValue("@Precio", Precio)
                    Comando.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                    Comando.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                    Comando.ExecuteNonQuery()
                Catch
                    ComandoTran.Rollback() 'Eliminando transaccion anterior
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
                End Try

            Else   'Actualizando el NumFactura en los tickets que estan serparados por ","

                'Actualizando Tickets en TMovs
                Try
                    Comando.Parameters.Clear()
                    CadenaSQL = "Update TMovs Set NumFactura = @NumFactura" & _
                                       ", NumSerie = @NumSerie " & _
                                       "Where NumMov in (" & ParametrosLista(Comando, "@Mov", DatosFacturaAUX.Items(i).Cells(7).Text) & ")"
                    Comando.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
                    Comando.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
                    Comando.CommandText = CadenaSQL
                    Comando.ExecuteNonQuery()
                Catch
                    ComandoTran.Rollback() 'Eliminando transaccion anterior
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=914&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
                End Try
            End If

        Next i

        'Insertando Factura en TTotales
        'NOTA: La Tabla TTotales PROVISIONAL
        Try
            CadenaSQL = "Set DateFormat dmy " & _
                    "Exec FacturaRapida @NumEs, @NumEmpresa, @NumUsuario, @Fecha, @NumSerie, @NumFactura, @Total, " & _
                               "@Total, @Descripcion, @TipoPago, '-'," & NumSerieCancelacion & ", 0, 0"
            Comando.CommandText = CadenaSQL
            Comando.Parameters.Clear()
            Comando.Parameters.AddWithValue("@NumEs", CNumEs.Text)
            Comando.Parameters.AddWithValue("@NumEmpresa", CNumEmpresa.Text)
            Comando.Parameters.AddWithValue("@NumUsuario", CNumUsuario.Text)
            Comando.Parameters.AddWithValue("@Fecha", LFechaEmision.Text)
            Comando.Parameters.AddWithValue("@NumSerie", CNumSerie.Text)
            Comando.Parameters.AddWithValue("@NumFactura", CNumFactura.Text)
            Comando.Parameters.AddWithValue("@Total", CTotal.Text)
            Comando.Parameters.AddWithValue("@Descripcion", Left(CadenaInsert, 255))
            Comando.Parameters.AddWithValue("@TipoPago", CTipoPago.SelectedItem.Value)
            Comando.ExecuteNonQuery()
        Catch
            ComandoTran.Rollback() 'Eliminando transaccion anterior
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=No se Pudo Insertar la Factura Rapida&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
        End Try

        Try
            ComandoTran.Commit()
        Catch
            ComandoTran.Rollback() 'Eliminando transaccion anterior
            Response.Redirect(Application("PaginaError") + "?back=-1&err=502&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
        End Try

        Session("ChkImprimirFactura") = ChkImprimirFactura.Checked
        Dim NombreArchivoFacturaElectronica As String = ""
        If ChkImprimirFactura.Checked = True Then
            Dim NombreFuente As String = ""
            Dim Resp As String = Facturas.ImprimirFactura(Cadena, CNumFactura.Text, CNumSerie.Text, CIVA.Text, LFechaEmision.Text, True)

            Try
                Select Case Resp
                    Case "0"
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + Codificar.QuitarCambioDeLinea(Err.Description, ""))
                    Case "1"
                        Response.Redirect(Application("PaginaError") + "?back=-1&err=911&ref=en el select case&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
                    Case Else
                        NombreFuente = Server.MapPath(Application("FolderFacturas") + "F" + Trim(CDescripcionSerie.Text) & ".txt")
                        If Left(Resp, 2) = "00" Then
                            NombreArchivoFacturaElectronica = Right(Resp, Resp.Length - 2)
                        End If

                        Facturas.GenerarArchivoFactura(NombreFuente, Trim(CDescripcionSerie.Text), Resp, Request.ServerVariables("REMOTE_ADDR"))

                End Select
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + Codificar.QuitarCambioDeLinea(Err.Description, CadenaSQL))
            End Try

        End If

        Conexion.Close()
        Conexion = Nothing
        Response.Redirect("/privivan/facturacion/listar_empresas_factura.aspx?NombreArchivoFacturaElectronica=" & NombreArchivoFacturaElectronica & "&opcion=8&idenvalidar=" & idenvalidar.Value & "&adaptador=" & adaptador.Value)
    End Sub

    Private Sub BtnCambiarSerie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCambiarSerie.Click
        Session("NumSerie1") = ""
        Session("NumSerie2") = ""
        Session("Regresar") = "/privivan/facturacion/factura_pv/factura_pv.aspx?opcion=8&NumEmpresa=" & Request("NumEmpresa")
        Response.Redirect("/privivan/facturacion/selecciona_serie.aspx?Opcion=99")
    End Sub

    Private Sub BtnListarProductos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnListarProductos.Click
        Response.Write("<script>window.open('/privivan/facturacion/factura_pv/listar_productos_pv.aspx?NumEs=" & CNumEs.Text & "', 'listar_productos', 'resizable=no,width=1024,height=700,left=0,top=0');</script>")
    End Sub
End Class
