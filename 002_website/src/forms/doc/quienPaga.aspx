<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/doc_quienPaga.aspx.vb" Inherits="website.samm_web.forms_doc_quienPaga" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbTitulo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popupInterno" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><uc:controles_general_informacion ID="inf_documento" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_totales" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_porcentajeOrValor" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lbl_salariominimo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_salariominimo" runat="server" /></td></tr>
    <tr><td><asp:DropDownList ID="drp_columna" runat="server"></asp:DropDownList></td></tr>
    <tr><td><samm:BotonImagen ID="bti_autocompletar" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_centroCosto" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_centroCosto" a_str_tabla="doc_centroCosto" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grd_centroCosto" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcentaje" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardarCentroCosto" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeCentro" runat="server"></asp:Label></td></tr>
    <tr><td><asp:ValidationSummary ID="vls_centro" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_flujoDoc" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_errorSuma" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grd_porcentaje" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_proveedor" runat="server" /> <asp:TextBox ID="txt_otro" runat="server" /> <asp:TextBox ID="txt_cliente" runat="server" /> <asp:TextBox ID="txt_clienteValor" runat="server" /> <asp:TextBox ID="txt_proveedorValor" runat="server" /> <asp:TextBox ID="txt_otroValor" runat="server" /> <asp:Label ID="lbl_diferencia" runat="server"></asp:Label> <asp:TextBox ID="txt_total" runat="server" /> <asp:TextBox ID="txt_clienteSalariominimo" runat="server" /> <asp:TextBox ID="txt_proveedorSalariominimo" runat="server" /> <asp:TextBox ID="txt_otroSalariominimo" runat="server" /> <asp:Label ID="lbl_id_item" runat="server"></asp:Label> <asp:CheckBox ID="chb_habilitar" runat="server" /> <asp:Label ID="lbl_espacios" runat="server"></asp:Label> <asp:Label ID="lbl_id_itemPadre" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardarPorcentaje" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:ValidationSummary ID="vls_porcentaje" runat="server" /></td></tr>
  </table>
</asp:Content>
