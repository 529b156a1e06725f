<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_descuento.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_descuento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_tipocatalogo" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="cat_tipocatalogo_tipocatalogo" HeaderText="<%$ Resources:res_campoGrilla, cat_tipocatalogo_tipocatalogo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cat_tipocatalogo_listaprecio_porcentaje %>"><ItemTemplate><asp:TextBox ID="txt_porcentaje" runat="server" Text='<%# Eval("porcentaje") %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
