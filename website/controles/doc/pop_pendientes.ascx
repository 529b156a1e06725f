<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pendientes.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_pendientes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/sugeridos.ascx" TagPrefix="uc" TagName="controles_general_sugeridos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblDocumentos" runat="server"></asp:Label></td></tr>
  <tr id="tr_lbl_otsGarantia" runat="server"><td><asp:Label ID="lbl_otsGarantia" runat="server"></asp:Label></td></tr>
  <tr id="tr_drp_otsGarantia" runat="server"><td><asp:DropDownList ID="drp_otsGarantia" runat="server"></asp:DropDownList></td></tr>
  <tr><td><uc:controles_general_sugeridos ID="sugeridos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblComentarios" runat="server"></asp:Label></td></tr>
  <tr>
    <td>
      <asp:GridView ID="grvComentarios" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="documento" HeaderText="res_campoGrilla,doc_documento_documento" /><asp:BoundField DataField="fechaCreacion" DataFormatString="{0:dd/MM/yyyy}" HeaderText="res_etiquetas_doc,fechaCreacion" /><asp:TemplateField HeaderText="res_campoGrilla,doc_documentocomentario_comentario"><ItemTemplate><asp:Label ID="lblcomentario" runat="server" ToolTip='<%# Eval("comentario") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
    </td>
  </tr>
  <tr><td><asp:CheckBox ID="chkDescartarComentarios" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
</table>
