<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/taxonomia.ascx.vb" Inherits="website.samm_controles.controles_general_taxonomia" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdd_estadoPop" runat="server" Value="0" /></td></tr>
  <tr><td><asp:TextBox ID="txt_taxonomia" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imb_taxonomia" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_taxonomia" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_taxonomia"></asp:RequiredFieldValidator></td></tr>
  <tr><td><div id="divModal_bus" runat="server"></div></td></tr>
  <tr>
    <td>
      <table id="tbl_popup" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr><td></td></tr>
        <tr id="tr_barratitulo" runat="server">
          <td>
            <samm:BotonImagen ID="btiCerrar" runat="server" SkinID="Cerrar" />
            <asp:Image ID="image" runat="server" />
            <asp:Label ID="Label1" runat="server"></asp:Label>
            <asp:Panel ID="pnl_control" runat="server"></asp:Panel>
            <table id="tbl_arbol" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:TreeView ID="trv_taxonomia" runat="server"></asp:TreeView>
                  <samm:BotonImagen ID="btn_aceptarTax" runat="server" SkinID="Aceptar" />
                  <asp:HiddenField ID="hdd_tbl_posX" runat="server" />
                  <asp:HiddenField ID="hdd_tbl_posY" runat="server" />
                  <asp:HiddenField ID="hdd_tbl_visible" runat="server" />
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
