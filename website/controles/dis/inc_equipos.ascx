<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_dis_inc_equipos.ascx.vb" Inherits="website.samm_componentes.controles_dis_inc_equipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_noObra" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:GridView ID="grd_equipos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderStyle-CssClass="oculto" ItemStyle-CssClass="oculto"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, dis_obra_equipo_promedioesperado %>"><ItemTemplate><asp:TextBox ID="txt_horas" runat="server" Text='<%# Eval("horas") %>' /></ItemTemplate></asp:TemplateField><asp:BoundField DataField="equipo" HeaderText="<%$ Resources:res_campoGrilla, dis_obra_equipo_id_equipo %>" /><asp:BoundField DataField="serial" HeaderText="<%$ Resources:res_campoGrilla, equ_equipo_equipo_serial %>" /></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
