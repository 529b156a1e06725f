<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/editDetalleTempario.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_editDetalleTempario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblSistema" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busSistema" a_str_tabla="cat_sistema" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblTipoCatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busTipoCatalogo" a_str_tabla="cat_tipoCatalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblcatalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busCatalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblPrueba" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busPrueba" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblTipoDetalleActividad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rblTipoDetalle" runat="server" AutoPostBack="true"><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, repuesto %>" /><asp:ListItem Value="1" Text="<%$ Resources:res_campoGrilla, cat_soporteactividad_id_cargo %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lblCargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busCargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblRepuestoActividad" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busRepuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblCantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtCantidad" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtCantidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" FilterType="Numbers, Custom" TargetControlID="txtCantidad" /></td></tr>
  <tr><td><asp:Label ID="lblCantidadFabricante" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtCantidadFabricante" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtCantidadFabricante"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftbCantidadFabricante" runat="server" FilterType="Numbers, Custom" TargetControlID="txtCantidadFabricante" /></td></tr>
  <tr><td><asp:Label ID="lblorden" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtOrden" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtOrden"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftbOrden" runat="server" FilterType="Numbers" TargetControlID="txtOrden" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:ValidationSummary ID="ValidationSummary1" runat="server" /></td></tr>
</table>
