<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/busquedaAvanzada.aspx.vb" Inherits="website.samm_controles.controles_busquedaAvanzada" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/grilla.ascx" TagPrefix="uc" TagName="controles_grilla" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdi_drpselect" runat="server" /></td></tr>
  <tr><td><asp:HiddenField ID="hdd_estadoPop" runat="server" Value="0" /></td></tr>
  <tr><td><div id="divModal_bus" runat="server"></div></td></tr>
  <tr>
    <td>
      <table id="tbl_popup" runat="server" border="0" cellpadding="2" cellspacing="0">
        <tr><td></td></tr>
        <tr id="tr_barratitulo" runat="server">
          <td>
            <samm:BotonImagen ID="btiCerrar" runat="server" SkinID="Cerrar" />
            <img id="img_completoSincierre" runat="server" src="~/images/interfaz/spacer.gif" alt="" />
            <asp:Image ID="image" runat="server" />
            <asp:Label ID="Label1" runat="server"></asp:Label>
            <asp:Panel ID="pnl_control" runat="server"></asp:Panel>
            <table id="tbl_grilla" runat="server" border="0" cellpadding="2" cellspacing="0">
              <tr>
                <td>
                  <asp:Panel ID="pan_busqueda" runat="server"></asp:Panel>
                  <asp:GridView ID="grd_buscar" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_buscar" runat="server" Text='<%# Eval("label") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_buscar" runat="server" Text='<%# Eval("buscar") %>' Visible='<%# Not CBool(Eval("id")) %>' /> <asp:DropDownList ID="drp_buscar" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
                  <samm:BotonImagen ID="imb_buscar" runat="server" CausesValidation="false" SkinID="Buscar" />
                  <samm:BotonImagen ID="imb_nuevo" runat="server" SkinID="Nuevo" />
                  <samm:BotonImagen ID="imb_deseleccionar" runat="server" CausesValidation="false" SkinID="Limpiar" />
                  <uc:controles_grilla ID="grilla" runat="server" />
                  <table id="tbl_arbol" runat="server" border="0" cellpadding="2" cellspacing="0">
                    <tr>
                      <td>
                        <asp:TreeView ID="trv" runat="server"></asp:TreeView>
                      </td>
                    </tr>
                  </table>
                </td>
              </tr>
            </table>
          </td>
        </tr>
      </table>
    </td>
  </tr>
  <%-- El cuadro de búsqueda (o la lista) queda fuera de la ventana: s_aceptar la oculta al elegir y el cuadro muestra lo elegido --%>
  <tr>
    <td>
      <asp:Label ID="lbl_path" runat="server"></asp:Label>
      <asp:Label ID="lbl_buscado" runat="server"></asp:Label>
      <samm:ListaDesplegable ID="drpListado" runat="server" AutoPostBack="true"></samm:ListaDesplegable>
      <samm:BotonImagen ID="imb_nuevoDRP" runat="server" SkinID="Nuevo" />
      <samm:BotonImagen ID="imb_editaDRP" runat="server" SkinID="Editar" />
      <asp:Label ID="lbl" runat="server"></asp:Label>
      <asp:RequiredFieldValidator ID="rfvListado" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="drpListado"></asp:RequiredFieldValidator>
      <asp:DropDownList ID="drp_aux" runat="server"></asp:DropDownList>
      <asp:DropDownList ID="drp_auxFecha" runat="server"></asp:DropDownList>
      <asp:DropDownList ID="drp_auxHora" runat="server"></asp:DropDownList>
      <asp:TextBox ID="txt_busqueda" runat="server" />
      <asp:TextBox ID="txt_buscado" runat="server" />
      <samm:BotonImagen ID="imb_busqueda" runat="server" CausesValidation="false" SkinID="Buscar" />
      <samm:BotonImagen ID="imb_busquedaArbol" runat="server" CausesValidation="false" SkinID="Buscar" />
      <samm:BotonImagen ID="imb_edita" runat="server" SkinID="Editar" />
      <asp:RequiredFieldValidator ID="rfv_buscado" runat="server" Enabled="false" Display="Dynamic" Text="*" ControlToValidate="txt_buscado"></asp:RequiredFieldValidator>
      <asp:HiddenField ID="hddPosicionScroll" runat="server" />
      <asp:LinkButton ID="lnk_nuevoDrp" runat="server"></asp:LinkButton>
      <asp:HiddenField ID="hdd_id" runat="server" />
      <asp:HiddenField ID="hdd_tbl_posX" runat="server" />
      <asp:HiddenField ID="hdd_tbl_posY" runat="server" />
      <asp:HiddenField ID="hdd_tbl_visible" runat="server" />
    </td>
  </tr>
</table>
