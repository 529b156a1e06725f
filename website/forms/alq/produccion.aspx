<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/alq_produccion.aspx.vb" Inherits="website.samm_web.forms_alq_produccion" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="Tabs" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechasMenu" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_detalleequipo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_evento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fecha_horometroInicio" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaFin" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_evento_fin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_fecha_horometroFin" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_horometroFin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_dif" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_diferencia" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_codigo" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="txt_codigo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_error" runat="server"></asp:Label></td></tr>
    <tr><td><asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate>
      <asp:Label ID="lbl_catalogo" runat="server" Text='<%# Eval("catalogo") %>'></asp:Label>
      <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_precio" runat="server" Text='<%# Eval("precio") %>'></asp:Label>
      <asp:TextBox ID="txt_cantidad" runat="server" Columns="6" />
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:GridView ID="grd_seleccionado" runat="server"></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  </table>
</asp:Content>
