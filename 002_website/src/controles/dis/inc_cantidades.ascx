<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_dis_inc_cantidades.ascx.vb" Inherits="website.samm_componentes.controles_dis_inc_cantidades" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="grd_catalogo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" /> <asp:TextBox ID="txt_valorUnitario" runat="server" /> <asp:TextBox ID="txt_promediodia" runat="server" /> <asp:TextBox ID="txt_valorMinimo" runat="server" /> <asp:TextBox ID="txt_valorMaximo" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorUnitario" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorUnitario" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
