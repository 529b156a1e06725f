<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/menuM.ascx.vb" Inherits="website.samm_controles.controles_samm7_menuM" %>
<%-- Menú para pantallas pequeñas: menuM.ascx.vb agrega el árbol de gui_funcionalidad dentro de div_menu --%>
<div id="div_menu" runat="server" class="div_menu" style="display:none"></div>
<asp:UpdatePanel ID="upl_recordatorio" runat="server" UpdateMode="Conditional" RenderMode="Inline"><ContentTemplate>
  <asp:Image ID="bti_recordatorio" runat="server" ImageUrl="~/images/iconos/campanaRoja.png" Visible="false" onclick="mostrarNotificaciones();" />
  <asp:Image ID="bti_sinrecordatorio" runat="server" ImageUrl="~/images/iconos/campanaNaranja.png" onclick="mostrarNotificaciones();" />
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
          <asp:Label ID="lbl_recordatorioConR" runat="server"></asp:Label><asp:Label ID="lbl_cantidadRecorConR" runat="server">0</asp:Label>
        </asp:TableCell>
      </asp:TableRow>
    </asp:Table>
  </asp:Panel>
</ContentTemplate></asp:UpdatePanel>
