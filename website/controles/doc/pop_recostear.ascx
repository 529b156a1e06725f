<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_recostear.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_recostear" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBoxList ID="chb_tipoItem" runat="server"><asp:ListItem Value="act" Text="<%$ Resources:res_etiquetas_ort, actividades %>" /><asp:ListItem Value="rep" Text="<%$ Resources:res_etiquetas_doc, repuestos %>" /><asp:ListItem Value="orc" Text="<%$ Resources:res_controles, otros %>" /><asp:ListItem Value="gas" Text="<%$ Resources:res_etiquetas_ort, gastos %>" /></asp:CheckBoxList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
