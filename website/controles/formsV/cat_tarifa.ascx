<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_cat_tarifa.ascx.vb" Inherits="website.samm_componentes.controles_seg_cat_tarifa" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tarifa" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarifa" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_tarifa" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_tarifa"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_tarifa_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_tarifa_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estrategia" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_estrategia" runat="server" AutoPostBack="true"><asp:ListItem Value="0" Text="<%$ Resources:res_controles, seleccione %>" /><asp:ListItem Value="1" Text="<%$ Resources:res_controles, capacidad %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_controles, hora %>" /></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_id_cargo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_cargo" a_str_tabla="seg_cargo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_atributo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_atributo" a_str_tabla="cat_atributo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_marca" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_marca" a_str_tabla="cat_marca" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_familia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_catalogo_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_incluyeRepuestos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_incluyeRepuestos" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_externo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_externo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_taller" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_taller" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_precio" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precio_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_precio_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_precio" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_precio_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_precio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_precio"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precio" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_precio_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_valorPorUnidad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_valorPorUnidad" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_valorPorUnidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_valorPorUnidad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_minimo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_minimo_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_minimo_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_minimo" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_minimo_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_minimo" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_minimo" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_minimo_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_minimo_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_prioridad" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_prioridad_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_prioridad_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_prioridad" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_prioridad_bus" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_prioridad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_prioridad"></asp:RequiredFieldValidator></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_prioridad" runat="server" FilterType="Numbers" TargetControlID="txt_prioridad" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_prioridad_bus" runat="server" FilterType="Numbers" TargetControlID="txt_prioridad_bus" /></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
  <tr><td><asp:HiddenField ID="hddEstadoFormulario" runat="server" /></td></tr>
  <tr><td><uc:controles_general_bocadillo ID="Bocadillo" runat="server" /></td></tr>
</table>
