<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_buscarReportes.ascx.vb" Inherits="website.samm_componentes.controles_doc_buscarReportes" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_subtipo_documento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipo_documento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" /></td></tr>
  <tr><td><asp:TextBox ID="txt_documento_numero_bus" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_tercero_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estados" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estados" a_str_tabla="doc_estadoTipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tecnico" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tecnico" a_str_tabla="seg_usuario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_siguiente" runat="server" SkinID="Siguiente" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_seleccionarTODO" runat="server" /></td></tr>
  <tr><td><asp:DropDownList ID="drpnum" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_ot" runat="server" AutoGenerateColumns="False" AllowPaging="True"><Columns>
    <asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><asp:HyperLink ID="hyp_reporte" runat="server" Text='<%# Eval("reporteTecnico_codigo") %>'></asp:HyperLink></ItemTemplate></asp:TemplateField>
    <asp:BoundField DataField="reporteTecnico" /><asp:BoundField DataField="fechaCreacion" /><asp:BoundField DataField="seg_usuario_nombre" />
  </Columns></asp:GridView></td></tr>
</table>
