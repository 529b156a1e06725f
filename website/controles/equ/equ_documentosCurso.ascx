<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_documentosCurso.ascx.vb" Inherits="website.samm_componentes.controles_equ_equ_documentosCurso" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td id="td_equipo" runat="server">
      <asp:Image ID="img_garantiaFab" runat="server" />
      <asp:Image ID="img_garantia" runat="server" />
      <asp:Image ID="img_prestamo" runat="server" />
      <asp:HyperLink ID="img_componente" runat="server"></asp:HyperLink>
      <asp:HyperLink ID="img_hojaDeVida" runat="server"></asp:HyperLink>
      <asp:Image ID="img_contrato" runat="server" />
      <asp:HyperLink ID="lnk_ot" runat="server"></asp:HyperLink>
      <asp:Literal ID="ltr_separador" runat="server" />
      <asp:HyperLink ID="lnk_ots" runat="server"></asp:HyperLink>
      <asp:Label ID="lbl_guionSOL" runat="server"></asp:Label>
      <asp:HyperLink ID="lnk_sol" runat="server"></asp:HyperLink>
      <asp:Label ID="lbl_guionVER" runat="server"></asp:Label>
      <asp:HyperLink ID="lnk_infoEquipo" runat="server"></asp:HyperLink>
      <asp:Label ID="lbl_horometro2" runat="server"></asp:Label>
    </td>
  </tr>
</table>
