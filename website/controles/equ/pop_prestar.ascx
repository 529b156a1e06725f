<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_prestar_partial.vb" Inherits="website.samm_componentes.controles_equ_pop_prestar" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_horometro" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="equipo" HeaderText="<%$ Resources:res_campoGrilla, equ_equipo_equipo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, equ_equipo_horometroactual %>"><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /> <asp:TextBox ID="txt_horometro" runat="server" Text='<%# Eval("horometro") %>' Enabled='<%# Eval("manejaHorometro") %>' /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
