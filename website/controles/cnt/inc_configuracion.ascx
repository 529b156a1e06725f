<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_inc_configuracion.ascx.vb" Inherits="website.samm_componentes.controles_cnt_inc_configuracion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoTipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr id="Tr1" runat="server">
    <td>
      <asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" />
      <asp:Label ID="lbl_id_usuario_coordinador" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuario_coordinador" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_id_departamentoSolicitud" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_departamentoSolicitud" a_str_tabla="ort_departamentoSolicitud" runat="server" />
      <asp:Label ID="lbl_subtipoDocumentoSolicitud" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_subtipoDocumentoSolicitud" a_str_tabla="doc_subtipoDocumento" runat="server" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:ValidationSummary ID="vls" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
    </td>
  </tr>
</table>
