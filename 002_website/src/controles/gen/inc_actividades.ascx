<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/gen_inc_actividades.ascx.vb" Inherits="website.samm_componentes.controles_gen_inc_actividades" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_items" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id_actividad" runat="server"></asp:Label> <asp:Label ID="lbl_id_configuracionServicio" runat="server"></asp:Label> <asp:CheckBox ID="chb_seleccionar" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
