<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_contratosEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_contratosEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ini" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHasta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><asp:GridView ID="grd_contratos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:GridView ID="grd" runat="server" OnPageIndexChanging="grd_PageIndexChanging"></asp:GridView> <asp:LinkButton ID="lbk_contrato" runat="server"></asp:LinkButton> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
