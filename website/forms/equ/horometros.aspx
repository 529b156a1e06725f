<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/samm_web/equ_horometros.aspx.vb" Inherits="website.samm_web.forms_equ_horometros" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagPrefix="uc" TagName="controles_general_bocadillo" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_bocadillo ID="bocadillo1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_calendario ID="cal_calendario" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_tercero" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_estadoEquipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEquipo" a_str_tabla="equ_estadoEquipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_sucursal" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_sucursal" a_str_tabla="ter_sucursal" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_catalogo_equipo" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_catalogo_equipo" a_str_tabla="cat_catalogo.equipo" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_zona" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_zona" a_str_tabla="gen_zona" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_familia" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_busquedaAvanzada ID="bus_familia" a_str_tabla="gen_familia" runat="server" /></td></tr>
    <tr><td><samm:BotonImagen ID="bti_filtro" runat="server" SkinID="Buscar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensajeFiltro" runat="server"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_ultimaLectura_hh" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_fechaAvanzada ID="fec_ultimaLectura_fh" runat="server" /></td></tr>
    <tr><td><asp:HyperLink ID="hyp_importarHorometro" runat="server"></asp:HyperLink></td></tr>
    <tr><td><asp:GridView ID="grd_horometros" runat="server" AutoGenerateColumns="false"><Columns>
      <asp:TemplateField><ItemTemplate><asp:HyperLink ID="hyp_equipo" runat="server" Text='<%# Eval("equipo") %>'></asp:HyperLink> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate><samm:BotonImagen ID="bti_mostrarHorometros" runat="server" SkinID="Mostrar" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Lunes"><ItemTemplate><asp:TextBox ID="txt_lunes" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_lunes" runat="server" TargetControlID="txt_lunes" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Martes"><ItemTemplate><asp:TextBox ID="txt_martes" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_martes" runat="server" TargetControlID="txt_martes" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Miercoles"><ItemTemplate><asp:TextBox ID="txt_miercoles" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_miercoles" runat="server" TargetControlID="txt_miercoles" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Jueves"><ItemTemplate><asp:TextBox ID="txt_jueves" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_jueves" runat="server" TargetControlID="txt_jueves" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Viernes"><ItemTemplate><asp:TextBox ID="txt_viernes" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_viernes" runat="server" TargetControlID="txt_viernes" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Sabado"><ItemTemplate><asp:TextBox ID="txt_sabado" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_sabado" runat="server" TargetControlID="txt_sabado" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Domingo"><ItemTemplate><asp:TextBox ID="txt_domingo" runat="server" Columns="6" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_domingo" runat="server" TargetControlID="txt_domingo" FilterType="Numbers, Custom" /></ItemTemplate></asp:TemplateField>
    </Columns></asp:GridView></td></tr>
    <tr><td><samm:BotonImagen ID="bti_guardar" runat="server" SkinID="Guardar" /></td></tr>
    <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
    <tr><td><uc:controles_general_popup ID="popup1" runat="server" /></td></tr>
  </table>
</asp:Content>
