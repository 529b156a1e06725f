<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_detalleVisita.ascx.vb" Inherits="website.samm_componentes.controles_cnt_pop_detalleVisita" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdi_tipocatalogo" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="lnk_nuevaOT" runat="server"></asp:HyperLink></td></tr>
  <tr><td><samm:BotonImagen ID="bti_formatoImpresion" runat="server" SkinID="Imprimir" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_agregarOT" runat="server" SkinID="Agregar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:CheckBox ID="chb_otrosEquipos" runat="server" /></td></tr>
  <tr><td><asp:GridView ID="grv_reportes" runat="server" AutoGenerateColumns="false" ShowHeader="false"><Columns><asp:TemplateField><ItemTemplate><asp:HiddenField ID="hid_idReporte" runat="server" Value='<%# Eval("id_reporteTecnico") %>' /> <asp:HyperLink ID="lnk_reporte" runat="server" Text='<%# Eval("reporte") %>'></asp:HyperLink> <asp:ImageButton ID="btn_imprimirReporte" runat="server" SkinID="Imprimir" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="lbl_equipo_1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha_1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro_1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tercero_1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tercero" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal_1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_sucursal" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_mensajecontrato" runat="server"></asp:Label></td></tr>
  <tr>
    <td>
      <asp:Panel ID="pan_editarVisita" runat="server">
        <table id="tbl_editarDatos" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_visita" runat="server"></asp:Label>
              <asp:TextBox ID="txt_visitafija" runat="server" />
              <asp:Label ID="lbl_tercero_2" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_tempario" runat="server" />
            </td>
            <td id="td_listadoTemparios" runat="server"></td>
          </tr>
          <tr>
            <td colspan="2">
              <asp:CheckBox ID="chb_unicavisita" runat="server" />
              <samm:BotonImagen ID="bti_editarVisita" runat="server" SkinID="Editar" />
              <asp:Label ID="lbl_mensajeEditarVisita" runat="server"></asp:Label>
            </td>
          </tr>
        </table>
      </asp:Panel>
    </td>
  </tr>
  <tr>
    <td>
      <asp:Panel ID="pnl_corrimiento" runat="server">
        <table id="tbl_fechaOT" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_fechaOT" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaOT" runat="server" />
              <asp:CheckBox ID="chb_corrimiento" runat="server" />
              <asp:CheckBox ID="chb_corrimientoSiguientesVisitas" runat="server" />
              <samm:BotonImagen ID="bti_corrimiento" runat="server" SkinID="Aplicar" />
            </td>
          </tr>
        </table>
      </asp:Panel>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
  <tr>
    <td>
      <asp:Panel ID="pnl_ajustarCronograma" runat="server">
        <table id="tbl_infoHorometro" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_fecha_lectura" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fecha_lectura" runat="server" />
              <asp:Label ID="lbl_horometro_h" runat="server"></asp:Label>
              <asp:TextBox ID="txt_horometro" runat="server" />
              <asp:RequiredFieldValidator ID="rfv_horometro" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_horometro"></asp:RequiredFieldValidator>
              <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" />
              <asp:Label ID="lbl_promedio" runat="server"></asp:Label>
              <asp:TextBox ID="txt_promedio" runat="server" />
              <asp:RequiredFieldValidator ID="rfv_promedio" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_promedio"></asp:RequiredFieldValidator>
              <ajaxToolkit:FilteredTextBoxExtender ID="ftb_promedio" runat="server" FilterType="Numbers, Custom" ValidChars="," TargetControlID="txt_promedio" />
            </td>
          </tr>
        </table>
        <asp:Label ID="lbl_ajustarManuales" runat="server"></asp:Label>
        <asp:RadioButtonList ID="rbl_ajustarManuales" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList>
        <samm:BotonImagen ID="bti_ajustarCronograma" runat="server" SkinID="Aplicar" />
      </asp:Panel>
    </td>
  </tr>
  <tr>
    <td>
      <asp:Panel ID="pnl_adiciones" runat="server">
        <asp:Label ID="lbl_tercero_3" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_tipoCatalogo" a_str_tabla="cat_tipoCatalogo" runat="server" />
        <asp:Label ID="lbl_tercero_4" runat="server"></asp:Label>
        <uc:controles_busquedaAvanzada ID="bus_catalogo" a_str_tabla="cat_catalogo" runat="server" />
        <asp:GridView ID="grd_catalogo" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderStyle-CssClass="oculto" ItemStyle-CssClass="oculto"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="catalogo" HeaderText="<%$ Resources:res_campoGrilla, cnt_visitafija_catalogo_id_catalogo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cnt_visitafija_catalogo_cantidad %>"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, cnt_visitafija_catalogo_precio %>"><ItemTemplate><asp:TextBox ID="txt_precio" runat="server" Text='<%# Eval("precio") %>' /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_precio" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_quitar" runat="server" SkinID="Eliminar" CommandName="Delete" CausesValidation="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
        <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      </asp:Panel>
      <asp:LinkButton ID="lnk_crearOT" runat="server"></asp:LinkButton>
    </td>
  </tr>
</table>
