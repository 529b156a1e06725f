<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_facturarPreliquidacion.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_facturarPreliquidacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr id="tr_fechaFactura" runat="server">
    <td>
      <asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" />
    </td>
  </tr>
  <tr id="tr_montoFactura" runat="server">
    <td>
      <asp:Label ID="lbl_montoFactura" runat="server"></asp:Label>
      <asp:TextBox ID="txt_montoFactura" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_montoFactura" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_montoFactura"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_montoFactura" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_montoFactura" />
    </td>
  </tr>
  <tr id="tr_codigoFactura" runat="server">
    <td>
      <asp:Label ID="lbl_codigoFactura" runat="server"></asp:Label>
      <asp:TextBox ID="txt_codigoFactura" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_codigoFactura" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_codigoFactura"></asp:RequiredFieldValidator>
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
