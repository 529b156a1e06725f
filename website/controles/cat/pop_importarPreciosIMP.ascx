<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/fenvovel_componentes/pop_importarPreciosIMP.ascx.vb" Inherits="website.fenvovel_componentes.controles_cat_pop_importarPreciosIMP" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_hoja" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_catalogo_codigo" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo_codigo" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_catalogo_codigo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_precioVenta" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_precioVenta" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_precioVenta"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_impuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_impuesto" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_unidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_unidad" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_costear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_costear" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_listaPrecio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_listaPrecio" a_str_tabla="cat_listaPrecio" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
