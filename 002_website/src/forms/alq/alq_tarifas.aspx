<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/alq_tarifas.aspx.vb" Inherits="website.samm_web.forms_alq_alq_tarifas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_agregartodos" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grd_detalles" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_iddetalle" runat="server"></asp:Label> <asp:GridView ID="grv_tarifas" runat="server"></asp:GridView> <asp:TextBox ID="txt_horas" runat="server" /> <asp:Label ID="bus_tipotarifa" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidadincluida" runat="server" /> <asp:Label ID="lbl_cantidadincluida" runat="server"></asp:Label> <asp:Label ID="lbl_horas" runat="server"></asp:Label> <asp:Label ID="bus_tarifas" runat="server"></asp:Label> <asp:Label ID="lbl_tipotarifa" runat="server"></asp:Label> <asp:Label ID="lbl_tarifas" runat="server"></asp:Label> <asp:Label ID="lbl_iditem" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_interno" runat="server" /></td></tr>
  </table>
</asp:Content>
