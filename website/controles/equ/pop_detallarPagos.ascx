<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_equ_pop_detallarPagos.ascx.vb" Inherits="website.samm_componentes.controles_equ_pop_detallarPagos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td id="td_pre" runat="server">
      <asp:GridView ID="grd_detallePagos" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="equipo" HeaderText="<%$ Resources:res_campoGrilla, equ_detallepagoalquiler_id_equipo %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, equ_detallepagoalquiler_horometro %>"><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_horometro" /> <asp:TextBox ID="txt_horometro" runat="server" Text='<%# Eval("horometro") %>' Enabled='<%# Eval("manejaHorometro") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, equ_detallealquiler_valorhora %>"><ItemTemplate><asp:Label ID="lbl_valorHora" runat="server" Text='<%# Eval("valorHora") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, equ_detallepagoalquiler_valor %>"><ItemTemplate><ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" FilterType="Numbers, Custom" TargetControlID="txt_valor" /> <asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' /> <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
    </td>
  </tr>
</table>
