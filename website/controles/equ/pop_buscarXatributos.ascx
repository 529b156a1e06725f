<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/buscarXatributos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_buscarXatributos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblFamilia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busFamilia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblMarca" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busMarca" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblAtributos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_modelo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_modeloEquipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_seccion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_seccion" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grvAtributos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl" runat="server"></asp:Label> <asp:DropDownList ID="drp" runat="server" /> <asp:Label ID="lbl_1" runat="server"></asp:Label> <uc:controles_general_fechaAvanzada ID="fec_desde" runat="server" /> <uc:controles_general_fechaAvanzada ID="fec_hasta" runat="server" /> <asp:TextBox ID="txt_valor_desde" runat="server" /> <asp:TextBox ID="txt_valor_hasta" runat="server" /> <asp:TextBox ID="txt_texto" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:CheckBox ID="chb_combinarBusquedaFormulario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
