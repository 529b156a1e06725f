<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_agregarItemDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_agregarItemDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_docPadre" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_documentoPadre" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:Label ID="lbl_itemDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_itemDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_itemDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_detalle" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_detalle" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_procedimientoAlmacenado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_resumenrepuesto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_id_itemDocumento_superior" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_itemDocumento_superior" a_str_tabla="doc_itemDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_costear" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_costear" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_esUrgente" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_esUrgente" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:CheckBox ID="chk_sugerirLoc" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_bodega" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grd_localizaciones" runat="server" AutoGenerateColumns="false" ShowFooter="true"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idLoc" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_localizacion" runat="server" Text='<%# Eval("localizacion") %>'></asp:Label> <asp:Label ID="lbl_existencia" runat="server" Text='<%# Eval("existencia") %>'></asp:Label> <asp:Label ID="lbl_maxima" runat="server" Text='<%# Eval("existenciaMaxima") %>'></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidadI") %>' /></ItemTemplate><FooterTemplate><asp:Label ID="lbl_plan" runat="server"></asp:Label> <asp:Label ID="lbl_planeado" runat="server"></asp:Label> <asp:Label ID="lbl_total" runat="server"></asp:Label></FooterTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_id_incoterm" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_incoterm" a_str_tabla="doc_incoterm" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_centroCosto" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_centroCosto" a_str_tabla="doc_centroCosto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_vencimientoGarantia_ff" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_vencimientoGarantia_ff" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horasGarantia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horasGarantia" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horasGarantia" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horasGarantia" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><uc:controles_general_popup ID="pop" runat="server" /></td></tr>
</table>
