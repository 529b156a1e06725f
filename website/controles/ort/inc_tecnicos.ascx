<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/ort_inc_tecnicos.ascx.vb" Inherits="website.samm_componentes.controles_ort_inc_tecnicos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr id="tr_tecnicos" runat="server">
    <td>
      <asp:Label ID="lblTecnicos" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rblFiltroTecnicos" runat="server" AutoPostBack="true"><asp:ListItem Value="1" Text="<%$ Resources:res_controles, tecnicosProgramados %>" /><asp:ListItem Value="2" Text="<%$ Resources:res_controles, todos %>" /></asp:RadioButtonList>
      <asp:CheckBoxList ID="cbl_tecnicos" runat="server" AutoPostBack="true"></asp:CheckBoxList>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" />
      <samm:BotonImagen ID="bti_agregar" runat="server" SkinID="Agregar" />
      <samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <uc:controles_grilla ID="gri_tecnicos" runat="server" />
    </td>
  </tr>
</table>
