<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/menuFinal.ascx.vb" Inherits="website.samm_controles.controles_general_menuFinal" %>
<%-- Menú principal: menuFinal.ascx.vb agrega el árbol de gui_funcionalidad dentro de div_menu --%>
<table class="tbl_menu" border="0" cellpadding="0" cellspacing="0" width="100%">
  <tr>
    <td><div id="div_menu" runat="server" class="div_menu" style="display:none"></div></td>
    <td style="text-align:right;white-space:nowrap">
      <asp:UpdatePanel ID="upl_recordatorio" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate>
        <asp:Image ID="bti_recordatorio" runat="server" ImageUrl="~/images/iconos/campanaRoja.png" Visible="false" onclick="mostrarNotificaciones();" />
        <asp:Image ID="bti_sinrecordatorio" runat="server" ImageUrl="~/images/iconos/campanaNaranja.png" onclick="mostrarNotificaciones();" />
        <samm:BotonImagen ID="bti_reportes" runat="server" SkinID="Reportes" CausesValidation="false" />
        <asp:Label ID="lbl_ayuda" runat="server" CssClass="lbl"></asp:Label>
        <asp:TextBox ID="txt_ayuda" runat="server" CssClass="txt_formulario"></asp:TextBox>
        <samm:BotonImagen ID="btn_help" runat="server" SkinID="Ayuda" CausesValidation="false" />
        <asp:Panel ID="panelNotificaciones" runat="server" CssClass="panelNotificaciones" style="display:none">
          <asp:Table ID="tbl_final" runat="server">
            <asp:TableRow>
              <asp:TableCell><samm:BotonImagen ID="bti_recordatorioAct" runat="server" SkinID="Recordatorio" CausesValidation="false" Visible="false" /></asp:TableCell>
            </asp:TableRow>
            <asp:TableRow>
              <asp:TableCell ID="tcll_celda">
                <asp:Label ID="lbl_recordatorioVencido" runat="server"></asp:Label><asp:Label ID="lbl_cantidadRecorVencido" runat="server">0</asp:Label><br />
                <asp:Label ID="lbl_recordatorioTotales" runat="server"></asp:Label><asp:Label ID="lbl_cantidadRecorTotales" runat="server">0</asp:Label><br />
                <asp:Label ID="lbl_recordatorioSinR" runat="server"></asp:Label><asp:Label ID="lbl_cantidadRecorSinR" runat="server">0</asp:Label><br />
                <asp:Label ID="lbl_recordatorioConR" runat="server"></asp:Label><asp:Label ID="lbl_cantidadRecorConR" runat="server">0</asp:Label><br />
                <asp:Label ID="lbl_otsSinProgramacion" runat="server"></asp:Label><asp:Label ID="lbl_cantidadOtsSinProgramacion" runat="server">0</asp:Label><br />
                <asp:Label ID="lbl_otsInclumplida" runat="server"></asp:Label><asp:Label ID="lbl_cantidadOtsInclumplida" runat="server">0</asp:Label>
              </asp:TableCell>
            </asp:TableRow>
          </asp:Table>
        </asp:Panel>
      </ContentTemplate></asp:UpdatePanel>
    </td>
  </tr>
</table>
