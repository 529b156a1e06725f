<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/doc_estados.ascx.vb" Inherits="website.samm_componentes.controles_doc_doc_estados" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_historial" runat="server" SkinID="Historial" /></td></tr>
  <tr><td><asp:LinkButton ID="lnk_verHistorial" runat="server"></asp:LinkButton></td></tr>
  <tr>
    <td id="td_cambioEstados" runat="server">
      <table id="tbl_unEstado" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <samm:BotonImagen ID="bti_unEstado" runat="server" SkinID="Estados" />
            <asp:LinkButton ID="lnk_unEstado" runat="server"></asp:LinkButton>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
