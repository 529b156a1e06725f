<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/cnt_pop_contrato.repuesto.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_contratoRepuesto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_repuesto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_repuesto" a_str_tabla="cat_catalogo.repuesto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cantidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_consumida" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_consumida" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_consumida" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_consumida"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_saldo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_saldo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_precioVenta" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_precioVenta" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_precioVenta" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_precioVenta"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_notas" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_notas" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_notas"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
</table>
