<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_aprobarCotizacion.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_aprobarCotizacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_estadoTercero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estado_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="PanelTRM" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_trm" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_trm" runat="server" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_trm" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_otPadre" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_crearOT" runat="server"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_tipoOt1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipodocumentoOT" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoOt" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_subtipodocumentoOT" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_tipoServicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_entaller" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_departamento" a_str_tabla="ort_departamentoSolicitud" runat="server" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_requisicion2" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoRequisicion2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipodocumentoRQ2" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Panel ID="Panel4" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_tipoAlquiler" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_subtipodocumentoALQ" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCompromiso" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_compro" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoFacturacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tipodefacturazion" runat="server" /></td></tr>
  <tr><td><asp:DropDownList ID="drp_mesVencido" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td><asp:CheckBox ID="chb_preliquidacion" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_preliquidacion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipodocumentoPRE" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_validarTarifas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:CheckBox ID="chb_requisicion" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_tipoRequisicion" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_subtipodocumentoRQ" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
  <tr>
    <td>
      <table id="Panel3" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_notas" runat="server"></asp:Label>
            <asp:TextBox ID="txt_notas" runat="server" />
            <asp:CheckBox ID="chk_comentario" runat="server" />
            <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
            <asp:LinkButton ID="lnk_tercero" runat="server"></asp:LinkButton>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
