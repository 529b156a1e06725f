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
            <uc:controles_busquedaAvanzada ID="bus_catalgo" runat="server" />
            <asp:Label ID="lbl_existenciaMax" runat="server"></asp:Label>
            <asp:TextBox ID="txt_existenciaMax" runat="server" />
            <table id="tbl_localizaciones" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:GridView ID="grd_localizaciones" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_bodega" runat="server"></asp:Label> <asp:Label ID="lbl_existencia" runat="server"></asp:Label> <asp:Label ID="lbl_existenciamaxima" runat="server"></asp:Label> <asp:TextBox ID="txt_existencia" runat="server" /> <asp:TextBox ID="txt_existenciaMaxima" runat="server" /> <asp:Label ID="lbl_exis" runat="server"></asp:Label> <asp:Label ID="lbl_exisMax" runat="server"></asp:Label> <asp:Label ID="lbl_idLoc" runat="server"></asp:Label> <asp:TextBox ID="txt_existenciamaxima" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
                  <samm:BotonImagen ID="btnAceptar" runat="server" SkinID="Aceptar" />
                  <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
