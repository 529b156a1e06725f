<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_gen_inc_empresa.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_empresa" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="btn_agregar" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:Label ID="lbl_numEmpresas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TreeView ID="trv" runat="server"></asp:TreeView></td></tr>
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lblEstado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_empresa" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_empresa" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_empresa" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_empresa"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="btn_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_empresa_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_empresa_codigo" runat="server" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vls_empresa" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr id="tr_hermano_1" runat="server"><td><asp:Label ID="lbl_seleccioneHermano" runat="server"></asp:Label></td></tr>
  <tr id="tr_hermano" runat="server"><td><uc:controles_busquedaAvanzada ID="bus_hermano" runat="server" /></td></tr>
</table>
