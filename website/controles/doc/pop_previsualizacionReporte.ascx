<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_previsualizacionReporte.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_previsualizacionReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_borradores" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionInformacionGeneral" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_reporteTerminado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_reporteTerminadoValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ultimoHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ultimoHorometroValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_trabajos" runat="server"></asp:Label></td></tr>
  <tr><td><span id="lbl_trabajosValor" runat="server"></span></td></tr>
  <tr><td><asp:Label ID="lbl_compromisos" runat="server"></asp:Label></td></tr>
  <tr><td><span id="lbl_compromisosValor" runat="server"></span></td></tr>
  <tr><td><asp:Label ID="lbl_recomendaciones" runat="server"></asp:Label></td></tr>
  <tr><td><span id="lbl_recomendacionesValor" runat="server"></span></td></tr>
  <tr><td><asp:Label ID="lbl_altura" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_alturaValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ubicacion" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="bti_ubicacion" runat="server" SkinID="Mostrar" OnClick="bti_ubicacion_click" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccionProgramacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicioValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fin" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_finValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_seccionActividades" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_actividades" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionActividadesAdicionales" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_actividadesAdicionales" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionChecklist" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_lista" runat="server"><ItemTemplate><asp:Repeater ID="rpt_checklist" runat="server"></asp:Repeater> <asp:Label ID="lbl_idLista" runat="server"></asp:Label> <asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionNuevaProgramacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicioNuevaProgramacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicioNuevaProgramacionValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_finNuevaProgramacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_finNuevaProgramacionValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_seccionRepuestosPendientes" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_tiposDocumento" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label> <asp:Repeater ID="rpt_repuestos" runat="server"></asp:Repeater> <asp:Label ID="lbl_idTipoDocumento" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionRepuestosEjecutados" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_bodegas" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label> <asp:Repeater ID="rpt_repuestosEjecutados" runat="server"></asp:Repeater> <asp:Label ID="lbl_idBodega" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionDetalleGasto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_detallesGasto" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionTecnicos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_tecnicos" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
  <tr><td><asp:Label ID="lbl_seccionFirma" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFirma" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaFirmaValor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Image ID="img_firma" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccionAdjuntos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Repeater ID="rpt_adjuntos" runat="server"><ItemTemplate><asp:Repeater ID="rpt_opciones" runat="server"></asp:Repeater> <asp:Label ID="lbl_idsOpciones" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
</table>
