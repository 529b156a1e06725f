<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_inc_trabajosSol.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_trabajosSol" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btnNuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_informe" runat="server" SkinID="Reportes" /></td></tr>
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
  <tr><td><asp:GridView ID="grd_trabajos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderText="res_nombreColumna,fecha"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label><asp:HyperLink ID="hpl_reporte" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("fecha", "{0:dd/MM/yyyy HH:mm}") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:BoundField DataField="numero" HeaderText="res_campoGrilla,ort_reportetecnico_numero" /><asp:BoundField DataField="trabajos" HeaderText="res_campoGrilla,ort_reportetecnico_trabajos" HtmlEncode="false" /><asp:BoundField DataField="tecnicos" HeaderText="res_etiquetas_ort,tecnicos" HtmlEncode="false" /><asp:BoundField DataField="duracion" HeaderText="res_campoGrilla,ort_programacion_duracion" /><asp:BoundField DataField="horasHombre" HeaderText="res_nombreColumna,horasHombre" /><asp:TemplateField HeaderText="res_etiquetas_ort,actividades"><ItemTemplate><asp:HyperLink ID="hpl_actividades" runat="server" NavigateUrl='<%# Eval("link_actividades") %>' Text='<%# Eval("actividades") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,equ_falla_falla"><ItemTemplate><asp:HyperLink ID="hpl_fallas" runat="server" NavigateUrl='<%# Eval("link_fallas") %>' Text='<%# Eval("fallas") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:BoundField DataField="compromisos" HeaderText="res_campoGrilla,ort_reportetecnico_compromisos" /><asp:BoundField DataField="recomendaciones" HeaderText="res_campoGrilla,ort_reportetecnico_recomendaciones" /><asp:BoundField DataField="canalAtencion" HeaderText="res_campoGrilla,ort_canalatencion" /><asp:BoundField DataField="doc_ot" HeaderText="res_campoGrilla,ort_programacion_id_documento_ot" HtmlEncode="false" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hpl_geo" runat="server" NavigateUrl='<%# Eval("geo") %>' Target="_blank" ImageUrl="~/images/iconos/mundo.jpg" Visible='<%# Eval("geo").ToString() <> "" %>'></asp:HyperLink></ItemTemplate></asp:TemplateField><asp:BoundField DataField="documento_codigo" Visible="false" /><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hpl_imprimir" runat="server" NavigateUrl="#" ImageUrl="~/images/botones/imprimir.png" onclick='<%# Eval("link_imprimir") %>' Visible='<%# Eval("link_imprimir").ToString() <> "" %>'></asp:HyperLink><asp:HyperLink ID="hpl_imprimirConFirma" runat="server" NavigateUrl="#" ImageUrl="~/images/botones/firmar.png" onclick='<%# Eval("link_imprimirConFirma") %>' Visible='<%# Eval("link_imprimirConFirma").ToString() <> "" %>'></asp:HyperLink><asp:Image ID="img_firma" runat="server" ImageUrl="~/images/botones/firmar.png" Visible='<%# Eval("link_firma").ToString() = "True" %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
