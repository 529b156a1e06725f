<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_localizacion.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_localizacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="gri_localizacion" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_localizacion" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btnAceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
