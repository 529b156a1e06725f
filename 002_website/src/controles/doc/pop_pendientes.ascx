<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pendientes.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_pendientes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/sugeridos.ascx" TagPrefix="uc" TagName="controles_general_sugeridos" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblDocumentos" runat="server"></asp:Label></td></tr>
  <tr id="tr_lbl_otsGarantia" runat="server"><td><asp:Label ID="lbl_otsGarantia" runat="server"></asp:Label></td></tr>
  <tr id="tr_drp_otsGarantia" runat="server">
    <td>
      <asp:DropDownList ID="drp_otsGarantia" runat="server"></asp:DropDownList>
      <uc:controles_general_sugeridos ID="sugeridos" runat="server" />
      <asp:Label ID="lblComentarios" runat="server"></asp:Label>
      <asp:GridView ID="grvComentarios" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lblcomentario" runat="server"></asp:Label> <asp:Label ID="lblId" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <asp:CheckBox ID="chkDescartarComentarios" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
    </td>
  </tr>
</table>
