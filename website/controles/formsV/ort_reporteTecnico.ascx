<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_reporteTecnico.ascx.vb" Inherits="website.samm_componentes.controles_formsV_ort_reporteTecnico" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/ort/ort_actividades.ascx" TagPrefix="uc" TagName="controles_ort_ort_actividades" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/slider.ascx" TagPrefix="uc" TagName="controles_general_slider" %>
<%@ Register Src="~/controles/ort/ort_gastos.ascx" TagPrefix="uc" TagName="controles_ort_ort_gastos" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdd_tecnicos" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_oriY" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_oriX" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr id="tr_ot" runat="server">
    <td>
      <asp:Label ID="lbl_OT" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_OT" a_str_tabla="doc_documento.ot" runat="server" />
    </td>
  </tr>
  <tr id="tr_tecnicos" runat="server">
    <td>
      <asp:Label ID="lblTecnicos" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rblFiltroTecnicos" runat="server" OnSelectedIndexChanged="rblFiltroTecnicos_SelectedIndexChanged" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="3">3</asp:ListItem></asp:RadioButtonList>
      <asp:CheckBoxList ID="cbl_tecnicos" runat="server"></asp:CheckBoxList>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" />
    </td>
  </tr>
  <tr id="tr_actividades" runat="server">
    <td>
      <asp:Label ID="lbl_actividad" runat="server"></asp:Label>
      <uc:controles_ort_ort_actividades ID="ort_actividades" runat="server" />
    </td>
  </tr>
  <tr id="tr_otsPreventiva" runat="server">
    <td>
      <ajaxToolkit:CollapsiblePanelExtender ID="clp_otsPreventivo" runat="server" TargetControlID="pnl_otsPreventivo" />
      <img id="imb_ext" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:Label ID="lbl_otsPreventivo" runat="server"></asp:Label>
      <asp:Panel ID="pnl_otsPreventivo" runat="server"></asp:Panel>
      <asp:Label ID="lbl_preventivo" runat="server"></asp:Label>
      <asp:CheckBox ID="chb_selTodos" runat="server" />
      <asp:CheckBoxList ID="chb_otsPreventivo" runat="server"></asp:CheckBoxList>
    </td>
  </tr>
  <tr id="tr_fechaHora" runat="server">
    <td>
      <asp:Label ID="lblFecha" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fecFecha" runat="server" />
      <asp:TextBox ID="lbl_AmPm" runat="server" />
    </td>
  </tr>
  <tr id="tr_duracion" runat="server">
    <td>
      <asp:Label ID="lbl_duracion" runat="server"></asp:Label>
      <uc:controles_general_slider ID="slider3" runat="server" />
    </td>
  </tr>
  <tr id="tr_gasto" runat="server">
    <td>
      <asp:Label ID="lbl_gasto" runat="server"></asp:Label>
      <uc:controles_ort_ort_gastos ID="ort_gastos" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_reporteNumero" runat="server"></asp:Label>
      <asp:TextBox ID="txt_numero" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_reporteNumero" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_numero"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_bus_textNum" runat="server"></asp:Label>
      <asp:TextBox ID="txt_busNum" runat="server" />
    </td>
    <td id="td_separador" runat="server"></td>
  </tr>
  <tr id="tr_separador" runat="server"><td><hr /></td></tr>
  <tr>
    <td>
      <asp:Label ID="lbl_trabajos" runat="server"></asp:Label>
      <asp:Label ID="Label9" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_trabajos" a_int_maxLength="65535" runat="server" />
      <asp:Label ID="lbl_compromiso" runat="server"></asp:Label>
      <asp:Label ID="Label10" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_compromisos" a_int_maxLength="65535" runat="server" />
      <asp:CheckBox ID="chb_recordarCompromiso" runat="server" />
      <asp:Label ID="lbl_recomendacion" runat="server"></asp:Label>
      <asp:Label ID="Label11" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_recomendaciones" a_int_maxLength="65535" runat="server" />
      <asp:CheckBox ID="chb_recordarRecomendaciones" runat="server" />
      <asp:Label ID="lbl_diagnostico" runat="server"></asp:Label>
      <asp:Label ID="Label2" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_diagnostico" a_int_maxLength="255" runat="server" />
    </td>
  </tr>
  <tr id="tr_comentario" runat="server">
    <td>
      <asp:Label ID="lbl_comentario" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_comentario" a_int_maxLength="65535" runat="server" />
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:ValidationSummary ID="vls" runat="server" />
      <asp:Label ID="lblmensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
