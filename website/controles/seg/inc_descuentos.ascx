<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/seg_inc_descuentos.ascx.vb" Inherits="website.samm_componentes.controles_seg_inc_descuentos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_comision" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="cat_tipoCatalogo_tipoCatalogo" HeaderText="<%$ Resources:res_campoGrilla, cat_tipocatalogo_tipocatalogo %>" /><asp:BoundField DataField="subtipoCatalogo" HeaderText="<%$ Resources:res_campoGrilla, cat_subtipocatalogo_subtipocatalogo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, com_comision_descuentominimo %>"><ItemTemplate><asp:TextBox ID="txt_minimo" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, com_comision_descuentomaximo %>"><ItemTemplate><asp:TextBox ID="txt_maximo" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
