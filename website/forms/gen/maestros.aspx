<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_gen_maestros.aspx.vb" Inherits="website.samm_web.forms_gen_maestros" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr></table>
  <asp:MultiView ID="mvw_modulos" runat="server" ActiveViewIndex="0">
    <asp:View ID="svw_gen" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_nivelXDefecto" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_nivelXDefecto" runat="server"></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_decimalesPrecio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_decimalesPrecio" runat="server"><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="3">3</asp:ListItem><asp:ListItem Value="4">4</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_decimalesFloat" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_decimalesFloat" runat="server"><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="3">3</asp:ListItem><asp:ListItem Value="4">4</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_sincronizacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_sincronizacion" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_validacionNit" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_validacionNit" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_expresionURL" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_expresionURL" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_calidad" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_calidad" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_arhivosEnBD" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_arhivosEnBD" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:LinkButton ID="lnkMigrar" runat="server"></asp:LinkButton></td></tr>
        <tr><td><asp:Label ID="lbl_mapeoMimesRegistro" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_mapeoMimeRegistro" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_horaServidor" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_horaServidor" runat="server"></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_urlPbi" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_urlPbi" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_textoAvisoCookies" runat="server"></asp:Label></td></tr>
        <tr><td><asp:HyperLink ID="hyp_RutaArchivo" runat="server"></asp:HyperLink></td></tr>
        <tr><td><asp:Label ID="lbl_archivo_noencontrado" runat="server"></asp:Label></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarGeneral" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_seg" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_minutosConsumidos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_minutosCon" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_minutosDisponibles" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_minutosDis" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_claveExigeMayusculas" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_claveExigeMayusculas" runat="server"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_claveExigeNumeros" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_claveExigeNumeros" runat="server"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_claveExigeSimbolos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_claveExigeSimbolos" runat="server"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_claveObligatorio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_claveObligatorio" runat="server"><asp:ListItem Value="1">Sí</asp:ListItem><asp:ListItem Value="0">No</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_claveLongitudMinima" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_claveLongitudMinima" runat="server"><asp:ListItem Value="4">4</asp:ListItem><asp:ListItem Value="5">5</asp:ListItem><asp:ListItem Value="6">6</asp:ListItem><asp:ListItem Value="7">7</asp:ListItem><asp:ListItem Value="8">8</asp:ListItem><asp:ListItem Value="9">9</asp:ListItem><asp:ListItem Value="10">10</asp:ListItem><asp:ListItem Value="11">11</asp:ListItem><asp:ListItem Value="12">12</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_claveDiasExpiracion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_claveDiasExpiracion" runat="server"><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="30">30</asp:ListItem><asp:ListItem Value="60">60</asp:ListItem><asp:ListItem Value="90">90</asp:ListItem><asp:ListItem Value="180">180</asp:ListItem><asp:ListItem Value="365">365</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_minutosSesion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_minutosSesion" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_minutosSesion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_minutosSesion"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_perfilTecnicoExterno" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_perfilTecnicoExterno" a_str_tabla="seg_perfil" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_cargoTecnicoExterno" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_cargoTecnicoExterno" a_str_tabla="seg_cargo" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarSeguridad" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_ort" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_recargoNocturno" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_recargoNocturno" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje1" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentaje1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoNocturno" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_recargoNocturno" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoNocturno"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_recargoFestivo" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_recargoFestivo" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje2" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentaje2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoFestivo" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_recargoFestivo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoFestivo"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_recargoSabado" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_recargoSabado" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje3" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentaje3" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoSabado" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_recargoSabado" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_recargoSabado"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_horaInicioNocturno" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_horaInicioNocturno" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_horaInicioNocturno" runat="server" ControlToValidate="txt_horaInicioNocturno" ControlExtender="mee_horaInicioNocturno" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_horaInicioNocturno" runat="server" TargetControlID="txt_horaInicioNocturno" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_horaInicioNocturno" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horaInicioNocturno"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_horaFinNocturno" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_horaFinNocturno" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_horaFinNocturno" runat="server" ControlToValidate="txt_horaFinNocturno" ControlExtender="mee_horaInicioNocturno" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_horaFinNocturno" runat="server" TargetControlID="txt_horaFinNocturno" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_horaFinNocturno" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horaFinNocturno"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_reportesNumerados" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_reportesNumerados" runat="server"></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_cierreEvaluacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_cierreEvaluacion" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_horaInicioProgramacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_horaInicioProgramacion" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_horaInicioProgramacion" runat="server" ControlToValidate="txt_horaInicioProgramacion" ControlExtender="mee_horaInicioProgramacion" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_horaInicioProgramacion" runat="server" TargetControlID="txt_horaInicioProgramacion" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_horaInicioProgramacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horaInicioProgramacion"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_horaFinProgramacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_horaFinProgramacion" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditValidator ID="mev_horaFinProgramacion" runat="server" ControlToValidate="txt_horaFinProgramacion" ControlExtender="mee_horaInicioProgramacion" /></td></tr>
        <tr><td><ajaxToolkit:MaskedEditExtender ID="mee_horaFinProgramacion" runat="server" TargetControlID="txt_horaFinProgramacion" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_horaFinProgramacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horaFinProgramacion"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_cobroActividadHora" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_cobroActividadHora" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_subtipoPreliquidacionCliente" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_preliquidacionCliente" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_subtipoPreliquidacionDistribuidor" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_preliquidacionDistribuidor" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_subtipoPreliquidacionFabricante" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_preliquidacionFabricante" a_str_tabla="doc_subtipoDocumento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_salariominimo" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_salariominimo" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_peso" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
        <tr><td><asp:Label ID="lbl_aprobarAlCrearOT" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_aprobarAlCrearOT" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_costeoGastos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_costeogastos" runat="server"><asp:ListItem Value="0">0</asp:ListItem><asp:ListItem Value="1">1</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_consolidaPreliquidacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_consolidaPreliquidacion" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_horaEvento" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_fechaAvanzada ID="fec_horaEvento" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_duracionProgramacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_duracionProgramacion" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_duracionProgramacion" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_duracionProgramacion" /></td></tr>
        <tr><td><asp:Label ID="lbl_cerrarOT" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_cerrarOT" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_taxonomia" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_usarTaxonomia" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_canOtHome" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_canOtHome" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_controldeTiempos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_usarControlTiempo" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_textoEnriquecido" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_textoEnriquecido" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_campoTecnico" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_campoTecnico" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_seccionesreporte" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_seccionesreporte" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_preferenciaDocumento" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_preferenciaDocumento" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_registrosEnCheckList" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_registrosEnCheckList" runat="server" /></td></tr>
        <tr><td><asp:RegularExpressionValidator ID="validardorchecks" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_registrosEnCheckList" ValidationExpression="[1-9][0-9]*"></asp:RegularExpressionValidator></td></tr>
        <tr><td><asp:Label ID="lbl_EquiposPorTercerocomprador" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_EquiposPorTercerocomprador" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_enlazarSugeridosOTOrigen" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_enlazarSugeridosOTOrigen" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_variablesSeccion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_campoVariables" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_motivoCancelacionObligatorio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_motivoCancelacionObligatorio" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_mensajeOt" runat="server"></asp:Label></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarOTS" runat="server" SkinID="Guardar" /></td></tr>
        <tr><td><asp:ValidationSummary ID="vls_ort" runat="server" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_doc" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_diasAlarmaCotizaciones" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_diasAlarmaCotizaciones" runat="server" /></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_diasAlarmaCotizaciones" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_diasAlarmaCotizaciones" Type="Integer" MinimumValue="0" MaximumValue="365"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_diasAlarmaCotizaciones" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_diasAlarmaCotizaciones"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_porcentajeAdministracion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_porcentajeAdministracion" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje4" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentajeAdministracion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeAdministracion" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_porcentajeAdministracion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeAdministracion"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_porcentajeImprevistos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_porcentajeImprevistos" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje5" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentajeImprevistos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeImprevistos" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_porcentajeImprevistos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeImprevistos"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_porcentajeUtilidad" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_porcentajeUtilidad" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_porcentaje6" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_porcentajeUtilidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeUtilidad" Type="Currency" MinimumValue="0" MaximumValue="100"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_porcentajeUtilidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_porcentajeUtilidad"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_costearValorIngreso" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_costearValorIngreso" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_archivositemsCotizados" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_archivositemsCotizados" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_CotClientesAsociados" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_CotClientesAsociados" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_administrarContactosXJerarquia" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_administrarContactosXJerarquia" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_crearDocAtributoObligatorio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rdb_crearDocAtributoObligatorio" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_encabezadoPreliquidacion" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_textoAvanzado ID="txt_encabezadoPreliquidacion" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_validezCOT" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_validezCOT" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_devolverElemento" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rdb_devolverElemento" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_recordatorio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rdb_recordatorio" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_usarSoporteItem" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_usarSoporteItem" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_servicioProspecto" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_servicioProspecto" runat="server"><asp:ListItem Value="True">True</asp:ListItem><asp:ListItem Value="False">False</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_hilosConversacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_hilosConversacion" runat="server"><asp:ListItem Value="True">True</asp:ListItem><asp:ListItem Value="False">False</asp:ListItem></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_calcularMargen" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_calcularMargen" runat="server"><asp:ListItem Value="5">5</asp:ListItem><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem></asp:DropDownList></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarDocumentos" runat="server" SkinID="Guardar" /></td></tr>
        <tr><td><asp:ValidationSummary ID="vls_doc" runat="server" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_cat" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_estrategiaCosto" runat="server"></asp:Label></td></tr>
        <tr><td><asp:DropDownList ID="drp_estrategiaCosto" runat="server"></asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="lbl_manejaAlmacen" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_manejaAlmacen" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_facturaTodo" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_facturaTodo" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposActividades" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="cbl_campoActividades" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarCatalogo" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_con" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_equipomascontrato" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_equipomascontrato" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_diasAlarmaContratos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_diasAlarmaContratos" runat="server" /></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_diasAlarmaContratos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_diasAlarmaContratos" Type="Integer" MinimumValue="0" MaximumValue="365"></asp:RangeValidator></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_diasAlarmaContratos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_diasAlarmaContratos"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_actualizarVisitas" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_actualizarVisitas" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_diasDisponibles" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_diasDisponibles" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_vistaContrato" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chl_opcioncontrato" runat="server"><asp:ListItem Value="1" /><asp:ListItem Value="2" /><asp:ListItem Value="3" /></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_crearUsuarioCon" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBox ID="chk_crearUsuarioCon" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_bloquarCamposOT" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_bloquarCamposOT" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarContrato" runat="server" SkinID="Guardar" /></td></tr>
        <tr><td><asp:ValidationSummary ID="vls_con" runat="server" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_misEmpresas" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_crearcontactosuc" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBox ID="chk_crearcontactosuc" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_sucursales" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_terceros" a_str_tabla="ter_tercero" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" /></td></tr>
        <tr><td><asp:GridView ID="grd_sucursales" runat="server" AutoGenerateColumns="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_sucursal" runat="server" Text='<%# Eval("sucursal") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, ter_sucursal_paraalquiler %>"><ItemTemplate> <asp:CheckBox ID="chk_paraAlquiler" runat="server" Checked='<%# Eval("paraAlquiler").Equals(True) %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, ter_sucursal_paraventa %>"><ItemTemplate> <asp:CheckBox ID="chk_paraVenta" runat="server" Checked='<%# Eval("paraVenta").Equals(True) %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, ter_sucursal_parasoporte %>"><ItemTemplate> <asp:CheckBox ID="chk_paraSoporte" runat="server" Checked='<%# Eval("paraSoporte").Equals(True) %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarSucursal" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_otros" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_rendirViewState" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_rendirViewState" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_rendirViewState" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_rendirViewState"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_registrosDrop" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_registrosDrop" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_registrosDrop" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_registrosDrop"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:RangeValidator ID="rgv_registrosDrop" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_registrosDrop" Type="Integer" MinimumValue="1" MaximumValue="1000"></asp:RangeValidator></td></tr>
        <tr><td><asp:Label ID="lbl_correoServidor" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_correoServidor" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_correoServidor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoServidor"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_correoRemitente" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_correoRemitente" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_correoRemitente" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoRemitente"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_correoCertificado" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_correoCertificado" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_correoCertificado" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_correoCertificado"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_correoPuerto" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_correoPuerto" runat="server" /></td></tr>
        <tr><td><asp:RequiredFieldValidator ID="rfv_correoPuerto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correoPuerto"></asp:RequiredFieldValidator></td></tr>
        <tr><td><asp:Label ID="lbl_correoCredenciales" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_correoCredenciales" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_servidor" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_servidor" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_puerto" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_puerto" runat="server" /></td></tr>
        <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_puerto" runat="server" TargetControlID="txt_puerto" /></td></tr>
        <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_usuario" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_clave" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_clave" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_dominio" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_dominio" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_tiempoejecucion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_tiempoejecucion" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_caracterBusquedaMultiple" runat="server"></asp:Label></td></tr>
        <tr><td><asp:TextBox ID="txt_caracterBusquedaMultiple" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarOtros" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_mobile" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_recordarComentarios" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rad_recordarComentarios" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_recordarRecomendaciones" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rad_recordarRecomendaciones" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_formatoSolicitud" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_formatoSol" a_str_tabla="rep_reporte" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lbl_formatoOt" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_busquedaAvanzada ID="bus_formatoOt" a_str_tabla="rep_reporte" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarMobile" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svm_alquiler" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_reservarequalq" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_reservarequalq" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_efectuarAlquiler" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_efectuarAlquiler" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_detalleliquidacion" runat="server"></asp:Label></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_detalleliquidaicon" runat="server"><asp:ListItem Value="1" Text="<%$ Resources:res_etiquetas, si %>" /><asp:ListItem Value="0" Text="<%$ Resources:res_etiquetas, no %>" /></asp:RadioButtonList></td></tr>
        <tr><td><asp:Label ID="lbl_bodegaperdidos" runat="server"></asp:Label></td></tr>
        <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_bodegaPerdidos" a_str_tabla="gen_bodega" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="btn_alquiler" runat="server" SkinID="Guardar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="svw_param" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_camposEquipos" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposEquipos" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposSolicitud" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposSolicitud" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposOT" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposOT" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposOC" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposOC" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposSolFormn" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposSolFormn" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><asp:Label ID="lbl_camposALQ" runat="server"></asp:Label></td></tr>
        <tr><td><asp:CheckBoxList ID="chb_camposALQ" runat="server"></asp:CheckBoxList></td></tr>
        <tr><td><samm:BotonImagen ID="btn_guardarParametros" runat="server" SkinID="Guardar" /></td></tr>
        <tr><td><asp:ValidationSummary ID="ValidationSummary1" runat="server" /></td></tr>
      </table>
    </asp:View>
  </asp:MultiView>
  <uc:controles_general_popup ID="popup1" runat="server" />
</asp:Content>
