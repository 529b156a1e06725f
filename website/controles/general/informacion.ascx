<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/informacion.ascx.vb" Inherits="website.samm_controles.controles_general_informacion" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tblH" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Image ID="imgH" runat="server" />
            <asp:Label ID="lblH" runat="server"></asp:Label>
            <asp:ImageButton ID="button_imagenH" runat="server" SkinID="Mostrar" />
          </td>
        </tr>
      </table>
      <table id="tblV" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Image ID="imgV" runat="server" />
            <asp:ImageButton ID="button_imagen" runat="server" SkinID="Mostrar" />
            <asp:Label ID="lblV" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
