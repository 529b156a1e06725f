<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_pop_desmontarEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_desmontarEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/equ/pop_montarEquipo.ascx" TagPrefix="uc" TagName="controles_equ_pop_montarEquipo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lblEquipoDesmontar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_equipoDesmontar" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_montadoEn" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblEquipoPadre" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_ot" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
  <tr id="tr_horometro" runat="server">
    <td>
      <asp:Label ID="lbl_horometroActual" runat="server"></asp:Label>
      <asp:TextBox ID="txt_horometroActual" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_horometroActual" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometroActual"></asp:RequiredFieldValidator>
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroActual" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometroActual" />
      <asp:Label ID="lbl_ultimaLectura_fh" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_ultimaLectura_fh" runat="server" />
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <asp:TextBox ID="txt_notas" runat="server" />
      <asp:Label ID="lbl_movera" runat="server"></asp:Label>
      <asp:Label ID="lbl_id_tercero" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" />
      <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:Label ID="lbl_montarOtro" runat="server"></asp:Label>
      <uc:controles_equ_pop_montarEquipo ID="pop_montarEquipo1" runat="server" />
    </td>
  </tr>
</table>
