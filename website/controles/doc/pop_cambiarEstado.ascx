<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_pop_cambiarEstado.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_cambiarEstado" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_comentario" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:Label ID="lbl_estado" runat="server"></asp:Label></td></tr>
  <tr><td><asp:DropDownList ID="drp_estados" runat="server"></asp:DropDownList></td></tr>
  <tr><td><asp:HiddenField ID="hdd_correosDefecto" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_reportes" runat="server" /></td></tr>
  <tr><td><asp:DropDownList ID="drp_total" runat="server" style="display:none"></asp:DropDownList></td></tr>
  <tr><td><asp:DropDownList ID="drp_colores" runat="server" style="display:none"></asp:DropDownList></td></tr>
  <tr><td><asp:DropDownList ID="drp_orden" runat="server" style="display:none"></asp:DropDownList></td></tr>
  <tr><td><asp:DropDownList ID="drp_descripcion" runat="server" style="display:none"></asp:DropDownList></td></tr>
  <tr><td><asp:DropDownList ID="drp_inventario" runat="server" style="display:none"></asp:DropDownList></td></tr>
  <tr><td><asp:HiddenField ID="hdd_motivoSeleccionado" runat="server" /></td></tr>
  <tr><td><asp:Panel ID="pnl_color" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_estados" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_estados"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_avisoOrden" runat="server"></asp:Label></td></tr>
  <tr id="tr_motivo" runat="server">
    <td>
      <asp:Label ID="lbl_motivo" runat="server"></asp:Label>
      <select id="drp_motivos" runat="server"></select>
      <asp:RequiredFieldValidator ID="rfv_motivoObligatorio" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_motivos"></asp:RequiredFieldValidator>
    </td>
  </tr>
  <tr id="tr_trm" runat="server">
    <td>
      <asp:Label ID="lbl_trm" runat="server"></asp:Label>
      <asp:TextBox ID="txt_trm" runat="server" />
      <ajaxToolkit:FilteredTextBoxExtender ID="ftb_trm" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_trm" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_notas" runat="server"></asp:Label>
      <asp:TextBox ID="txt_notas" runat="server" />
      <asp:RequiredFieldValidator ID="rfv_notas" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_notas"></asp:RequiredFieldValidator>
      <asp:CheckBox ID="chk_comentario" runat="server" AutoPostBack="true" />
      <span id="span_adjuntar" runat="server"></span>
      <asp:CheckBox ID="chk_adjuntar" runat="server" />
    </td>
  </tr>
  <tr id="tr_cancelaPadre" runat="server">
    <td>
      <asp:CheckBox ID="chb_cancelaPadre" runat="server" />
      <asp:CheckBox ID="chb_recordar" runat="server" />
    </td>
  </tr>
  <tr id="tr_visita" runat="server"><td><asp:CheckBox ID="chk_visita" runat="server" /></td></tr>
  <tr id="tr_alquiler" runat="server"><td><asp:CheckBox ID="chk_alquiler" runat="server" /></td></tr>
  <tr id="tr_remisionALQ" runat="server">
    <td>
      <asp:Label ID="lbl_fechamovimiento" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_remision" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_maxNotas" runat="server"></asp:Label>
      <asp:Label ID="lbl_correos" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_tipoTabla" runat="server"></asp:RadioButtonList>
      <div id="div_envios" runat="server"></div>
      <div id="div_correos" runat="server"></div>
      <asp:DataList ID="dtl_correos" runat="server"><ItemTemplate><asp:Label ID="lbl_correo" runat="server"></asp:Label> <asp:Label ID="lbl_tipodestinatario" runat="server"></asp:Label> <div id="tbl_correos" runat="server"></div></ItemTemplate></asp:DataList>
      <asp:TextBox ID="txt_correosAlternativos" runat="server" />
      <asp:RegularExpressionValidator ID="rev_correosAlternativos" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_correosAlternativos"></asp:RegularExpressionValidator>
      <img id="img_impresion" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_impresion" runat="server" />
      <asp:CheckBoxList ID="cbl_impresion" runat="server"></asp:CheckBoxList>
      <img id="img_adjuntos" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_adjuntos" runat="server" />
      <asp:CheckBoxList ID="cbl_adjuntos" runat="server"></asp:CheckBoxList>
      <img id="img_adjuntosEquipo" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_adjuntosEquipo" runat="server" />
      <asp:CheckBoxList ID="cbl_adjuntosEquipo" runat="server"></asp:CheckBoxList>
      <img id="img_adjuntosModelo" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_adjuntosModelo" runat="server" />
      <asp:CheckBoxList ID="cbl_adjuntosModelo" runat="server"></asp:CheckBoxList>
      <img id="img_adjuntosFamilia" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_adjuntosFamilia" runat="server" />
      <asp:CheckBoxList ID="cbl_adjuntosFamilia" runat="server"></asp:CheckBoxList>
      <img id="img_ItemsCotizacion" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
      <asp:CheckBox ID="chb_ItemsCotizacion" runat="server" />
      <asp:CheckBoxList ID="cbl_ItemsCotizacion" runat="server"></asp:CheckBoxList>
      <asp:Label ID="lbl_responderA" runat="server"></asp:Label>
      <asp:TextBox ID="txt_respondera" runat="server" />
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:Label ID="lbl_error" runat="server"></asp:Label>
      <asp:ValidationSummary ID="vlsFormulario" runat="server" />
      <table id="tbl_actualizarDocumentos" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_listadoDocumentos" runat="server"></asp:Label>
            <asp:Label ID="lbl_docPrincipal" runat="server"></asp:Label>
            <samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
