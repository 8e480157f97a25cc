' Renders the page's navigation menu script and closing markup, choosing which menu entries the
' current user sees from the permission rows stored for them. The render method opens one
' late-bound ADO connection and turns the user's option rows into Boolean flags. Before any menu
' text is written, it also reads a station flag and an electronic-invoicing flag into session
' state and builds the center report items. It then writes menu items in a fixed order across the
' Operacion, Facturacion and Facturacion Empresas blocks and the report entries, with stored page
' text in between. It ends by showing the database name when needed and rendering two child
' controls.
Imports System.Web.UI
Imports System.Data.SqlClient
Namespace ASP
Partial Class gasolinera_operacion_cancelarnotas_cancelar_movimientos_aspx
    Inherits Global.privivan.cancelar_movimientos

    ''' <summary>
    ''' Writes everything from the menu script to the end of the document in one pass. Every
    ''' database read finishes and the connection closes before the first conditional menu item is
    ''' written. Because of that, the flags and menuCentros must be complete before their first use
    ''' further down.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.WriteUTF8ResourceString(__w, 13389, 431, True)
        Dim conexion, rsOpciones, rsCentros, rsEstacion As Object
        Dim sql, menuCentros As String
        ' CStr turns a missing session value into an empty string rather than throwing. In that
        ' case the query looks up an empty identifier.
        Dim identificador As String = CStr(Session("idenvalidar"))
        Dim cortesPC As String = ""
        ' Each flag starts False and is set True only when a matching option row is found. Any
        ' option the user lacks hides the items it guards.
        Dim opcion11, opcion12, opcion13, opcion14, opcion15, opcion21, opcion22, opcion23, opcion24, opcion25 As Boolean
        Dim opcion31, opcion32, opcion33, opcion34, opcion41, opcion42, opcion43, opcion44, opcion53, opcion57 As Boolean
        Dim opcion59, opcion61, opcion63, opcion65, opcion67, opcion69, opcion73, opcion75, opcion77, opcion79 As Boolean
        Dim opcion81, opcion83, opcion85, opcion87, opcion89, opcion91, opcion93, opcion95, opcion101, opcion107 As Boolean
        Dim opcion111, opcion112, opcion113, opcion114, opcion130, opcion131, opcion133 As Boolean
        Dim permitido As Boolean = False
        Dim tieneCentros As Boolean = False

        ' These are late-bound COM objects, so every member call on them is resolved at run time
        ' and a misspelled member fails only when it runs. One connection is shared by all four
        ' queries.
        conexion = CreateObject("Adodb.connection")
        rsOpciones = CreateObject("Adodb.recordset")
        rsCentros = CreateObject("Adodb.recordset")
        rsEstacion = CreateObject("Adodb.recordset")
        conexion.ConnectionString = Application("ConexionAsp")
        conexion.Open()
        ' Single quotes in the identifier are doubled so the value stays inside the SQL string
        ' literal. The left outer join still returns a user row when the user has no options; its
        ' opcion is null, so every Find below fails.
        sql = "select * from Tusuarios left outer join TOpcionesAut on Tusuarios.numusuario=TopcionesAut.numusuario where identificador='" & Replace(identificador, "'", "''") & "'"
        ' In ADO, cursor type 2 is a dynamic cursor and lock type 3 is optimistic locking, and the
        ' same pair is used for every query here.
        rsOpciones.Open(sql, conexion, 2, 3)

        ' In ADO, the arguments after the criteria mean: skip no rows, search forward, and start
        ' at the first record. So each Find scans the whole recordset regardless of where the
        ' previous search stopped, and the order of these checks does not matter. A failed forward
        ' search leaves the cursor at EOF, which is what marks the option as absent.
        rsOpciones.Find("opcion=11", 0, 1, 1)
        If Not rsOpciones.EOF Then
            opcion11 = True
        End If
        rsOpciones.Find("opcion=12", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion12 = True
        End If
        rsOpciones.Find("opcion=13", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion13 = True
        End If
        rsOpciones.Find("opcion=14", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion14 = True
        End If
        rsOpciones.Find("opcion=15", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion15 = True
        End If
        rsOpciones.Find("opcion=31", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion31 = True
        End If
        rsOpciones.Find("opcion=32", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion32 = True
        End If
        rsOpciones.Find("opcion=93", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion93 = True
        End If
        rsOpciones.Find("opcion=33", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion33 = True
        End If
        rsOpciones.Find("opcion=34", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion34 = True
        End If
        rsOpciones.Find("opcion=21", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion21 = True
        End If
        rsOpciones.Find("opcion=22", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion22 = True
        End If
        rsOpciones.Find("opcion=23", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion23 = True
        End If
        rsOpciones.Find("opcion=24", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion24 = True
        End If
        rsOpciones.Find("opcion=25", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion25 = True
        End If
        rsOpciones.Find("opcion=41", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion41 = True
        End If
        rsOpciones.Find("opcion=42", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion42 = True
        End If
        rsOpciones.Find("opcion=43", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion43 = True
        End If
        rsOpciones.Find("opcion=44", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion44 = True
        End If
        rsOpciones.Find("opcion=69", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion69 = True
        End If
        rsOpciones.Find("opcion=95", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion95 = True
        End If
        rsOpciones.Find("opcion=53", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion53 = True
        End If
        rsOpciones.Find("opcion=91", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion91 = True
        End If
        rsOpciones.Find("opcion=101", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion101 = True
        End If
        rsOpciones.Find("opcion=65", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion65 = True
        End If
        rsOpciones.Find("opcion=67", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion67 = True
        End If
        rsOpciones.Find("opcion=111", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion111 = True
        End If
        rsOpciones.Find("opcion=112", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion112 = True
        End If
        rsOpciones.Find("opcion=113", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion113 = True
        End If
        rsOpciones.Find("opcion=114", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion114 = True
        End If
        rsOpciones.Find("opcion=57", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion57 = True
        End If
        rsOpciones.Find("opcion=59", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion59 = True
        End If
        rsOpciones.Find("opcion=61", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion61 = True
        End If
        rsOpciones.Find("opcion=63", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion63 = True
        End If
        rsOpciones.Find("opcion=73", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion73 = True
        End If
        rsOpciones.Find("opcion=75", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion75 = True
        End If
        rsOpciones.Find("opcion=77", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion77 = True
        End If
        rsOpciones.Find("opcion=79", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion79 = True
        End If
        rsOpciones.Find("opcion=133", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion133 = True
        End If
        rsOpciones.Find("opcion=99", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion79 = True
        End If
        rsOpciones.Find("opcion=81", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion81 = True
        End If
        rsOpciones.Find("opcion=83", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion83 = True
        End If
        rsOpciones.Find("opcion=85", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion85 = True
        End If
        rsOpciones.Find("opcion=87", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion87 = True
        End If
        rsOpciones.Find("opcion=89", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion89 = True
        End If
        rsOpciones.Find("opcion=130", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion130 = True
        End If
        rsOpciones.Find("opcion=131", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion131 = True
        End If
        rsOpciones.Find("opcion=107", 0, 1, 1)
        If Not rsOpciones.eof Then
            opcion107 = True
        End If
        ' All flags are fixed from here on. The recordset is closed so rsOpciones holds no rows
        ' during the rest of the render.
        rsOpciones.close()

        ' SUBSTRING is 1-based, so this reads the fifth character of OpcionesEstacion. Top 1 means
        ' the loop runs at most once. With no station row, cortesPC stays "" and the session value
        ' is not written, so neither cut block of the Operacion menu is rendered.
        sql = "Select Top 1 Opcion = SUBSTRING(OpcionesEstacion, 5, 1) From TEstaciones Where NumEs > 0"
        ' The Value is compared as text: "1" selects the PC cut variant, and any other character
        ' selects "0".
        rsEstacion.Open(sql, conexion, 2, 3)
        Do While Not rsEstacion.EOF
            If rsEstacion("Opcion").Value = "1" Then
                cortesPC = "1"
                Session("cortesPC") = "1"
            Else
                cortesPC = "0"
                Session("cortesPC") = "0"
            End If
            rsEstacion.movenext()
        Loop
        rsEstacion.close()

        ' This reads the thirteenth character of the CodigoProducto configuration value.
        sql = "Select Top 1 FE     = SUBSTRING(Valor           ,13, 1) From TConfiguracion Where Variable = 'CodigoProducto'"
        ' The session value is reset to "0" before the query. A missing configuration row
        ' therefore leaves electronic invoicing off, unlike cortesPC, which stays empty.
        Session("FacturacionElectronica") = "0"
        rsEstacion.Open(sql, conexion, 2, 3)
        Do While Not rsEstacion.EOF
            If rsEstacion("FE").Value = "1" Then
                Session("FacturacionElectronica") = "1"
            Else
                Session("FacturacionElectronica") = "0"
            End If
            rsEstacion.movenext()
        Loop
        rsEstacion.close()

        menuCentros = ""
        ' Center rows with NumCentro of zero or less, and rows whose description is exactly
        ' 'BORRADO.', are left out of the report submenu.
        sql = "Select Descripcion, IPClientes, NumCentro from TCentrosSelvoto Where NumCentro > 0 and Descripcion <> 'BORRADO.'"
        rsCentros.Open(sql, conexion, 2, 3)
        Do While Not rsCentros.EOF
            ' Each center becomes one client-side menu item call. The trimmed description is
            ' HTML-encoded for the label, and the trimmed NumCentro is added to the redirect URL.
            ' For example, a row with Descripcion " Norte " and NumCentro 4 yields
            ' aI("text=Norte;url=.../redirigir_a_centro.aspx?NumCentro=4;");.
            menuCentros = menuCentros & "aI(""text=" & Server.HtmlEncode(Trim(rsCentros("Descripcion").Value)) & ";url=/privivan/gasolinera/operacion/ventascombustibles/redirigir_a_centro.aspx?NumCentro=" & Trim(rsCentros("NumCentro").Value) & ";"");"
            rsCentros.movenext()
            ' This is set only inside the loop, so it is True only when at least one center row
            ' came back. It gates the "a Centros" items of the Operacion menu.
            tieneCentros = True
        Loop

        ' permitido becomes False only for one exact combination: options 12 and 114 held while
        ' 69, 95 and 53 are all absent. For example, a user holding only 12 and 114 gets False,
        ' and adding 53 makes it True again.
        permitido = True
        If Not opcion69 And Not opcion95 And opcion12 And Not opcion53 And opcion114 Then
            permitido = False
        End If
        conexion.close()

        Me.WriteUTF8ResourceString(__w, 13820, 2296, False)
        ' The Facturación entry appears when any one of the listed invoicing options is held.
        ' Options 75 and 77 alone do not show it, though they do show the Facturación Empresas
        ' entry below.
        If opcion73 Or opcion79 Or opcion133 Or opcion81 Or opcion83 Or opcion85 Or opcion87 Or opcion89 Then
            __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturacion.gif;showmenu=Facturacion;text=Facturación;"");" & vbCrLf)
        End If
        ' This uses the same option set as the Mantenimiento Facturas item, so the entry appears
        ' whenever the submenu gets the maintenance and folio items.
        If opcion73 Or opcion75 Or opcion77 Or opcion79 Or opcion81 Or opcion83 Or opcion85 Or opcion87 Or opcion89 Then
            __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturacionempresas.gif;showmenu=Facturacion Empresas;text=Facturación Empresas;"");" & vbCrLf)
        End If
        ' Each "}" closes the menu definition that is open at that point. The "with(...new
        ' menuname(...)){" that follows opens the next one, so items written after this call
        ' belong to the Operacion menu until the next closing brace.
        __w.Write(vbCrLf & "aI(""showmenu=Vales;text=Vales;"");" & vbCrLf & "aI(""showmenu=Modulos;text=Modulos;"");" & vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Operacion"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If opcion13 Then
            __w.Write(vbCrLf & "aI(""text=Ventas Basadas en Ticket;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_basadas_tickets.aspx;"");" & vbCrLf)
            ' The center-specific sales entries are added only when the center query returned
            ' rows, and only inside the option 13 block.
            If tieneCentros Then
                __w.Write(vbCrLf & "aI(""text=Ventas Basadas en Ticket a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/centros_disponibles.aspx?V2=1;"");" & vbCrLf)
            End If
            __w.Write(vbCrLf & "aI(""text=Ventas Manuales;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_combustibles.aspx;"");" & vbCrLf)
            If tieneCentros Then
                __w.Write(vbCrLf & "aI(""text=Ventas Manuales a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/centros_disponibles.aspx?V2=1&M=1;"");" & vbCrLf)
            End If
            __w.Write(vbCrLf & "aI(""text=Abonos Masivos;url=/privivan/gasolinera/operacion/ventascombustibles/abonos_masivos.aspx;"");" & vbCrLf & "aI(""text=Ventas a Centros;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_manuales_centro.aspx;"");" & vbCrLf)
        End If
        ' Option 87 controls both this entry and the Pagos a Facturas entry in the Facturacion
        ' menu.
        If opcion87 Then
            __w.Write(vbCrLf & "aI(""text=Pagos a la Cuenta;url=/privivan/gasolinera/operacion/pagocuenta/pagos_cuenta.aspx;"");" & vbCrLf)
        End If
        If opcion85 Then
            __w.Write(vbCrLf & "aI(""text=Canc. de Pagos a la Cuenta;url=/privivan/gasolinera/operacion/pagocuenta/canc_pagos_cuenta.aspx;"");" & vbCrLf)
        End If
        ' This entry for the current page is written for every user, whatever their options. The
        ' Kilometraje entry and the Vales report entry below are written the same way.
        __w.Write(vbCrLf & "aI(""text=Canc. de Movimientos;url=/privivan/gasolinera/operacion/cancelarnotas/cancelar_movimientos.aspx;"");" & vbCrLf)
        If opcion23 Then
            __w.Write(vbCrLf & "aI(""text=Abono/Cargo a Despachador;url=/privivan/despachadores/listar_despachadores_abono_cargo.aspx?opcion=23;"");" & vbCrLf & "aI(""text=Ventas Manuales Contado;url=/privivan/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx;"");" & vbCrLf)
        End If
        ' At most one of the two cut blocks is written when option 53 is held. Which one depends
        ' on the station flag read above. When cortesPC is "", neither is written.
        If opcion53 And cortesPC = "0" Then
            Me.WriteUTF8ResourceString(__w, 16116, 340, True)
        End If
        If opcion53 And cortesPC = "1" Then
            Me.WriteUTF8ResourceString(__w, 16456, 361, True)
        End If
        If opcion101 Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Tickets;url=/privivan/gasolinera/operacion/reimpresion_tickets/reimpresion_tickets.aspx;"");" & vbCrLf)
        End If
        __w.Write(vbCrLf & "aI(""text=Captura de Kilometraje;url=/privivan/gasolinera/operacion/kilometraje/kilometraje.aspx;"");" & vbCrLf)
        If opcion65 Then
            __w.Write(vbCrLf & "aI(""text=Finalizar Manualmente una Venta;url=/privivan/gasolinera/operacion/manualmente/manualmente.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 16817, 1038, True)
        If opcion57 Then
            __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/empresas2.gif;text=Empresa;url=/privivan/reportes/repempresas/listar_empresas.aspx;"");" & vbCrLf)
        End If
        If opcion59 Then
            __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/estacion2.gif;text=Gasolinera;url=/privivan/reportes/repgasolinera/reportes_gasolinera.aspx;"");" & vbCrLf & "aI(""text=Credito y Debito;url=/privivan/reportes/repgasolinera/reportes_general_empresas.aspx;"");" & vbCrLf)
            ' The center items built earlier appear only here, after the Credito y Debito entry,
            ' so users without option 59 never see them.
            __w.Write(menuCentros)
            __w.Write(vbCrLf & "aI(""text=Personalizados;url=/privivan/reportes/reportespersonalizados/reportes_personalizados.aspx;"");" & vbCrLf)
        End If
        If opcion61 Then
            __w.Write(vbCrLf & "aI(""text=Listados;url=/privivan/reportes/listados/listados.aspx;"");" & vbCrLf)
        End If
        __w.Write(vbCrLf & "aI(""text=Vales;url=/privivan/reportes/repvales/reportes_vales.aspx;"");" & vbCrLf)
        If opcion89 Then
            __w.Write(vbCrLf & "aI(""image=/privivan/design/menu1/facturas.gif;text=Facturas;url=/privivan/reportes/facturas/reportes_facturas.aspx;"");" & vbCrLf)
        End If
        ' This closes the block that holds the report entries and opens the Facturacion menu.
        ' Everything up to the next closing brace is an invoicing item.
        __w.Write(vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Facturacion"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If opcion79 Then
            Me.WriteUTF8ResourceString(__w, 17855, 384, True)
        End If
        If opcion83 Then
            __w.Write(vbCrLf & "aI(""text=ReImpresion Facturas;url=/privivan/facturacion/reimpresion/reimpresion.aspx;"");" & vbCrLf)
        End If
        If opcion87 Then
            __w.Write(vbCrLf & vbTab & "aI(""text=Pagos a Facturas;url=/privivan/facturacion/pagosfacturas/pagos_facturas.aspx;"");" & vbCrLf)
        End If
        ' This uses the same Or of options as the Facturación Empresas entry in the main menu. The
        ' two stay in step, so that entry shows exactly when these maintenance and folio items do.
        If opcion73 Or opcion75 Or opcion77 Or opcion79 Or opcion81 Or opcion83 Or opcion85 Or opcion87 Or opcion89 Then
            __w.Write(vbCrLf & "aI(""text=Mantenimiento Facturas;url=/privivan/facturacion/mantenimiento_facturas/listar_empresas_mantenimiento_facturas.aspx;"");" & vbCrLf & "aI(""text=Folios de Facturas;url=/privivan/facturacion/series_facturas/series_facturas.aspx?User=0;"");" & vbCrLf)
        End If
        If opcion81 Then
            __w.Write(vbCrLf & "aI(""text=Modificar Facturas;url=/privivan/facturacion/modifica_facturas/modifica_facturas.aspx;"");" & vbCrLf)
        End If
        ' This closes Facturacion and opens Facturacion Empresas, whose items follow up to the
        ' stored text written after them.
        __w.Write(vbCrLf & "}" & vbCrLf & vbCrLf & "with(milonic=new menuname(""Facturacion Empresas"")){" & vbCrLf & "margin=3;" & vbCrLf & "style=vertStyle;" & vbCrLf & "top=""offset=2"";" & vbCrLf)
        If opcion77 Then
            Me.WriteUTF8ResourceString(__w, 18239, 493, True)
        End If
        If opcion75 Then
            __w.Write(vbCrLf & "aI(""text=Factura Deposito;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=2;"");" & vbCrLf & "aI(""text=Factura Debito PrePagada;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=7;"");" & vbCrLf)
        End If
        If opcion73 Then
            __w.Write(vbCrLf & "aI(""text=Factura Contado;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=1;"");" & vbCrLf)
        End If
        ' Automatic invoicing is offered to holders of either option 73 or option 77.
        If opcion73 Or opcion77 Then
            __w.Write(vbCrLf & "aI(""text=Facturación Automatica;url=/privivan/facturacion/factura_automatica/factura_automatica.aspx;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 18732, 294, True)
        If opcion133 Then
            __w.Write(vbCrLf & "aI(""text=Factura Vales;url=/privivan/facturacion/listar_empresas_factura.aspx?opcion=9;"");" & vbCrLf)
        End If
        Me.WriteUTF8ResourceString(__w, 19026, 1246, False)
        Me.WriteUTF8ResourceString(__w, 20272, 333, True)
        ' The image markup sits behind // inside a script element, so the browser treats it as a
        ' script comment and displays nothing.
        __w.Write("<script>" & vbCrLf & "//<div id=""Div1"" style=""LEFT: 5px; POSITION: absolute; TOP: 45px""><img src=""/privivan/design/selvoto2010.gif"" width=""130""></div>" & vbCrLf & "</script>" & vbCrLf & "<font size=""4"">")
        ' The comparison is case-insensitive through UCase. The database name is shown for every
        ' database other than SELVOTO.
        If UCase(Application("BD")) <> "SELVOTO" Then
            Response.Write("<br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Application("BD"))
        End If
        __w.Write("</font>")
        __w.Write("<br>" & vbCrLf & vbTab & vbTab & "<br>" & vbCrLf & vbTab & vbTab)
        ' This indexes the container's first and second child controls directly, so the container
        ' must hold at least two. With fewer, the indexer throws and rendering stops before the
        ' closing tags.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & vbTab & vbTab)
        parameterContainer.Controls(1).RenderControl(__w)
        ' The body and html closing tags are written last, after both child controls, which ends
        ' the document.
        __w.Write(vbCrLf & vbTab & "</BODY>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

End Class
End Namespace
