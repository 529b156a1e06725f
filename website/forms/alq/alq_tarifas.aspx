<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/alq_tarifas.aspx.vb" Inherits="website.samm_web.forms_alq_alq_tarifas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_agregartodos" runat="server" SkinID="Agregar" /></td></tr>
    <tr><td><asp:GridView ID="grd_detalles" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate>
      <asp:Label ID="lbl_iddetalle" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_detalle" runat="server" Text='<%# Eval("detallealquiler") %>'></asp:Label>
      <asp:Label ID="lbl_tipotarifa" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tipotarifa" a_str_tabla="alq_tipotarifa" OnSeleccionar="s_seleccionartipotarifa" runat="server" />
      <asp:Label ID="lbl_horas" runat="server"></asp:Label> <asp:TextBox ID="txt_horas" runat="server" />
      <asp:Label ID="lbl_cantidadincluida" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidadincluida" runat="server" />
      <asp:Label ID="lbl_tarifas" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_tarifas" a_str_tabla="cat_catalogo.otro" OnSeleccionar="s_seleccionartarifa" runat="server" />
      <asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="false" OnRowDeleting="s_tarifasEliminar"><Columns><asp:TemplateField><ItemTemplate>
        <asp:Label ID="lbl_iditem" runat="server" Text='<%# Eval("id_itemdocumento") %>' style="display:none"></asp:Label>
        <asp:Label ID="lbl_tarifa" runat="server" Text='<%# Eval("doc_itemdocumento_itemdocumento") %>'></asp:Label>
        <asp:Label ID="lbl_tipo" runat="server" Text='<%# Eval("alq_tipotarifa_tipotarifa") %>'></asp:Label>
        <asp:Label ID="lbl_horasincluidas" runat="server" Text='<%# Eval("horasincluidas") %>'></asp:Label>
        <asp:LinkButton ID="lnk_eliminar" runat="server" CommandName="Delete" CausesValidation="false" Text="X"></asp:LinkButton>
      </ItemTemplate></asp:TemplateField></Columns></asp:GridView>
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_interno" runat="server" /></td></tr>
  </table>
</asp:Content>
