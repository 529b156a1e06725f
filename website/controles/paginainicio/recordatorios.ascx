<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/recordatorios.ascx.vb" Inherits="website.samm_componentes.controles_paginaInicio_recordatorios" %>
<%-- Bloque de inicio "recordatorios": criterios (grd_buscar), pestañas (tbp) y conteo de recordatorios por tipo (grd_link). --%>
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
                        <td><samm:controles_busquedaAvanzada ID="bus_buscar" runat="server" /></td>
                      </tr>
                      <tr id="tr_fecha" runat="server" visible='<%# CInt(Eval("tipo")) = samm_logica.enu_tipoCampo.Fecha %>'>
                        <td><samm:controles_general_fechaAvanzada ID="fec_buscar" runat="server" /> - <samm:controles_general_fechaAvanzada ID="fec_buscar1" runat="server" /></td>
                      </tr>
                    </table>
                  </ItemTemplate>
                </asp:TemplateField>
              </Columns>
            </asp:GridView>
          </td>
          <td style="vertical-align:bottom"><samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" CausesValidation="false" /></td>
        </tr>
      </table>
      <samm:controles_generales_tabs ID="tbp" runat="server" />
      <asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
        <Columns>
          <asp:TemplateField>
            <ItemTemplate><asp:LinkButton ID="lnk_item" runat="server" CssClass="lnk" CommandName="recordatorio" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("link") %>'></asp:LinkButton></ItemTemplate>
          </asp:TemplateField>
          <asp:TemplateField>
            <ItemTemplate><asp:LinkButton ID="lnk_cantidad" runat="server" CssClass="lnk" CommandName="recordatorio" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("cantidad") %>'></asp:LinkButton></ItemTemplate>
          </asp:TemplateField>
        </Columns>
      </asp:GridView>
    </td>
  </tr>
</table>
