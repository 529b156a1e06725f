<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/liquidacionMasiva.aspx.vb" Inherits="website.samm_web.forms_alq_liquidacionMasiva" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_popup ID="pop_liquidacion" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="tab_masivo" runat="server" /></td></tr>
  </table>
  <asp:MultiView ID="mvie_masivo" runat="server" ActiveViewIndex="0">
    <asp:View ID="view_busqueda" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_subtipo" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_numerobus" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_desdebus" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_hastabus" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_hastabus" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_cliente" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_estado" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_mesVencido" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_mesVencido" runat="server"></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_cortebus" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_fechaAvanzada ID="fec_cortebus" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="view_confirmacion" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Panel ID="pnl_liquidacion" runat="server"></asp:Panel></td></tr>
        <tr><td><asp:Label ID="lbl_subtipos" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoLiq" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_numfactura" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_numFactura" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_corte" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_fechaAvanzada ID="fec_corte" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_generarPRE" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_generacionPRE" runat="server"></asp:RadioButtonList></td></tr>
        <tr><td><samm:BotonImagen ID="btn_liquidar" runat="server" SkinID="Liquidar" /></td></tr>
        <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
        <tr><td><asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="50"><Columns>
      <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" AutoPostBack="true" OnCheckedChanged="s_seleccionarTodas" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" Checked='<%# Eval("checked") %>' /><asp:Label ID="lbl_idalquiler" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:HyperLink ID="hyp_documento" runat="server" Target="_blank" Text='<%# Eval("prefijo") & "-" & Eval("documento_numero") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="ter_tercero_cliente_tercero" />
    </Columns></asp:GridView></td></tr>
      </table>
    </asp:View>
  </asp:MultiView>
</asp:Content>
