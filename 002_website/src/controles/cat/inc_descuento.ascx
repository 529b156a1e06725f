<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_inc_descuento.ascx.vb" Inherits="website.samm_componentes.controles_cat_inc_descuento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:GridView ID="grd_tipocatalogo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcentaje" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
