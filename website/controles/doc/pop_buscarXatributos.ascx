<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_buscarXatributos.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_buscarXatributos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_documento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_prefijo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_separador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaC" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaC_a" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaCierre_fin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_a" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_estado" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_asunto" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_asunto" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_catalogoEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogoEquipo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblFamilia" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busFamilia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_conReporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_conReporte" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lblMarca" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busMarca" a_str_tabla="cat_marca" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblNumreporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_numReporte" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblFalla" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="busFalla" a_str_tabla="equ_falla" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_cliente" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_departamento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_departamento" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_subtipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_subtipo" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_coordinador" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_coordinador" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_zona" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_taller" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rdl_taller" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_catalogo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_proveedor" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_proveedor" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblAtributos" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DataList ID="dtl_atributos" runat="server"><ItemTemplate><asp:Label ID="lbl" runat="server"></asp:Label> <asp:DropDownList ID="drp" runat="server" /> <asp:Label ID="lbl_1" runat="server"></asp:Label> <uc:controles_general_fechaAvanzada ID="fec_desde" runat="server" /> <uc:controles_general_fechaAvanzada ID="fec_hasta" runat="server" /> <asp:TextBox ID="txt_valor_desde" runat="server" /> <asp:TextBox ID="txt_valor_hasta" runat="server" /> <asp:TextBox ID="txt_texto" runat="server" /></ItemTemplate></asp:DataList></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
</table>
