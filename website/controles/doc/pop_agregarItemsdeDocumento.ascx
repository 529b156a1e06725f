<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_agregarItemsdeDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_agregarItemsdeDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><div id="div_trvDocumentos" runat="server"></div></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_explica" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TreeView ID="trv_documentos" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregarDocumento" runat="server" SkinID="Agregar" /></td></tr>
  <tr>
    <td>
      <table id="tbl_mostrarAyuda" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td></td>
          <td id="td_mostrarAyuda" runat="server"></td>
        </tr>
      </table>
    </td>
  </tr>
</table>
