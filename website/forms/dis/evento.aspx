<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/dis_evento.aspx.vb" Inherits="website.samm_web.forms_dis_evento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/cnt/pop_turnos.ascx" TagPrefix="uc" TagName="controles_cnt_pop_turnos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_bocadillo ID="bocadillo1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_calendario ID="cal_calendario" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="panel2" runat="server"></asp:Panel></td></tr>
    <tr><td><samm:BotonImagen ID="bti_nuevo_" runat="server" SkinID="Nuevo" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_imprimir" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_equipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
    <tr><td><asp:HyperLink ID="hyp_verEquipo" runat="server"></asp:HyperLink></td></tr>
    <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" a_str_prefijo="ff" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_fecha" runat="server" SkinID="Buscar" /></td></tr>
    <tr><td><asp:Label ID="lbl_estadoAct" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_estadoActual" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_horometroAnt" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_horometroAnterior" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_horometroSig" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_horometroSiguiente" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Panel ID="pnl_eventosAbiertos" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grd_eventosAbiertos" runat="server" AutoGenerateColumns="false"><Columns>
      <asp:TemplateField><HeaderTemplate><asp:Label ID="lbl_cabeceraEventoAbierto" runat="server"></asp:Label></HeaderTemplate><ItemTemplate><asp:Label ID="lbl_idEventoAbierto" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label><%# Eval("evento") %></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><HeaderTemplate><asp:Label ID="lbl_horaInicioEventoAbierto" runat="server"></asp:Label></HeaderTemplate><ItemTemplate><asp:Label ID="lbl_fechaInicioEventoAbierto" runat="server" Text='<%# Eval("fechaHoraInicio_ff") %>'></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><HeaderTemplate><asp:Label ID="lbl_horaEventoAbierto" runat="server"></asp:Label></HeaderTemplate><ItemTemplate><uc:controles_general_fechaAvanzada ID="fec_fechaHoraFinEventoAbierto" a_str_prefijo="hh" runat="server" /></ItemTemplate></asp:TemplateField>
    </Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_estadoEquipoEventosAbiertos" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEquipoEventosAbiertos" a_str_tabla="equ_estadoEquipo" runat="server" /></td></tr>
    <tr><td><asp:ValidationSummary ID="vls_eventosAbiertos" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeEventoAbierto" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardarEventosAbiertos" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><uc:controles_cnt_pop_turnos ID="pop_turnos1" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_eventos" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:LinkButton ID="bti_nuevo" runat="server"></asp:LinkButton></td></tr>
    <tr><td><asp:GridView ID="grd_evento" runat="server" AutoGenerateColumns="false"><Columns>
      <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" CommandName="Delete" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="evento" />
      <asp:BoundField DataField="dis_motivoEvento_motivoEvento" />
      <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_notas" runat="server" Text='<%# Eval("notas") %>'></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:BoundField DataField="seg_usuario_nombre" />
      <asp:BoundField DataField="fechaHoraInicio_hh" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
      <asp:BoundField DataField="fechaHoraFin_hh" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
      <asp:BoundField DataField="equ_trazabilidad_horometro" />
    </Columns></asp:GridView></td></tr>
    <tr><td><asp:Panel ID="Pabnel1" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:CheckBox ID="chb_guardarEvento" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_impresionFalla" runat="server" SkinID="Imprimir" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_motivoEvento" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_motivoEvento" a_str_tabla="dis_motivoEvento" runat="server" /></td></tr>
    <tr><td><asp:TextBox ID="txt_motivoEvento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_falla" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_falla" a_str_tabla="equ_falla" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_causa" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_causaFalla" a_str_tabla="equ_falla" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_metodoDeteccion" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_metodoDeteccion" a_str_tabla="dis_metodoDeteccion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_codigo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_codigo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_notas" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_notas" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaHoraInicio_ff" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraInicio_ff" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_duracion" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_duracion_dia" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_diaHora" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_duracion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_totalHoras" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_fechaHoraFin_ff" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaHoraFin_ff" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaHoraEstimada_fh" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_horaEstimada_fh" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometro"></asp:RequiredFieldValidator></td></tr>
    <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /></td></tr>
    <tr><td><asp:HiddenField ID="hdd_horometro" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_usuario" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_estadoEquipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEquipo" a_str_tabla="equ_estadoEquipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_ot" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_ot" a_str_tabla="doc_documento.ot" runat="server" /></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_actividades" a_str_tabla="cat_catalogo.actividad" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_estadoEvento" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEvento" a_str_tabla="dis_estadoEvento" runat="server" /></td></tr>
    <tr><td><asp:TextBox ID="txt_observacionesEstadoEvento" runat="server" /></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_estadoEvento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_tipoEvento" runat="server"></asp:Label></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_tipoEvento" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="rfv_tipoEvento" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_tipoEvento"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="lbl_afecta" runat="server"></asp:Label></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_afectaCliente" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><asp:RequiredFieldValidator ID="rfv_afectaCliente" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_afectaCliente"></asp:RequiredFieldValidator></td></tr>
    <tr><td><asp:Label ID="lbl_sistema" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sistema" a_str_tabla="cat_sistema" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeHorometro" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popInterno" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_historicoEstatus" runat="server" SkinID="Historial" OnClick="bti_historicoEstatus_Click" /></td></tr>
    <tr><td><asp:GridView ID="grd_catalogo" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idObra" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:RangeValidator ID="rnv_cantidad" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_cantidad"></asp:RangeValidator> <asp:TextBox ID="txt_valorUnitario" runat="server" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorUnitario" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorUnitario" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:CheckBox ID="chb" runat="server" /> <asp:TextBox ID="txt_observaciones" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:HiddenField ID="hdd_numCol" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="pop" runat="server" /></td></tr>
  </table>
</asp:Content>
