<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/home.ascx.vb" Inherits="website.samm_componentes.controles_home" %>
<%-- busquedaAvanzada.ascx está en la misma carpeta: se registra aquí (ASP.NET no deja usar desde la misma carpeta un control registrado en web.config) --%>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%-- Bloque genérico de la página de inicio: criterios (grd_buscar), pestañas de campos (tbp) y resultados (grd_link / gráfica / grd_texto).
     Cada resultado lleva en un span (clase actHome si el bloque se actualiza solo) la tabla, los filtros, el campo agrupado, los
     valores mostrados, su cantidad y el botón que recarga el bloque: js/Home/ActualizacionDinamica.js los revisa. --%>
<asp:UpdatePanel ID="upn_home" runat="server" UpdateMode="Conditional"><ContentTemplate>
<table class="tbl_home" border="0" cellpadding="0" cellspacing="0" width="100%">
  <tr>
    <td style="vertical-align:top;width:60px"><asp:Image ID="img_home" runat="server" ImageUrl="~/plantillas/home/0.jpg" /></td>
    <td style="vertical-align:top">
      <table id="tbl_filtro" runat="server" border="0" cellpadding="0" cellspacing="0">
        <tr>
          <td>
            <asp:GridView ID="grd_buscar" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
              <Columns>
                <asp:TemplateField>
                  <ItemTemplate>
                    <asp:Label ID="lbl_campo" runat="server" Text='<%# Eval("campo") %>' Visible="false"></asp:Label>
                    <asp:Label ID="lbl_atributo" runat="server" Text='<%# Eval("atributo") %>' Visible="false"></asp:Label>
                    <asp:Label ID="lbl_codigo" runat="server" Text='<%# Eval("codigo") %>' Visible="false"></asp:Label>
                    <table border="0" cellpadding="0" cellspacing="0">
                      <tr><td class="lbl"><%# Eval("label") %></td></tr>
                      <tr id="tr_texto" runat="server" visible='<%# CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.TextBox %>'>
                        <td><asp:TextBox ID="txt_buscar" runat="server" CssClass="txt_formulario"></asp:TextBox></td>
                      </tr>
                      <tr id="tr_numero" runat="server" visible='<%# CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.Entero OrElse CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.Decimal2 %>'>
                        <td><asp:TextBox ID="txt_numero" runat="server" CssClass="txt_numero"></asp:TextBox></td>
                      </tr>
                      <tr id="tr_drop" runat="server" visible='<%# CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.DropDownList %>'>
                        <td><uc:controles_busquedaAvanzada ID="bus_buscar" runat="server" /></td>
                      </tr>
                      <tr id="tr_fecha" runat="server" visible='<%# CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.Fecha %>'>
                        <td><samm:controles_general_fechaAvanzada ID="fec_buscar" runat="server" /> - <samm:controles_general_fechaAvanzada ID="fec_buscar1" runat="server" /></td>
                      </tr>
                      <tr id="tr_bit" runat="server" visible="false">
                        <td>
                          <asp:RadioButtonList ID="rbl_buscar" runat="server" RepeatDirection="Horizontal" CssClass="rbl">
                            <asp:ListItem Value="1">Sí</asp:ListItem>
                            <asp:ListItem Value="0">No</asp:ListItem>
                          </asp:RadioButtonList>
                        </td>
                      </tr>
                    </table>
                  </ItemTemplate>
                </asp:TemplateField>
              </Columns>
            </asp:GridView>
          </td>
          <td style="vertical-align:bottom">
            <samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" CausesValidation="false" />
          </td>
        </tr>
      </table>
      <%-- botón oculto que recarga el bloque (lo pulsa js/Home/ActualizacionDinamica.js); fuera de tbl_filtro, que se oculta sin criterios --%>
      <asp:LinkButton ID="lnb_filtro" runat="server" CausesValidation="false" style="display:none"></asp:LinkButton>
      <samm:controles_generales_tabs ID="tbp" runat="server" />
      <table border="0" cellpadding="0" cellspacing="0" width="100%">
        <tr id="tr_gri" runat="server">
          <td>
            <asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
              <Columns>
                <asp:TemplateField>
                  <ItemTemplate>
                    <asp:HyperLink ID="lnk" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("texto") %>' CssClass="lnk"></asp:HyperLink>
                    <span class="<%# Eval("thomeAutomatico") %>" style="display:none" data-tabla="<%# HttpUtility.HtmlAttributeEncode(Eval("tabla") & "") %>" data-filtro="<%# HttpUtility.HtmlAttributeEncode(Eval("filtro") & "") %>" data-grupo="<%# HttpUtility.HtmlAttributeEncode(Eval("filtroGrupo") & "") %>" data-agrupado="<%# HttpUtility.HtmlAttributeEncode(Eval("agrupado") & "") %>" data-detalle="<%# HttpUtility.HtmlAttributeEncode(Eval("tdetalleRegistro") & "") %>" data-cantidad="<%# Eval("cantidad") %>" data-btn="<%# Eval("btnhome") %>"></span>
                  </ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="cantidad" ItemStyle-CssClass="txt_numero" />
              </Columns>
            </asp:GridView>
            <samm:controles_paginaInicio_inc_grafica ID="can_canvas" runat="server" />
          </td>
        </tr>
        <tr id="tr_texto" runat="server" visible="false">
          <td>
            <asp:GridView ID="grd_texto" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
              <Columns>
                <asp:TemplateField>
                  <ItemTemplate><asp:HyperLink ID="lnk" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("texto") %>' CssClass="lnk"></asp:HyperLink><span class="<%# Eval("thomeAutomatico") %>" style="display:none" data-tabla="<%# HttpUtility.HtmlAttributeEncode(Eval("tabla") & "") %>" data-filtro="<%# HttpUtility.HtmlAttributeEncode(Eval("filtro") & "") %>" data-grupo="<%# HttpUtility.HtmlAttributeEncode(Eval("filtroGrupo") & "") %>" data-agrupado="<%# HttpUtility.HtmlAttributeEncode(Eval("agrupado") & "") %>" data-detalle="<%# HttpUtility.HtmlAttributeEncode(Eval("tdetalleRegistro") & "") %>" data-cantidad="<%# Eval("cantidad") %>" data-btn="<%# Eval("btnhome") %>"></span></ItemTemplate>
                </asp:TemplateField>
              </Columns>
            </asp:GridView>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
</ContentTemplate></asp:UpdatePanel>
