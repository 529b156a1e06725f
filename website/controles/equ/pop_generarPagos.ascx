<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_generarPagos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_generarPagos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Panel ID="pnl_buscarEquipos" runat="server"></asp:Panel></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_alquiler" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr>
    <td>
      <table id="tbl_buscar" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_sucursal" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
            <asp:Label ID="lbl_zona" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" />
            <samm:BotonImagen ID="bti_buscar" runat="server" SkinID="Buscar" />
            <asp:GridView ID="grd_detalleAlquiler" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_standBy" runat="server" /> <asp:Label ID="fec_fechaFacturar" runat="server"></asp:Label> <asp:Label ID="lbl_fechaUltimaFactura" runat="server"></asp:Label> <asp:Label ID="lbl_valorStandBy" runat="server"></asp:Label> <asp:Label ID="lbl_periodoAlquiler" runat="server"></asp:Label> <asp:TextBox ID="txt_multa" runat="server" /> <asp:Label ID="lbl_idEquipo" runat="server"></asp:Label> <asp:TextBox ID="txt_horometro" runat="server" /> <asp:Label ID="fec_ultimaLectura" runat="server"></asp:Label> <asp:Label ID="lbl_idAlquiler" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_multa" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_multa" /> <ajaxToolkit:FilteredTextBoxExtender ID="ftb_standBy" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_standBy" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            <asp:Panel ID="pnl_detalleFactura" runat="server"></asp:Panel>
            <asp:Label ID="lbl_numFactura" runat="server"></asp:Label>
            <asp:TextBox ID="txt_numFactura" runat="server" />
            <asp:Label ID="lbl_fechaFactura" runat="server"></asp:Label>
            <uc:controles_general_fechaAvanzada ID="fec_fechaFactura" runat="server" />
            <asp:Label ID="lbl_valorFactura" runat="server"></asp:Label>
            <asp:TextBox ID="txt_valorFactura" runat="server" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorF" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valorFactura" />
            <asp:Label ID="lbl_calcularP" runat="server"></asp:Label>
            <samm:BotonImagen ID="bti_calcularParciales" runat="server" SkinID="Calcular" />
            <asp:Label ID="lbl_calcularT" runat="server"></asp:Label>
            <samm:BotonImagen ID="bti_calcularFactura" runat="server" SkinID="Calcular" />
            <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
