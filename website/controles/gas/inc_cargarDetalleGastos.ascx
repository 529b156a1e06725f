<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_cargarDetalleGastos.ascx.vb" Inherits="website.samm_componentes.controles_gas_inc_cargarDetalleGastos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_hoja" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:LinkButton ID="lnk_plantilla" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:LinkButton ID="lnk_otro" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_fecha" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_fecha" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_fecha"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_gasto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_gasto" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_catalogo" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_catalogo" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_catalogo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_cantidad" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_detalle" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_valor" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_valor" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_ot" runat="server"></asp:DropDownList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
