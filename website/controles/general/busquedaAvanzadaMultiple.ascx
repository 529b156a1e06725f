<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/busquedaAvanzadaMultiple.ascx.vb" Inherits="website.samm_controles.controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdd_estadoPop" runat="server" Value="0" /></td></tr>
  <tr><td><asp:TextBox ID="txt_busqueda" runat="server" /></td></tr>
  <tr><td><asp:TextBox ID="txt_buscado" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_busqueda" runat="server" SkinID="Buscar" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_buscado" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_busqueda"></asp:RequiredFieldValidator></td></tr>
  <tr><td><div id="divModal_bus" runat="server"></div></td></tr>
  <tr>
    <td>
      <table id="tbl_popup" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr><td></td></tr>
        <tr id="tr_barratitulo" runat="server">
          <td>
            <samm:BotonImagen ID="bti_cerrar" runat="server" SkinID="Cerrar" />
            <img id="img_completoSincierre" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
            <asp:Image ID="image" runat="server" />
            <asp:Label ID="Label1" runat="server"></asp:Label>
            <asp:Panel ID="pnl_control" runat="server"></asp:Panel>
            <asp:UpdatePanel ID="UpdatePanel" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
            <asp:Panel ID="pnl_buscar" runat="server"></asp:Panel>
            <asp:GridView ID="grd_buscar" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_buscar" runat="server" Text='<%# Eval("label") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_buscar" runat="server" Text='<%# Eval("buscar") %>' Visible='<%# Not CBool(Eval("id")) %>' /> <asp:DropDownList ID="drp_buscar" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            <samm:BotonImagen ID="imb_buscar" runat="server" SkinID="Buscar" />
            <samm:BotonImagen ID="imb_nuevo" runat="server" SkinID="Nuevo" />
            <asp:Label ID="lbl_cantidad" runat="server"></asp:Label>
            <asp:Label ID="lbl_cantidad2" runat="server"></asp:Label>
            <asp:GridView ID="grd_busquedaMultiple" runat="server"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            <samm:BotonImagen ID="imb_aceptar" runat="server" SkinID="Aceptar" />
            <asp:Label ID="lbl_buscado" runat="server"></asp:Label>
            <asp:LinkButton ID="lnk_nuevoDrp" runat="server"></asp:LinkButton>
            <asp:HiddenField ID="hdd_id" runat="server" />
            <asp:HiddenField ID="hdd_tbl_posX" runat="server" />
            <asp:HiddenField ID="hdd_tbl_posY" runat="server" />
            <asp:HiddenField ID="hdd_tbl_visible" runat="server" />
            <asp:HiddenField ID="hdd_valorSeleccionado_unresultado" runat="server" />
          </td>
        </tr>
      </table>
    </td>
  </tr>
</table>
<table id="tbl_bocadilloBusquedaAvanzadaMultiple" runat="server" border="0" cellpadding="2" cellspacing="0" class="tbl_bocadillo" style="display:none">
  <tr><td id="td_textoBocadillo" runat="server"></td></tr>
</table>
