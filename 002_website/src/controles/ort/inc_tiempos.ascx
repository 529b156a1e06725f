<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_tiempos.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_tiempos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/ort/ort_actividades.ascx" TagPrefix="uc" TagName="controles_ort_ort_actividades" %>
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
            <asp:GridView ID="grvTiempos" runat="server"><Columns><asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_Eliminar" runat="server" SkinID="Eliminar" /> <asp:Label ID="lblID" runat="server"></asp:Label> <asp:TextBox ID="txtCantidad" runat="server" /> <asp:TextBox ID="txtHasta" runat="server" /> <asp:Label ID="lblTempario" runat="server"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            <samm:BotonImagen ID="imbGuardarTiempos" runat="server" SkinID="Guardar" />
            <asp:Label ID="lblMensajeTiempos" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
