<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_trabajosOt.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_trabajosOt" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_informe" runat="server" SkinID="Reportes" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_previsualizar" runat="server" SkinID="VistaPrevia" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_reportes" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hasta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_reportes0" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_buscarFecha" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><asp:Label ID="lbl_tecnico" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tecnicos" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_actividad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_actividades" a_str_tabla="cat_catalogo.actividad" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracionHorasHombre" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracionHorasHombreTexto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracionOt" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracionOtTexto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_numeroReportes" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_numeroReportesTexto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_trabajos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
