<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_editaTrazaMvto.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_editaTrazaMvto" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblAdvertencia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblCliente" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busCliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblSucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busSucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busEquipoPadre" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblFecha" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaTraza" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometro"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_ubicacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_ubicacion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_contacto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_telefono" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_telefono" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
