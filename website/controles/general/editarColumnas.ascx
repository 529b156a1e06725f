<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/editarColumnas.ascx.vb" Inherits="website.samm_controles.controles_general_editarColumnas" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr>
    <td>
      <table id="tbl_formulario" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr><td></td></tr>
        <tr id="trBarraTitulo" runat="server">
          <td>
            <asp:Label ID="lbl_tituloPopup" runat="server"></asp:Label>
            <asp:GridView ID="grd_columnas" runat="server" AutoGenerateColumns="false"><Columns><asp:BoundField DataField="columna" HeaderText="Columna" /><asp:TemplateField HeaderText="Posición"><ItemTemplate><asp:DropDownList ID="drp_posicion" runat="server" /> <asp:Label ID="lbl_n_col" runat="server" Text='<%# Eval("n_columna") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="posicionActual" HeaderText="Actual" /></Columns></asp:GridView>
            <samm:BotonImagen ID="imb_aceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_ocultarTodos" runat="server"></asp:Label>
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
