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
    <tr><td><asp:DropDownList ID="drp_columna" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_controles, cliente %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_controles, proveedor %>" /><asp:ListItem Value="3" Text="<%$ Resources:res_controles, otros %>" /></asp:DropDownList></td></tr>
    <tr><td><samm:BotonImagen ID="bti_autocompletar" runat="server" SkinID="Aplicar" /></td></tr>
    <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:Label ID="lbl_centroCosto" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_centroCosto" a_str_tabla="doc_centroCosto" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grd_centroCosto" runat="server" AutoGenerateColumns="False"><Columns><asp:BoundField DataField="centroCosto" /><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_porcentaje" runat="server" Text='<%# Eval("porcentaje") %>' /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_eliminarCentroCosto" runat="server" SkinID="Eliminar" CommandArgument='<%# Eval("id") %>' OnClick="bti_eliminarCentroCosto_Click" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardarCentroCosto" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeCentro" runat="server"></asp:Label></td></tr>
    <tr><td><asp:ValidationSummary ID="vls_centro" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_flujoDoc" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_errorSuma" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grd_porcentaje" runat="server" AutoGenerateColumns="False"><Columns>
      <asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /><asp:Label ID="lbl_id_item" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><asp:Label ID="lbl_id_itemPadre" runat="server" Text='<%# Eval("itemPadre") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_espacios" runat="server" Text='<%# Eval("item_espacio") %>'></asp:Label><%# Eval("item") %></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cliente" runat="server" Text='<%# Eval("cliente") %>' /><asp:TextBox ID="txt_clienteValor" runat="server" Text='<%# Eval("clientevalor") %>' /><asp:TextBox ID="txt_clienteSalariominimo" runat="server" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_proveedor" runat="server" Text='<%# Eval("proveedor") %>' /><asp:TextBox ID="txt_proveedorValor" runat="server" Text='<%# Eval("proveedorvalor") %>' /><asp:TextBox ID="txt_proveedorSalariominimo" runat="server" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_otro" runat="server" Text='<%# Eval("fabricante") %>' /><asp:TextBox ID="txt_otroValor" runat="server" Text='<%# Eval("fabricantevalor") %>' /><asp:TextBox ID="txt_otroSalariominimo" runat="server" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_diferencia" runat="server" Text='<%# Eval("Diferencia") %>'></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_total" runat="server" Text='<%# Eval("Total") %>' /></ItemTemplate></asp:TemplateField>
    </Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardarPorcentaje" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:ValidationSummary ID="vls_porcentaje" runat="server" /></td></tr>
  </table>
</asp:Content>
