<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ter_inc_contactosInternos.ascx.vb" Inherits="website.samm_componentes.controles_ter_inc_contactosInternos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btn_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="btnEliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr>
    <td>
      <table id="tblNuevoContacto" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_nuevoContacto" runat="server" Text="<%$ Resources:res_etiquetas_ter, nuevoContacto %>"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_grilla ID="grd_contacto" runat="server" /></td></tr>
  <tr><td><asp:TreeView ID="trv_sucursales" runat="server" ShowCheckBoxes="All"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
