<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ter_inc_sucursalesTercero.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_sucursalesTercero" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr>
    <td id="td_filtroSuc" runat="server">
      <asp:Label ID="lbl_sucursal" runat="server"></asp:Label>
      <asp:TextBox ID="txt_sucursal" runat="server" />
      <samm:BotonImagen ID="btn_buscar" runat="server" SkinID="Buscar" />
    </td>
  </tr>
  <tr><td><uc:controles_grilla ID="gri_sucursales" runat="server" /></td></tr>
</table>
