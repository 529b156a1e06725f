<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_pop_detalleProgramacion.ascx.vb" Inherits="website.samm_componentes.controles_ort_pop_detalleProgramacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/ort/ort_actividadesProgramadas.ascx" TagPrefix="uc" TagName="controles_ort_ort_actividadesProgramadas" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/slider.ascx" TagPrefix="uc" TagName="controles_general_slider" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdd_obligatorio" runat="server" /></td></tr>
  <tr>
    <td>
      <%-- Programación de una OT: tbl_infoOT (datos de la OT); sin OT: tbl_infoNoOT (texto y documento). Técnico, fecha,
           duración, motivo de reagendamiento (tr_motivoReagenda), comentario y cancelación (tr_editaProg) valen para las dos. --%>
      <table id="tabla_pop" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="imb_editarTodas" runat="server" SkinID="Editar" />
            <asp:HyperLink ID="hyp_VerOt" runat="server"></asp:HyperLink>
            <samm:BotonImagen ID="imbRepetir" runat="server" SkinID="Duplicar" />
            <samm:BotonImagen ID="imbImprimir" CausesValidation="false" runat="server" SkinID="Imprimir" />
            <samm:BotonImagen ID="imbVerReporte" runat="server" SkinID="Reportes" />
            <asp:ImageButton ID="imb_historico" runat="server" ImageUrl="../../images/iconos/historico.png" SkinID="Historial" />
            <asp:Label ID="lbl_OT" runat="server"></asp:Label>
            <asp:Image ID="Image1" runat="server" />
            <asp:Label ID="Label5" runat="server"></asp:Label>
            <asp:Label ID="lbl_fechalimite" runat="server"></asp:Label>
            <asp:Label ID="Label7" runat="server"></asp:Label>
            <asp:Label ID="lbl_fechasugerida" runat="server"></asp:Label>
          </td>
        </tr>
        <tr>
          <td>
            <table id="tbl_infoOT" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="lbl_otReprogramada" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tecnico" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tecnico_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_taller" runat="server"></asp:Label>
                  <asp:Label ID="lbl_taller_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tipoServicio" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tipoServicio_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_zona" runat="server"></asp:Label>
                  <asp:Label ID="lbl_zona_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_equipo" runat="server"></asp:Label>
                  <asp:Label ID="lbl_equipo_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_serialEquipo" runat="server"></asp:Label>
                  <asp:Label ID="lbl_serialEquipo_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tercero" runat="server"></asp:Label>
                  <asp:Label ID="lbl_tercero_1" runat="server"></asp:Label>
                  <asp:Label ID="lbl_sucursal" runat="server"></asp:Label>
                  <asp:Label ID="lbl_sucursal_1" runat="server"></asp:Label>
                </td>
              </tr>
            </table>
            <table id="tbl_infoNoOT" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="Label4" runat="server"></asp:Label>
                  <asp:TextBox ID="txtProgramacion" runat="server" />
                  <asp:LinkButton ID="lkb_documento" runat="server"></asp:LinkButton>
                </td>
              </tr>
              <tr id="tr_documento" runat="server">
                <td>
                  <asp:Label ID="lbl_documento" runat="server"></asp:Label>
                  <uc:controles_busquedaAvanzada ID="bus_documento" a_str_tabla="doc_documento" runat="server" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
        <tr>
          <td>
            <asp:Label ID="Label3" runat="server"></asp:Label>
            <uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" />
            <asp:Label ID="lbl_horarioLaboralNormal" runat="server"></asp:Label>
            <uc:controles_ort_ort_actividadesProgramadas ID="ort_activida" runat="server" />
            <asp:Label ID="Label2" runat="server"></asp:Label>
            <uc:controles_general_fechaAvanzada ID="fec_diaPuntual" runat="server" />
            <asp:TextBox ID="lbl_AmPm" runat="server" />
            <asp:Label ID="Label1" runat="server"></asp:Label>
            <uc:controles_general_slider ID="slider1" runat="server" />
          </td>
        </tr>
        <tr id="tr_motivoReagenda" runat="server">
          <td>
            <asp:Label ID="lbl_motivoReagendamiento" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="busMotivoReagendamiento" a_str_tabla="ort_motivoCancelacion" runat="server" />
          </td>
        </tr>
        <tr>
          <td>
            <asp:Label ID="lbl" runat="server"></asp:Label>
            <asp:TextBox ID="txtComentario" runat="server" />
            <asp:Label ID="lbl_maxCaracteres" runat="server"></asp:Label>
            <samm:BotonImagen ID="imbGuardar" runat="server" SkinID="Guardar" />
          </td>
        </tr>
        <tr id="tr_editaProg" runat="server">
          <td>
            <asp:CheckBox ID="chb_otrosDias" runat="server" />
            <asp:CheckBox ID="chb_otrosTecnicos" runat="server" />
            <asp:CheckBox ID="chb_noFestivos" runat="server" />
            <asp:Panel ID="pnlCancelar" runat="server"></asp:Panel>
            <table id="tbl_cancelarGrupo" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <uc:controles_busquedaAvanzada ID="busMotivo" a_str_tabla="ort_motivoCancelacion" runat="server" />
                  <samm:BotonImagen ID="imbAceptarCancelar" runat="server" SkinID="Aceptar" />
                </td>
                <td id="tr_cancelarGrupo" runat="server">
                  <asp:CheckBox ID="chb_eliminaGrupo" runat="server" />
                  <samm:BotonImagen ID="bti_mostrarGrupo" runat="server" SkinID="Mostrar" />
                  <table id="tbl_mostrarGrupo" runat="server" border="0" cellpadding="2" cellspacing="0" class="tbl_bocadillo" style="display:none">
                    <tr><td id="td_mostrarGrupo" runat="server"></td></tr>
                  </table>
                  <asp:Label ID="lbl_elaborado" runat="server"></asp:Label>
                  <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
                  <uc:controles_general_bocadillo ID="bocadillo1" runat="server" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
