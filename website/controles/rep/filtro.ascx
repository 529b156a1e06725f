<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/rep_filtro.ascx.vb" Inherits="website.samm_controles.controles_rep_filtro" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><ajaxToolkit:CollapsiblePanelExtender ID="clp_filtro" runat="server" TargetControlID="pnl_filtro" /></td></tr>
  <tr><td><img id="imb_ext" runat="server" src="~/images/interfaz/spacer.gif" alt="" /></td></tr>
  <tr><td><asp:Label ID="lbl_indicador" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Panel ID="pnl_filtro" runat="server"></asp:Panel></td></tr>
  <tr>
    <td>
      <table id="tbl_filtro" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:DataList ID="grd_filtro" runat="server"><ItemTemplate><asp:TextBox ID="txt_texto" runat="server" /> <asp:Label ID="lbl_campo" runat="server" Text='<%# Eval("campo") %>'></asp:Label> <asp:TextBox ID="txt_numero" runat="server" /> <asp:Label ID="fec_fecha" runat="server"></asp:Label> <uc:controles_general_busquedaAvanzadaMultiple ID="bus_multiple" runat="server" /> <uc:controles_general_busquedaAvanzadaMultiple ID="bus_avanzada" runat="server" /> <asp:RadioButtonList ID="rbl_bit" runat="server" /> <asp:Label ID="lbl_filtro" runat="server" Text='<%# Eval("filtro") %>'></asp:Label> <asp:TextBox ID="txt_numero_bus" runat="server" /> <asp:Label ID="fec_fecha_bus" runat="server"></asp:Label> <asp:Label ID="lbl_valor" runat="server" Text='<%# Eval("valor") %>'></asp:Label></ItemTemplate></asp:DataList></td></tr>
        <tr id="tr_filtros" runat="server">
          <td>
            <asp:Label ID="lbl_opciones" runat="server"></asp:Label>
            <asp:CheckBoxList ID="cblOpciones" runat="server"></asp:CheckBoxList>
            <asp:Label ID="lbl_ordenamiento" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_ordenamiento" runat="server"></asp:DropDownList>
            <asp:Label ID="lbl_agrupamiento" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_agrupamiento" runat="server"></asp:DropDownList>
          </td>
        </tr>
        <tr id="tr_topIndicador" runat="server">
          <td>
            <asp:Label ID="lbl_topIndicador" runat="server"></asp:Label>
            <asp:DropDownList ID="drp_topIndicador" runat="server"></asp:DropDownList>
          </td>
        </tr>
        <tr id="trOpcionesIndicador" runat="server">
          <td>
            <asp:DropDownList ID="drpTipoGrafico" runat="server"></asp:DropDownList>
            <asp:CheckBox ID="chb_exportar" runat="server" />
            <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
