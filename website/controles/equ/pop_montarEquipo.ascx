<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_montarEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_montarEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipoMontado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_posicion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_posicion" a_str_tabla="cat_posicion" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblSistema" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtHorometro" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txtHorometro" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horometroFuturo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometroFuturo" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroFuturo" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horometroFuturo" /></td></tr>
  <tr><td><asp:Label ID="lbl_promedio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_promedio" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_promedio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_promedio" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_mostrarTodo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_notas" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="btiAgregar" runat="server" SkinID="Agregar" /></td></tr>
</table>
