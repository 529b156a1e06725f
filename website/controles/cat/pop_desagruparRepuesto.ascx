<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/desagruparRepuesto.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_desagruparRepuesto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bodegaDestino" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidadConformar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidadConformar" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_maximo" runat="server"></asp:Label></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" FilterType="Numbers" TargetControlID="txt_cantidadConformar" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidadConformar"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="gri_repuestos" runat="server"></asp:GridView></td></tr>
</table>
