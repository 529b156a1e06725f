<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_flujoDocumento.ascx.vb" Inherits="website.samm_componentes.controles_seg_doc_flujoDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_flujoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_flujoDocumento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_flujoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_flujoDocumento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_flujoDocumento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_flujoDocumento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_restrictivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_restrictivo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_restrictivo" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_restrictivo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento_origen" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento_origen" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento_destino" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento_destino" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoTipoDocumento_origen" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento_origen" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_estadoTipoDocumento_resultado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento_resultado" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_replicarItems" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_replicarItems" runat="server"><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas_doc, ninguno %>" /><asp:ListItem Value="1">Actividades e ítems: ejecución</asp:ListItem><asp:ListItem Value="2">Actividades: ejecución; ítems: plan</asp:ListItem><asp:ListItem Value="3">Actividades e ítems: plan</asp:ListItem><asp:ListItem Value="4">Actividades: plan; ítems: ejecución</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_replicarItemsActividades" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_replicarItemsActividades" runat="server"><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas_doc, ninguno %>" /><asp:ListItem Value="1">Actividades e ítems: ejecución</asp:ListItem><asp:ListItem Value="2">Actividades: ejecución; ítems: plan</asp:ListItem><asp:ListItem Value="3">Actividades e ítems: plan</asp:ListItem><asp:ListItem Value="4">Actividades: plan; ítems: ejecución</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_replicaComentario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_comentario" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_replicarAtributos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_replicarAtributos" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_replicarAtributos" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_replicarAtributos"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
