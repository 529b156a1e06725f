<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_generaDisponibilidad.ascx.vb" Inherits="website.samm_componentes.controles_ort_pop_generaDisponibilidad" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/ort/ort_actividadesProgramadas.ascx" TagPrefix="uc" TagName="controles_ort_ort_actividadesProgramadas" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:RadioButtonList ID="rblTipo" runat="server" AutoPostBack="true"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem><asp:ListItem Value="3">3</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFechaIni" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecFechaFin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label3" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecHoraIni" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fecHoraFin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="Label5" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBoxList ID="cblDiasSemana" runat="server"></asp:CheckBoxList></td></tr>
  <tr><td><asp:Label ID="Label6" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtPeriodo" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtPeriodo"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RangeValidator ID="RangeValidator1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txtPeriodo" Type="Integer" MinimumValue="1" MaximumValue="52"></asp:RangeValidator></td></tr>
  <tr id="tr_motivo" runat="server">
    <td>
      <asp:Label ID="Label7" runat="server"></asp:Label>
      <asp:TextBox ID="txt_motivo" runat="server" />
      <asp:Label ID="Label9" runat="server"></asp:Label>
      <asp:TextBox ID="txt_comentario" runat="server" />
      <asp:Label ID="Label8" runat="server"></asp:Label>
      <uc:controles_general_busquedaAvanzadaMultiple ID="busTecnicos" a_str_tabla="seg_usuario" runat="server" />
      <uc:controles_ort_ort_actividadesProgramadas ID="ort_activida" runat="server" />
    </td>
  </tr>
  <tr id="tr_motivoReagenda" runat="server">
    <td>
      <asp:Label ID="lbl_motivoReagendamiento" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="busMotivoReagendamiento" runat="server" />
      <samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" />
      <samm:BotonImagen ID="btiQuitar" runat="server" SkinID="Eliminar" />
      <asp:Label ID="lblMensaje" runat="server"></asp:Label>
      <asp:GridView ID="grd_cruces" runat="server"></asp:GridView>
    </td>
  </tr>
</table>
