<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ter_inc_equiposSucursal.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_equiposSucursal" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_equipo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_buscar" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><uc:controles_grilla ID="gri_equipos" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_equiposSucursal" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Panel ID="editar_equipos" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBox ID="chkdireccion" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chktelefono" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chkcontacto" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chkzona" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizarInfo" runat="server" SkinID="Actualizar" /></td></tr>
</table>
