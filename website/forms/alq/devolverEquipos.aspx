<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/forms_alq_devolverEquipos.aspx.vb" Inherits="website.samm_web.forms_alq_devolverEquipos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/informacion.ascx" TagPrefix="uc" TagName="controles_general_informacion" %>
<%@ Register Src="~/controles/generales/tabs.ascx" TagPrefix="uc" TagName="controles_generales_tabs" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_informacion ID="inf_alquiler" runat="server" /></td></tr>
    <tr><td><uc:controles_generales_tabs ID="tb_devolver" runat="server" /></td></tr>
  </table>
  <asp:MultiView ID="mvw_modulos" runat="server" ActiveViewIndex="0">
    <asp:View ID="vw_equipo" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_equiposAlquiler" runat="server"></asp:Label></td></tr>
        <tr><td><asp:GridView ID="grv_detalleAlquiler" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
      <asp:CheckBox ID="chb_seleccionar" runat="server" />
      <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id_equipo") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_equipo" runat="server" Text='<%# Eval("equipo") %>'></asp:Label>
      <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("serial") %>'></asp:Label>
      <asp:Label ID="lbl_sucursalActual" runat="server" Text='<%# Eval("sucursal") %>'></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaDevolucion" runat="server" FechaSeleccionada='<%# Eval("fechaDevolucion") %>' />
      <asp:TextBox ID="txt_horometro" runat="server" Text='<%# Eval("horometro") %>' Visible='<%# Eval("mHorometro") %>' />
      <asp:Label ID="lbl_idpadre" runat="server"></asp:Label> <uc:controles_busquedaAvanzada ID="bus_padreALQ" a_str_tabla="equ_equipo" runat="server" />
      <asp:CheckBox ID="chk_moverComponentes" runat="server" />
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
        <tr><td><asp:RadioButtonList ID="rbl_crearOT" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
        <tr><td><asp:CheckBox ID="chb_ejecutarAlquiler" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="bti_aceptarEquipos" runat="server" SkinID="Aceptar" /></td></tr>
      </table>
    </asp:View>
    <asp:View ID="vw_noser" runat="server">
      <table border="0" cellpadding="2" cellspacing="0">
        <tr><td><asp:Label ID="lbl_noSerializados" runat="server"></asp:Label></td></tr>
        <tr><td><asp:GridView ID="grv_noSerializados" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate><ItemTemplate>
      <asp:CheckBox ID="chb_seleccionar" runat="server" AutoPostBack="true" OnCheckedChanged="chb_CheckedChanged" />
      <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_idAlquiler" runat="server" Text='<%# Eval("id_alquiler") %>' style="display:none"></asp:Label>
      <asp:Label ID="lbl_detalleAlquiler" runat="server" Text='<%# Eval("detalleAlquiler") %>'></asp:Label>
      <asp:Label ID="lbl_cantidadAlquilada" runat="server" Text='<%# Eval("cantidadAlquilada") %>'></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_bodega" a_str_tabla="gen_bodega" runat="server" />
      <uc:controles_general_fechaAvanzada ID="fec_fechaDevolucion" runat="server" FechaSeleccionada='<%# If(IsDBNull(Eval("fechaDevolucion")) OrElse CDate(Eval("fechaDevolucion")).Year <= 1900, Now, Eval("fechaDevolucion")) %>' />
      <asp:TextBox ID="txt_cantidad" runat="server" />
    </ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
        <tr><td><asp:CheckBox ID="chb_ejecutarMovimiento" runat="server" /></td></tr>
        <tr><td><samm:BotonImagen ID="bti_aceptarNoSerializados" runat="server" SkinID="Aceptar" /></td></tr>
      </table>
    </asp:View>
  </asp:MultiView>
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr></table>
  <uc:controles_general_popup ID="pop_temparios" runat="server" />
</asp:Content>
