<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/inicio.aspx.vb" Inherits="website.samm_web.forms_general_inicio" %>
<%-- Página de inicio: los bloques del perfil (seg_perfil_bloqueHome) repartidos en tres columnas; cada uno es un marco --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_tituloPagina">Inicio</asp:Label>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <samm:controles_general_popup ID="popupInterno" runat="server" />
  <table class="tbl_inicio" border="0" cellpadding="4" cellspacing="0" width="100%">
    <tr>
      <td style="vertical-align:top;width:33%">
        <asp:DataList ID="dtlItemsMenu1" runat="server" Width="100%">
          <ItemTemplate>
            <samm:controles_paginaInicio_marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>' a_str_urlBusqueda='<%# Eval("urlBusqueda") %>' a_str_urlNuevo='<%# Eval("urlNuevo") %>' a_str_colorModulo='<%# Eval("color") %>' a_str_filtro='<%# Eval("filtro") %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
          </ItemTemplate>
        </asp:DataList>
      </td>
      <td style="vertical-align:top;width:33%">
        <asp:DataList ID="dtlItemsMenu2" runat="server" Width="100%">
          <ItemTemplate>
            <samm:controles_paginaInicio_marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>' a_str_urlBusqueda='<%# Eval("urlBusqueda") %>' a_str_urlNuevo='<%# Eval("urlNuevo") %>' a_str_colorModulo='<%# Eval("color") %>' a_str_filtro='<%# Eval("filtro") %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
          </ItemTemplate>
        </asp:DataList>
      </td>
      <td style="vertical-align:top;width:33%">
        <asp:DataList ID="dtlItemsMenu3" runat="server" Width="100%">
          <ItemTemplate>
            <samm:controles_paginaInicio_marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>' a_str_urlBusqueda='<%# Eval("urlBusqueda") %>' a_str_urlNuevo='<%# Eval("urlNuevo") %>' a_str_colorModulo='<%# Eval("color") %>' a_str_filtro='<%# Eval("filtro") %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
          </ItemTemplate>
        </asp:DataList>
      </td>
    </tr>
  </table>
</asp:Content>
