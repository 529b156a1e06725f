<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/auditoria.aspx.vb" Inherits="website.samm_web.forms_general_auditoria" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="titulo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popupInterno" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_usuario" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
    <tr><td><asp:DropDownList ID="drd_tablas" runat="server"></asp:DropDownList></td></tr>
    <tr><td><asp:Label ID="lblFecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_desde" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lblfechaFin" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_hasta" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
    <tr><td><asp:RadioButtonList ID="rdb_tipoOperacion" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lbl_descripcion" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_descripcion" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server"></asp:Label></td></tr>
    <tr><td><asp:RadioButtonList ID="rdb_tipoBusqueda" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lbl_numeroSesiones" runat="server"></asp:Label></td></tr>
    <tr><td><asp:LinkButton ID="lnk_depurar" runat="server"></asp:LinkButton></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr>
      <td id="td_res" runat="server">
        <asp:Label ID="lbl_res_bus" runat="server"></asp:Label>
        <asp:LinkButton ID="lbk_exportar" runat="server"></asp:LinkButton>
        <asp:GridView ID="grd_resultados" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:ImageButton ID="img_restaurar" runat="server" SkinID="Restaurar" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      </td>
      <td id="td_ses" runat="server">
        <asp:Label ID="Label3" runat="server"></asp:Label>
        <asp:GridView ID="gri_sesionActiva" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:ImageButton ID="img_restaurar" runat="server" SkinID="Restaurar" /> <samm:BotonImagen ID="bti_cerrarSesion" runat="server" SkinID="Cerrar" OnClick="bti_bti_cerrarSesion_Click" /> <asp:Label ID="lbl_id_sesion" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      </td>
    </tr>
  </table>
</asp:Content>
