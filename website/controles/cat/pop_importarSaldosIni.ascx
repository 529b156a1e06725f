<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cat_pop_importarSaldosIni.ascx.vb" Inherits="website.samm_componentes.controles_cat_pop_importarSaldosIni" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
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
  <tr><td><asp:Label ID="lbl_costo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_costo" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_existencia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_existencia" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_existencia" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_existencia"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_existenciaMin" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_existenciaMin" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_existenciaMax" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_existenciaMax" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_localizacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_localizacion" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_bodega" runat="server"></asp:DropDownList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
