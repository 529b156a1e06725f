<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_inc_gastos.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_gastos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tbl_gasto" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_gasto" runat="server"></asp:Label>
            <asp:Label ID="lbl_gastos" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_gasto" a_str_tabla="gas_gasto" runat="server" />
            <asp:Label ID="lbl_subtipo" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_subtipo" a_str_tabla="cat_subtipoCatalogo" runat="server" />
            <asp:Label ID="lbl_otro" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_otro" a_str_tabla="cat_catalogo.otro" runat="server" />
            <samm:BotonImagen ID="bti_aprobar" runat="server" SkinID="Aceptar" />
            <asp:GridView ID="grd_detalleGasto" runat="server" AutoGenerateColumns="False">
              <Columns>
                <asp:BoundField DataField="catalogo" HeaderText="Catálogo" />
                <asp:TemplateField HeaderText="Detalle"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label><asp:TextBox ID="txt_detalle" runat="server" Text='<%# Eval("detalle") %>' /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Cantidad"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imbDetalle" runat="server" SkinID="Detalle" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="imbEliminar" runat="server" SkinID="Eliminar" CommandName="Delete" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
              </Columns>
            </asp:GridView>
            <asp:Label ID="lbl_mensajeGasto" runat="server"></asp:Label>
            <asp:Label ID="lbl_mensajeGasto2" runat="server"></asp:Label>
            <asp:UpdatePanel ID="UpdatePanel2" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
            <samm:BotonImagen ID="bti_guardarGasto" runat="server" SkinID="Guardar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
            <uc:controles_general_popup ID="popupInterno1" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
