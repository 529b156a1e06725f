<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_seg_dis_evento.ascx.vb" Inherits="website.samm_componentes.controles_seg_dis_evento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/taxonomia.ascx" TagPrefix="uc" TagName="controles_general_taxonomia" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pan_formulario" runat="server"></asp:Panel></td></tr>
  <tr><td><ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" ImageWidth="16" ImageHeight="16" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoFormulario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_textoHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensajeHorometro" runat="server"></asp:Label></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /></td></tr>
  <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro_bus" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_horometro_bus" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraInicio_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraInicio_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraInicio_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraInicio_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraInicio_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraFin_ff" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraFin_ff_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraFin_ff_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraFin_ff" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraFin_ff_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracion_hh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracion_hh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_duracion_hh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_duracion_dia" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracion_dias" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_duracion_hh" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_totalHoras" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_duracion_dia_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_duracion_dias_bus" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_duracion_hh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraEsperada_fh" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraEsperada_fh_busDesde" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHoraEsperada_fh_busA" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraEsperada_fh" runat="server" /></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraEsperada_fh_bus" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_id_motivoEvento" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_motivoEvento" a_str_tabla="dis_motivoEvento" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_evento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_evento" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_evento" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_evento"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_evento_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_evento_codigo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_codigo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_codigo" runat="server" /></td></tr>
  <tr id="tr_taxonomia" runat="server">
    <td>
      <asp:Label ID="lbl_taxonomia" runat="server"></asp:Label>
      <uc:controles_general_taxonomia ID="tax_taxonomia" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_afectaProduccion" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_afectaProduccion" runat="server"><asp:ListItem Value="1">res_etiquetas,si</asp:ListItem><asp:ListItem Value="0">res_etiquetas,no</asp:ListItem></asp:RadioButtonList>
      <asp:Label ID="lbl_id_usuario" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" />
      <asp:Label ID="lbl_ot" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_ot" a_str_tabla="doc_documento.ot" runat="server" />
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <uc:controles_general_textoAvanzado ID="txt_notas" runat="server" />
      <asp:Label ID="lbl_tipoEvento" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_tipoEvento" runat="server"></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_tipoEvento" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_tipoEvento"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_afectaCliente" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_afectaCliente" runat="server"></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_afectaCliente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_afectaCliente"></asp:RequiredFieldValidator>
      <asp:Label ID="lbl_estatusEvento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estatusEvento" a_str_tabla="dis_estadoEvento" runat="server" />
      <asp:TextBox ID="txt_observacionesEstadoEvento" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_estatusEvento_fh" runat="server" />
      <asp:Label ID="lbl_sistema" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" />
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:HiddenField ID="hddEstadoFormulario" runat="server" />
      <uc:controles_general_bocadillo ID="Bocadillo" runat="server" />
    </td>
  </tr>
</table>
