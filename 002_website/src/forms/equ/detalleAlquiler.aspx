<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/detalleAlquiler.aspx.vb" Inherits="website.samm_web.forms_equ_detalleAlquiler" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:RadioButtonList ID="rbl_alquiler" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><uc:controles_general_busquedaAvanzadaMultiple ID="bus_alquiler" a_str_tabla="equ_alquiler" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_elementos" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grd_otros" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="fec_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <asp:Label ID="lbl_iditem" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:Label ID="lbl_idElemento" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:TextBox ID="txt_descuento" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:TextBox ID="txt_numFactura" runat="server" /></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" /></td></tr>
    <tr><td><asp:TextBox ID="txt_valorFactura" runat="server" /></td></tr>
    <tr><td><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorF" runat="server" TargetControlID="txt_valorFactura" /></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_elementosPreliq" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:GridView ID="grd_otrosPreliq" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="fec_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <asp:Label ID="lbl_despacho" runat="server"></asp:Label> <asp:Label ID="lbl_iditem" runat="server"></asp:Label> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:Label ID="lbl_idElemento" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:TextBox ID="txt_descuento" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:GridView ID="grd_eventos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="fec_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:TextBox ID="txt_descuento" runat="server" /> <asp:Label ID="lbl_idequipo" runat="server"></asp:Label> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><asp:HyperLink ID="hyp_preliquidacion" runat="server"></asp:HyperLink></td></tr>
    <tr><td><uc:controles_general_popup ID="pop_detalle" runat="server" /></td></tr>
    <tr><td><uc:controles_general_informacion ID="infPrincipal" runat="server" /></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_fechaParaTodos" runat="server" /></td></tr>
    <tr><td><asp:Panel ID="pnl_eventos" runat="server"></asp:Panel></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:GridView ID="grd_detalleAlquiler" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="fec_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <asp:Label ID="lbl_despacho" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" TargetControlID="txt_multa" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_standBy" runat="server" TargetControlID="txt_standBy" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" /> <asp:TextBox ID="txt_descuento" runat="server" /> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:GridView ID="grd_noSerializados" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="fec_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <asp:DropDownList ID="drp_periodoAlquiler" runat="server" /> <asp:Label ID="lbl_id_catalogo" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" TargetControlID="txt_multa" /> <asp:HyperLink ID="lnk_detalle" runat="server"></asp:HyperLink> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" TargetControlID="txt_cantidad" /> <asp:TextBox ID="txt_cantidad" runat="server" /> <asp:TextBox ID="txt_descuento" runat="server" /> <asp:Label ID="lbl_idcatalogo" runat="server"></asp:Label> <asp:Label ID="lbl_cantidadAlquilada" runat="server"></asp:Label> <asp:ImageButton ID="imb_detalle" runat="server" SkinID="Detalle" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Panel ID="pnl_buscarEquipos" runat="server"></asp:Panel></td></tr>
    <tr>
      <td>
        <table id="tbl_buscar" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:Label ID="lbl_sucursal" runat="server"></asp:Label>
              <asp:Label ID="lbl_zona" runat="server"></asp:Label>
              <asp:Label ID="lbl_alquiler" runat="server"></asp:Label>
              <samm:BotonImagen ID="bti_buscar" runat="server" SkinID="Buscar" />
              <samm:BotonImagen ID="bti_aplicarFecha" runat="server" SkinID="Aplicar" />
              <asp:Panel ID="Pnl_buscarNoserializados" runat="server"></asp:Panel>
              <asp:LinkButton ID="bti_calcularItemsXEquipo" runat="server"></asp:LinkButton>
              <samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" />
              <asp:Panel ID="pnl_detalleFactura" runat="server"></asp:Panel>
              <asp:Label ID="lbl_numFactura" runat="server"></asp:Label>
              <asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label>
              <asp:Label ID="lbl_valorFactura" runat="server"></asp:Label>
              <asp:LinkButton ID="lnk_calcularFactura" runat="server"></asp:LinkButton>
              <asp:LinkButton ID="lnk_calcularParciales" runat="server"></asp:LinkButton>
            </td>
          </tr>
        </table>
      </td>
    </tr>
  </table>
</asp:Content>
