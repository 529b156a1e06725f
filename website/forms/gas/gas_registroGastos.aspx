<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/gas_registroGastos.aspx.vb" Inherits="website.samm_web.forms_gas_gas_registroGastos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lblTitulo" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_calendario ID="calendario" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_gasto" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_gasto" a_str_tabla="gas_gasto" runat="server" /></td></tr>
    <tr><td><asp:HyperLink ID="lnk_gasto" runat="server"></asp:HyperLink></td></tr>
    <tr><td><samm:BotonImagen ID="bti_legalizar_registroGastos" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lbl_error_legalizar" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="bti_imprimirReporteGasto" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><asp:HyperLink ID="lnk_importar" runat="server"></asp:HyperLink></td></tr>
    <tr><td><asp:Label ID="lbl_OTs" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_OTs" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_detalleGasto" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_detalleGasto" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="rfv_gasto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_detalleGasto"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="lbl_tipoGasto" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoGasto" a_str_tabla="cat_subTipoCatalogo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_concepto" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grd_gastos" runat="server" AutoGenerateColumns="false" ShowFooter="true"><Columns><asp:TemplateField HeaderText="gas_detallegasto_id_catalogo"><ItemTemplate><asp:Label ID="lbl_gasto" runat="server" Text='<%# Eval("detalle") %>'></asp:Label> <asp:Label ID="lbl_idCatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_detalleGasto") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="gas_detallegasto_detallegasto"><ItemTemplate><asp:TextBox ID="txt_detalle" runat="server" Text='<%# Eval("detalleGasto") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="gas_detallegasto_cantidad"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="gas_detallegasto_valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="gas_gasto_valor"><ItemTemplate><asp:Label ID="lbl_total" runat="server"></asp:Label></ItemTemplate><FooterTemplate><asp:Label ID="lbl_valorTotal" runat="server"></asp:Label></FooterTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:UpdatePanel ID="udp_panel" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
