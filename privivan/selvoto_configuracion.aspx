<%@ Page Language="vb" aspcompat="true" AutoEventWireup="false" Inherits="privivan.selvoto_configuracion" CodeBehind="selvoto_configuracion.aspx.vb" %>
<!-- #include file ="comunes/sql.aspx" -->
<%
	
	dim idenvalidar as string

	idenvalidar=Session("idenvalidar")
	dim consulta as string
	dim crearmenu as boolean
	dim crearsubmenu as boolean
	dim mostrarbanco as boolean
	dim mostrarconfiguracion as boolean
	dim mostrarparametros as boolean
	dim mostrarcatalogos as boolean
	dim mostrarusuarios as boolean
	dim admiclientes as boolean
	dim mostrarprocesos as boolean
	dim mostrarbancos as boolean
	dim mostrarclientesf as boolean
	dim mostrarsocios as boolean
	dim mostrarpuntos as boolean
	dim mostrarempresaPM as boolean
	dim mostrartarjetas as boolean
	dim mostrartarjetastipo as boolean
	dim mostrartarjetass as boolean
	dim mostrartarjetaspre as boolean
	dim mostrartarjetasv as boolean
	dim admiclientespermisolent as boolean
	dim mostrarprepagos as boolean
	dim mostrarempresaconfiguracion as boolean
	dim mostrarempresas as boolean
	dim Mostrarbancoempresa as boolean
	dim mostrarempresail as boolean
	dim mostrarempresaclientelista as boolean
	dim mostrarimportararchivos as boolean
	dim mostrargenerarlayout as boolean
	dim mostrarimportarempresas as boolean
	dim mostrarultimatransferencia as boolean
	dim mostrarmovcliente as boolean
	dim mostrarllamadas as boolean
	dim mostrarcontrato as boolean
	dim mostrarvales as boolean
	dim mostrargasolineras as boolean
	dim mostrarfacturacion as boolean
	dim mostrarempresagas as boolean
	dim mostrarclientegas as boolean
	dim mostrarconsumodia as boolean
	dim mostrarconsumogas as boolean
	dim mostrarconsumopuntosd as boolean
	dim mostrarcamb as boolean
	dim mostrartarjetainternet as boolean
	dim mostrarcuponesbord as boolean
	dim mostrarcuponesnegd as boolean
	dim mostrarcuponesaclarar as boolean
	dim mostrarbancotarjeta as boolean
	dim mostrarempresalentmetros as boolean

	dim opcion as string
	dim opcionesbusca as string
	
	dim ConnSelvoto
	dim rsradec
	dim rs_aux
				
	opcionesbusca="" 
	crearmenu=false
	crearsubmenu=false
	
	mostrarbanco=false
	mostrarconfiguracion=false
	mostrarparametros=false
	mostrarcatalogos=false
	mostrarusuarios=false
	admiclientes=false
	mostrarprocesos=false
	mostrarbancos=false
	mostrarclientesf=false
	mostrarsocios=false
	mostrarpuntos=false
	mostrarempresaPM=false
	mostrartarjetas=false
	mostrartarjetastipo=false
	mostrartarjetass=false
	mostrartarjetaspre=false
	mostrartarjetasv=false
	admiclientespermisolent=false
	mostrarprepagos=false
	mostrarempresaconfiguracion=false
	mostrarempresas=false
	Mostrarbancoempresa=false
	mostrarempresail=false
	mostrarempresaclientelista=false
	mostrarimportararchivos=false
	mostrargenerarlayout=false
	mostrarimportarempresas=false
	mostrarultimatransferencia=false
	mostrarmovcliente=false
	mostrarllamadas=false
	mostrarcontrato=false
	mostrarvales=false
	mostrargasolineras=false
	mostrarfacturacion=false
	mostrarempresagas=false
	mostrarclientegas=false
	mostrarconsumodia=false
	mostrarconsumogas=false
	mostrarconsumopuntosd=false
	mostrarcamb=false
	mostrartarjetainternet=false
	mostrarcuponesbord=false
	mostrarcuponesnegd=false
	mostrarcuponesaclarar=false
	mostrarbancotarjeta=false
	mostrarempresalentmetros=false
	
	ConnSelvoto=CreateObject("Adodb.connection")
	rsradec=CreateObject("Adodb.recordset")
	rs_aux=CreateObject("Adodb.recordset")
	
	ConnSelvoto.ConnectionString=Application("ConexionAsp")
	ConnSelvoto.Open
	
	consulta="select * from Tusuarios left outer join TOpcionesAut on Tusuarios.numusuario=TopcionesAut.numusuario where identificador='" & Replace(idenvalidar, "'", "''") & "'"
	rsradec.Open(consulta,ConnSelvoto,2,3)
	
	rsradec.Find("opcion=11", 0, 1, 1)
	if not rsradec.EOF then
		crearmenu=true
	end if
	rsradec.Find("opcion=12", 0, 1, 1)
	if not rsradec.eof then
		crearsubmenu=true
	end if	
	rsradec.Find("opcion=13", 0, 1, 1)
	if not rsradec.eof then
		mostrarbanco=true
	end if	
	rsradec.Find("opcion=14", 0, 1, 1)
	if not rsradec.eof then
		mostrarconfiguracion=true
	end if		
	
	rsradec.Find("opcion=15", 0, 1, 1)
	if not rsradec.eof then
		mostrarparametros=true
	end if	
	rsradec.Find("opcion=31", 0, 1, 1)
	if not rsradec.eof then
		mostrarcatalogos=true
	end if	
	rsradec.Find("opcion=32", 0, 1, 1)
	if not rsradec.eof then
		mostrarusuarios=true
	end if	
	rsradec.Find("opcion=93", 0, 1, 1)
	if not rsradec.eof then
		admiclientes=true
	end if	
	rsradec.Find("opcion=33", 0, 1, 1)
	if not rsradec.eof then
		mostrarprocesos=true
	end if	
	rsradec.Find("opcion=34", 0, 1, 1)
	if not rsradec.eof then
		mostrarbancos=true
	end if	
	rsradec.Find("opcion=21", 0, 1, 1)
	if not rsradec.eof then
		mostrarclientesf=true
	end if	
	rsradec.Find("opcion=22", 0, 1, 1)
	if not rsradec.eof then
		mostrarsocios=true
	end if	
	rsradec.Find("opcion=23", 0, 1, 1)
	if not rsradec.eof then
		mostrarpuntos=true
	end if	
	rsradec.Find("opcion=24", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresaPM=true
	end if	
	rsradec.Find("opcion=25", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetas=true
	end if	
	rsradec.Find("opcion=41", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetastipo=true
	end if	
	rsradec.Find("opcion=42", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetass=true
	end if		
	
	rsradec.Find("opcion=43", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetaspre=true
	end if		
	rsradec.Find("opcion=44", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetasv=true
	end if		

	rsradec.Find("opcion=69", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresalentmetros=true
	end if		
	rsradec.Find("opcion=95", 0, 1, 1)
	if not rsradec.eof then
		admiclientespermisolent=true
	end if		

	rsradec.Find("opcion=53", 0, 1, 1)
	if not rsradec.eof then
		mostrarprepagos=true
	end if	
	
	rsradec.Find("opcion=91", 0, 1, 1)
	if not rsradec.eof then
		mostrarimportararchivos=true
	end if	
	rsradec.Find("opcion=101", 0, 1, 1)
	if not rsradec.eof then
		mostrargenerarlayout=true
	end if	

	rsradec.Find("opcion=65", 0, 1, 1)
	if not rsradec.eof then
		mostrarimportarempresas=true
	end if	
	
	rsradec.Find("opcion=67", 0, 1, 1)
	if not rsradec.eof then
		mostrarultimatransferencia=true
	end if		
	rsradec.Find("opcion=111", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresas=true
	end if		
	rsradec.Find("opcion=112", 0, 1, 1)
	if not rsradec.eof then
		Mostrarbancoempresa=true
	end if		
	rsradec.Find("opcion=113", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresail=true
	end if		

	rsradec.Find("opcion=114", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresaclientelista=true
	end if		
	rsradec.Find("opcion=57", 0, 1, 1)
	if not rsradec.eof then
		mostrarllamadas=true
	end if		


	rsradec.Find("opcion=59", 0, 1, 1)
	if not rsradec.eof then
		mostrarcontrato=true
	end if		

	rsradec.Find("opcion=61", 0, 1, 1)
	if not rsradec.eof then
		mostrarvales=true
	end if		

	rsradec.Find("opcion=63", 0, 1, 1)
	if not rsradec.eof then
		mostrargasolineras=true
	end if		

	rsradec.Find("opcion=73", 0, 1, 1)
	if not rsradec.eof then
		mostrarfacturacion=true
	end if		

	rsradec.Find("opcion=75", 0, 1, 1)
	if not rsradec.eof then
		mostrarempresagas=true
	end if		

	rsradec.Find("opcion=77", 0, 1, 1)
	if not rsradec.eof then
		mostrarclientegas=true
	end if		
	
	rsradec.Find("opcion=79", 0, 1, 1)
	if not rsradec.eof then
		mostrarconsumodia=true
	end if		

	rsradec.Find("opcion=81", 0, 1, 1)
	if not rsradec.eof then
		mostrarconsumopuntosd=true
	end if	

	rsradec.Find("opcion=83", 0, 1, 1)
	if not rsradec.eof then
		mostrarcamb=true
	end if	
				
	rsradec.Find("opcion=85", 0, 1, 1)
	if not rsradec.eof then
		mostrartarjetainternet=true
	end if	

	rsradec.Find("opcion=87", 0, 1, 1)
	if not rsradec.eof then
		mostrarcuponesbord=true
	end if	


	rsradec.Find("opcion=89", 0, 1, 1)
	if not rsradec.eof then
		mostrarcuponesnegd=true
	end if	


	rsradec.Find("opcion=130", 0, 1, 1)
	if not rsradec.eof then
		mostrarcuponesaclarar=true
	end if		

	rsradec.Find("opcion=131", 0, 1, 1)
	if not rsradec.eof then
		mostrarbancotarjeta=true
	end if		

	rsradec.Find("opcion=107", 0, 1, 1)
	if not rsradec.eof then
		mostrarmovcliente=true
	end if		

	rsradec.close()

	consulta="Select Descripcion, IPClientes from TCentrosSelvoto Where NumCentro > 0 and Descripcion <> 'BORRADO.'"				
	rs_aux.Open(consulta,ConnSelvoto,2,3)
	opcion=""
	While Not rs_aux.EOF
		opcion=opcion + ",""" + Trim(rs_aux("Descripcion").Value) + """,""http://" +  Trim(rs_aux("IPClientes").Value) + "/centro/remotogas/"",,,1"
		rs_aux.movenext()
	End While					
	

	mostrarempresaconfiguracion=True
	If mostrarempresalentmetros=False And admiclientespermisolent=False And crearsubmenu = True And mostrarprepagos=False And mostrarempresaclientelista=True Then
		mostrarempresaconfiguracion=False
	End If


	ConnSelvoto.close()
%>

<html>
<head>
<title>Sistema Selvoto</title>
<link rel="stylesheet" href="/privivan/design/parte1/comunesmenu.css" type="text/css">
<script language="JavaScript" type="text/JavaScript">
<!--
function MM_swapImgRestore() { //v3.0
  var i,x,a=document.MM_sr; for(i=0;a && i<a.length && (x=a[i]) && x.oSrc;i++) x.src=x.oSrc;
}

function MM_preloadImages() { //v3.0
  var d=document; if(d.images){ if(!d.MM_p) d.MM_p=new Array();
    var i,j=d.MM_p.length,a=MM_preloadImages.arguments; for(i=0; i<a.length; i++)
    if (a[i].indexOf("#")!=0){ d.MM_p[j]=new Image; d.MM_p[j++].src=a[i];}}
}

function MM_findObj(n, d) { //v4.0
  var p,i,x;  if(!d) d=document; if((p=n.indexOf("?"))>0&&parent.frames.length) {
    d=parent.frames[n.substring(p+1)].document; n=n.substring(0,p);}
  if(!(x=d[n])&&d.all) x=d.all[n]; for (i=0;!x&&i<d.forms.length;i++) x=d.forms[i][n];
  for(i=0;!x&&d.layers&&i<d.layers.length;i++) x=MM_findObj(n,d.layers[i].document);
  if(!x && document.getElementById) x=document.getElementById(n); return x;
}

function MM_swapImage() { //v3.0
  var i,j=0,x,a=MM_swapImage.arguments; document.MM_sr=new Array; for(i=0;i<(a.length-2);i+=3)
   if ((x=MM_findObj(a[i]))!=null){document.MM_sr[j++]=x; if(!x.oSrc) x.oSrc=x.src; x.src=a[i+2];}
}
//-->
</script>
<script language="javascript" src="/privivan/comunes/menu_arriba.js"></script>
<script language="javascript" src="/privivan/design/apretar_botones.js"></script>	

<LINK href="/privivan/design/menu/wbmenu.css" type=text/css rel=stylesheet>
<LINK href="/privivan/design/menu/wbmenu.css" type=text/css 
rel=stylesheet>
<LINK href="/privivan/design/menu/theme.css" type=text/css 
rel=stylesheet>
<SCRIPT language=javascript src="/privivan/comunes/wbmenu.js" 
type=text/javascript></SCRIPT>

<SCRIPT language=javascript type=text/javascript>
var wbLoaded; 
var menu;
function loadMenus() {
     if (wbLoaded) return;
     wbLoaded = true;
     menu = new WB_Menu();

<%if mostrarimportararchivos=true then%>
aI("image=/privivan/design/menu1/configuracion.gif;showmenu=Configuracion;text=Configuracion;");
<%end if%><%if mostrargasolineras=true then%>
aI("showmenu=Reportes;text=Reportes;");
<%end if%>
aI("showmenu=Centros Selvoto;text=Centros Selvoto;");
<%if mostrarfacturacion=true or mostrarempresagas=true or mostrarclientegas=true or mostrarconsumodia=true  then%>
aI("showmenu=Facturacion;text=Facturacion;");
aI("showmenu=Vales;text=Vales;");
<%end if%>

cI("Configuracion");

<%if mostrarempresail=true then%>
aI("image=/privivan/design/menu1/Nuevo.jpg;text=Alta;url=/privivan/gasolinera/administracion/centrosradec/alta_centro.aspx;");
<%end if%><%if mostrarempresas=true then%>
aI("image=/privivan/design/menu1/Eliminar.gif;text=Baja;url=/privivan/gasolinera/administracion/centrosradec/listar_centros.aspx?opcion=111;");
<%end if%>
aI("image=/privivan/design/menu1/Consultar.gif;text=Consulta;url=/privivan/gasolinera/administracion/centrosradec/listar_centros.aspx?opcion=114;");
<%if mostrarempresail=true then%>
aI("image=/privivan/design/menu1/Modificar.gif;text=Modificacion;url=/privivan/gasolinera/administracion/centrosradec/listar_centros.aspx?opcion=113;");
<%end if%>

cI();

cI("Reportes");

cI();

cI("Centros Selvoto");


cI();

cI("Facturacion");

<%if admiclientespermisolent=true then%>
aI("text=Transferir Departamento a otra Empresa;url=/privivan/gasolinera/administracion/transfieredepto/transfiere_depto.aspx;");
<%end if%><%if crearsubmenu=true then%>
aI("text=Importar Empresas;url=/privivan/gasolinera/administracion/importarempresas/importar_empresas.aspx;");
<%end if%><%if Mostrarbancoempresa=true then%>
   aI("text=Aplicar Saldo según la tabla;url=/privivan/facturacion/aplicacion_saldos/aplicacion_saldos.aspx;");
   
<%end if %><%if mostrarimportararchivos=true then%>
aI("text=Ejecutar Procesos Diarios;url=/privivan/gasolinera/configuracion/presupuestos/presupuestos.aspx;");
aI("text=Procesos Selvoto;url=/privivan/gasolinera/configuracion/procesos/listar_procesos.aspx;");
<%end if%><%if mostrarmovcliente=true then%>
aI("text=Ajuste de Saldo por Facturar;url=/privivan/facturacion/marcar_desmarcar/listar_marcar_desmarcar.aspx;");
aI("text=Corte a Empresas de Credito;url=/privivan/facturacion/marcar_desmarcar/listar_corte_empresas.aspx;");
<%end if%>

cI();

cI();
cI();
}
</SCRIPT>
<!-- #include file ="comunes/menu_arriba_configuracion.asp" -->
<!-- #include file ="comunes/cuadro_mensaje.asp" -->
<!-- #include file ="comunes/cuadro_acerca.asp" -->
<!-- #include file ="comunes/idents.asp" -->
	</head>
	<body>
		<% if request("mensaje")="1" then%><script language="javascript"> 
	var direccion,pag;
 	var xMax = screen.width, yMax = screen.height;
 	var xOffset = (xMax - 400)/2, yOffset = (yMax - 300)/2; 	
      direccion="mensaje1=<%=Session("mensaje1")%>&mensaje2=<%=Session("mensaje2")%>&mensaje3=<%=Session("mensaje3")%>&mensaje4=<%=Session("mensaje4")%>";
      pag=window.showModalDialog('/privivan/comunes/mensajes.asp?'+direccion,'message','dialogHeight: 290px; dialogWidth: 350px; dialogTop: 150px; dialogLeft: 150px; edge: Sunken; center: Yes; help: No; resizable: No; status: No;'); 
</script><%
Session("mensaje1")=""
Session("mensaje2")=""
Session("mensaje3")=""
Session("mensaje4")=""
End If %><%if request("acercade")="1" then%>
			<div id="acercaden" onKeyDown="javascript:fade()">
				<table width="352" border="0" height="248" cellspacing="0" cellpadding="0">
					<tr>
						<td width="355" valign="top" background="design/acerca_menu.gif">
							<table border="0" width="92%" height="88%" align="center">
								<tr>
									<td align="center" height="29"><font color="#ffffff">Propiedad del Grupo Selvoto
											Red empresarial de beneficios</font></td>
								</tr>
							</table>
							<a href="javascript:fade()"></a>
							<div align="center"></div>
						</td>
					</tr>
				</table>
			</div>
			<%end if%><form id="forma" name="forma" runat="server">
			<input type="hidden" id="idenvalidar" name="idenvalidar" runat="server">
<input type="hidden" id="idenvalidar2" name="idenvalidar2" runat="server">
<input type="hidden" id="adaptador" name="adaptador" runat="server">
<input type="hidden" id="opcion" name="opcion" runat="server">
			<table width="100%" height="100%">
				<tr>
					<td align="middle"><img src="/privivan/design/selvoto2010.gif" width="339"><br>
						<FONT size="5" color="#000099"><STRONG>Configuración</STRONG></FONT></td>
				</tr>
			</table>
		</form>
	</body>
</html>
