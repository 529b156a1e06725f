<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_generarOts.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_generarOts" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busTiposervicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rblTodosEquipos" runat="server"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bumZona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bumTercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label5" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chbTodos" runat="server" /></td></tr>
  <tr><td><asp:CheckBoxList ID="cblEquipos" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><asp:TreeView ID="trv_detalleTempario" runat="server"></asp:TreeView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
