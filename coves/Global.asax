<%@ Application Language="vb" ClassName="aplicacion" Inherits="ASP.global_asax" %>
