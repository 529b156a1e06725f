<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_cerrarOTs.ascx.vb" Inherits="website.samm_componentes.controles_doc_cerrarOTs" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rdb_tipoOperacion" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
  <tr><td><samm:BotonImagen ID="bti_atras" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="grd_ot" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label> <asp:Label ID="lbl_doc" runat="server" Text='<%# Eval("prefijo") & "-" & Eval("numero") %>'></asp:Label> <asp:HyperLink ID="hyp_OT" runat="server" Text='<%# Eval("prefijo") & "-" & Eval("numero") %>' NavigateUrl='<%# "~/forms/doc/doc_documento_ot.aspx?id=" & Eval("id") %>'></asp:HyperLink> <asp:Image ID="imbCerrar" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_numeroREG2" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblMensajeNoCierra" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_id_subtipoDocumento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr id="tr_cliente" runat="server">
    <td>
      <asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" />
    </td>
  </tr>
  <tr id="tr_sucursal" runat="server">
    <td>
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <asp:TextBox ID="txt_notas" runat="server" />
      <asp:Label ID="lbl_factura" runat="server"></asp:Label>
      <asp:CheckBox ID="chb_factura" runat="server" AutoPostBack="true" />
    </td>
  </tr>
  <tr id="tr_fechaFactura" runat="server" visible="false">
    <td>
      <asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" />
    </td>
  </tr>
  <tr id="tr_montoFactura" runat="server" visible="false">
    <td>
      <asp:Label ID="lbl_montoFactura" runat="server"></asp:Label>
      <asp:TextBox ID="txt_montoFactura" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_montoFactura" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_montoFactura"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_montoFactura" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_montoFactura" />
    </td>
  </tr>
  <tr id="tr_codigoFactura" runat="server" visible="false">
    <td>
      <asp:Label ID="lbl_codigoFactura" runat="server"></asp:Label>
      <asp:TextBox ID="txt_codigoFactura" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_codigoFactura" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_codigoFactura"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr>
    <td>
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:Label ID="txt_documento_numero" runat="server"></asp:Label>
      <asp:Label ID="lbl_linkDoc" runat="server"></asp:Label>
    </td>
  </tr>
</table>
