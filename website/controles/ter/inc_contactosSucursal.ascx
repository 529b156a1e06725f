<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ter_inc_contactosSucursal.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_contactosSucursal" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_contactos" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_contactos" a_str_tabla="ter_contacto" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_nuevoUsuario" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_actuaCont" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grv_contacto" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chk_actualizar" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_idcontacto" runat="server" Text='<%# Eval("id_contacto") %>' style="display:none"></asp:Label> <asp:ImageButton ID="imb_editar" runat="server" SkinID="Editar" CausesValidation="false" CommandName="Editar" CommandArgument='<%# Container.DisplayIndex %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
