<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_gen_pop_localizacion.ascx.vb" Inherits="website.samm_componentes.controles_gen_pop_localizacion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tbl_local" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:Label ID="lbl_localizacion" runat="server"></asp:Label>
            <asp:TextBox ID="txt_localizacion" runat="server" />
            <asp:Label ID="lbl_catalogo" runat="server"></asp:Label>
            <uc:controles_busquedaAvanzada ID="bus_catalgo" a_str_tabla="cat_catalogo" runat="server" />
            <asp:Label ID="lbl_existenciaMax" runat="server"></asp:Label>
            <asp:TextBox ID="txt_existenciaMax" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
  <tr>
    <td>
      <table id="tbl_localizaciones" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr>
          <td>
            <asp:GridView ID="grd_localizaciones" runat="server" AutoGenerateColumns="false" ShowFooter="true"><Columns><asp:TemplateField HeaderText="res_metadata,gen_localizacion_localizacion"><ItemTemplate><asp:Label ID="lbl_idLoc" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <%# Eval("localizacion") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_bodega" runat="server"></asp:Label></FooterTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_metadata,gen_localizacion_existencia"><ItemTemplate><asp:TextBox ID="txt_existencia" runat="server" Text='<%# Eval("existencia") %>' /></ItemTemplate><FooterTemplate><asp:Label ID="lbl_existencia" runat="server"></asp:Label> <asp:Label ID="lbl_exis" runat="server"></asp:Label></FooterTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_metadata,gen_localizacion_existenciamaxima"><ItemTemplate><asp:TextBox ID="txt_existenciaMaxima" runat="server" Text='<%# Eval("existenciaMaxima") %>' /></ItemTemplate><FooterTemplate><asp:Label ID="lbl_existenciamaxima" runat="server"></asp:Label> <asp:Label ID="lbl_exisMax" runat="server"></asp:Label></FooterTemplate></asp:TemplateField></Columns></asp:GridView>
            <samm:BotonImagen ID="btnAceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
