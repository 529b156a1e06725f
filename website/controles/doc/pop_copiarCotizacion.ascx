<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_copiarCotizacion.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_copiarCotizacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr>
    <td>
      <table id="tbl_controles" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_documento_numero" runat="server"></asp:Label>
            <asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label>
            <asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label>
            <asp:TextBox ID="txt_documento_numero" runat="server" />
            <asp:TextBox ID="txt_documento_numero_bus" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_documento_numero" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_numero"></asp:RequiredFieldValidator>
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" />
            <asp:Label ID="lbl_fecha_fh" runat="server"></asp:Label>
            <asp:Label ID="lbl_fecha_fh_busDesde" runat="server"></asp:Label>
            <asp:Label ID="lbl_fecha_fh_busA" runat="server"></asp:Label>
            <uc:controles_general_fechaAvanzada ID="fec_fecha_fh" runat="server" />
            <uc:controles_general_fechaAvanzada ID="fec_fecha_fh_bus" runat="server" />
            <asp:Label ID="lbl_documento_cotizacion" runat="server"></asp:Label>
            <asp:TextBox ID="txt_documento_cotizacion" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_documento_cotizacion" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_documento_cotizacion"></asp:RequiredFieldValidator>
            <table id="tbl_controlesDerecha" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Label ID="lbl_id_tercero_cliente" runat="server"></asp:Label>
                  <uc:controles_busquedaAvanzada ID="bus_tercero_cliente" a_str_tabla="ter_tercero" runat="server" />
                  <asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label>
                  <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
                  <asp:Label ID="lbl_id_equipo" runat="server"></asp:Label>
                  <uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" />
                  <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
                  <table id="tbl_grilla" runat="server" border="0" cellpadding="2" cellspacing="0">
                    <tr>
                      <td>
                        <uc:controles_grilla ID="gri_cotizaciones" runat="server" />
                        <div id="div_trvDocumentos" runat="server"></div>
                        <asp:CheckBox ID="chb_copiarValores" runat="server" />
                        <asp:CheckBox ID="chb_recalcular" runat="server" />
                        <asp:TreeView ID="trv_documentos" runat="server"></asp:TreeView>
                        <samm:BotonImagen ID="bti_agregarDocumento" runat="server" SkinID="Agregar" />
                      </td>
                    </tr>
                  </table>
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
