<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/cabecera.ascx.vb" Inherits="website.samm_controles.controles_general_cabecera" %>
<%-- Encabezado: pestaña compacta (T) y pestaña completa; datos del usuario, empresa, tiempo de sesión y versión --%>
<table id="tbl_cabeceraT" class="tbl_cabecera" style="display:none" border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td><img id="img_clienteT" runat="server" src="~/images/interfaz/logoEmpresa.png" alt="" /></td>
    <td><img id="imgCargoT" runat="server" src="../../images/personajes/no-foto.jpg" alt="" /></td>
    <td><asp:HyperLink ID="hpl_usuarioT" runat="server" CssClass="usuario"></asp:HyperLink></td>
    <td><asp:Label ID="lblPerfilT" runat="server"></asp:Label></td>
    <td><asp:Label ID="lblTiempoT" runat="server"></asp:Label></td>
    <td><asp:DropDownList ID="drpEmpresaT" runat="server" CssClass="drp"></asp:DropDownList></td>
    <td><asp:Label ID="lbl_empresaT" runat="server"></asp:Label></td>
    <td><asp:HyperLink ID="HyperLink2T" runat="server" NavigateUrl="~/forms/publica/logout.aspx" CssClass="lnk">Salir</asp:HyperLink></td>
  </tr>
</table>
<table id="tbl_cabecera" class="tbl_cabecera" border="0" cellpadding="2" cellspacing="0" width="100%">
  <tr>
    <td><img id="img_cliente" runat="server" src="~/images/interfaz/logoEmpresa.png" alt="" /></td>
    <td><asp:HyperLink ID="hpl_usuario" runat="server" CssClass="usuario"></asp:HyperLink></td>
    <td><asp:Label ID="lblPerfil" runat="server"></asp:Label></td>
    <td><asp:Label ID="lblTiempo" runat="server"></asp:Label></td>
    <td><asp:DropDownList ID="drpEmpresa" runat="server" CssClass="drp" AutoPostBack="true"></asp:DropDownList></td>
    <td><asp:Label ID="lbl_empresa" runat="server"></asp:Label></td>
    <td><img id="imgCargo" runat="server" src="../../images/personajes/no-foto.jpg" alt="" /></td>
    <td><asp:HyperLink ID="HyperLink2" runat="server" NavigateUrl="~/forms/publica/logout.aspx" CssClass="lnk">Salir</asp:HyperLink></td>
    <td>
      <asp:Image ID="bti_detalleVersion_updated" runat="server" ImageUrl="~/images/iconos/version_actualizada.png" onclick="mostrarDetalleVersion();" />
      <asp:Image ID="bti_detalleVersion_outdated" runat="server" ImageUrl="~/images/iconos/version_desactualizada.png" onclick="mostrarDetalleVersion();" />
      <asp:Panel ID="panelDetalleVersion" runat="server" CssClass="panelDetalleVersion" style="display:none">
        <asp:Table ID="tbl_final" runat="server">
          <asp:TableRow>
            <asp:TableCell><asp:Label ID="lblBocadilloVers" runat="server" CssClass="lbl_tituloResaltado"></asp:Label></asp:TableCell>
          </asp:TableRow>
          <asp:TableRow>
            <asp:TableCell ID="tcll_celda">
              <asp:Label ID="lbl_verDetalleVersionCliente" runat="server" CssClass="lnk" Visible="false"></asp:Label><br />
              <asp:Label ID="lbl_versionActual" runat="server"></asp:Label>
              <asp:Label ID="lbl_versionActualValor" runat="server"></asp:Label><br />
              <asp:Label ID="lbl_verDetalleMejoras" runat="server" CssClass="lnk" Visible="false"></asp:Label><br />
              <asp:Label ID="lbl_versionLiberada" runat="server"></asp:Label>
              <asp:Label ID="lbl_versionLiberadaValor" runat="server"></asp:Label><br />
              <asp:Label ID="lbl_mensajeError" runat="server" CssClass="lbl_mensaje" Visible="false"></asp:Label>
            </asp:TableCell>
          </asp:TableRow>
        </asp:Table>
      </asp:Panel>
    </td>
  </tr>
</table>
