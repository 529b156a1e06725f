<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_pop_devolver.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_devolver" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_fechaPrestamo_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCompromiso_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_horometro" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="equipo" HeaderText="<%$ Resources:res_campoGrilla, equ_equipo_equipo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, equ_equipo_horometroactual %>"><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /> <asp:TextBox ID="txt_horometro" runat="server" Text='<%# Eval("horometro") %>' Enabled='<%# Eval("manejaHorometro") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
