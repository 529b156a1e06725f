<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles.doc.pop.cerrarot.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_cerrarot" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_comentario" runat="server"></asp:Panel></td></tr>
  <tr id="tr_datosPRQcliente" runat="server">
    <td>
      <asp:Label ID="lbl" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_garantia" runat="server" />
      <asp:CheckBox ID="chb_garantia" runat="server" />
      <asp:HiddenField ID="hid_fecha" runat="server" />
      <asp:Label ID="lbl_documento" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_subtipodocumentos" runat="server"></asp:DropDownList>
      <asp:RequiredFieldValidator ID="rfi_subtipoDocumento" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_subtipodocumentos"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="tr_datosPRQotro" runat="server">
    <td>
      <asp:Label ID="lbl_quienPaga" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_quienPaga" runat="server"></asp:DropDownList>
      <div id="popCerrarOTdivOtroTercero" runat="server"><uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" /></div>
    </td>
  </tr>
  <tr id="tr_datosPRQdistribuidor" runat="server">
    <td>
      <asp:Label ID="lbl_terceroDistribuidor" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero_cliente_tipoempresaPropia" a_str_tabla="ter_tercero" runat="server" />
      <asp:CheckBox ID="chb_agruparCentros" runat="server" />
      <asp:CheckBox ID="chk_generarPreliquidacion" runat="server" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensajeInformacion" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensajeTemparioFacturatodo" runat="server"></asp:Label>
      <samm:BotonImagen ID="btn_mostrardetalle" runat="server" SkinID="Detalle" />
    </td>
  </tr>
</table>
