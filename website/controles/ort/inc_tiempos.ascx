<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_tiempos.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_tiempos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/ort/ort_actividades.ascx" TagPrefix="uc" TagName="controles_ort_ort_actividades" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><uc:controles_general_popup ID="pop_tiempos" runat="server" /></td></tr>
  <tr>
    <td>
      <table id="tblTiempos" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_agregarActividad" runat="server"></asp:Label>
            <uc:controles_ort_ort_actividades ID="Ort_actividades2" runat="server" />
            <asp:CheckBox ID="chb_agregarTiempo" runat="server" />
            <asp:TextBox ID="txt_masTiempo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_masTiempo" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_masTiempo"></asp:RequiredFieldValidator>
            <samm:BotonImagen ID="bti_agregarActividad" runat="server" SkinID="Agregar" />
            <asp:GridView ID="grvTiempos" runat="server" AutoGenerateColumns="False">
              <Columns>
                <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_Eliminar" runat="server" SkinID="Eliminar" CommandName="Delete" CausesValidation="false" /> <asp:Label ID="lblID" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField>
                <asp:BoundField DataField="cat_catalogo.actividad_catalogo.actividad" HeaderText="Actividad" />
                <asp:BoundField DataField="seg_usuario_nombre" HeaderText="Técnico" />
                <asp:BoundField DataField="desde_fh" HeaderText="Desde" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
                <asp:TemplateField HeaderText="Duración"><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Text='<%# Eval("duracion") %>' /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="hasta"><ItemTemplate><uc:controles_general_fechaAvanzada ID="txtHasta" runat="server" /></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Tempario"><ItemTemplate><asp:Label ID="lblTempario" runat="server" Text='<%# Eval("duracionestimada_actividad") %>'></asp:Label></ItemTemplate></asp:TemplateField>
              </Columns>
            </asp:GridView>
            <samm:BotonImagen ID="imbGuardarTiempos" runat="server" SkinID="Guardar" />
            <asp:Label ID="lblMensajeTiempos" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
