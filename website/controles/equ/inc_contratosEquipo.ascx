<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/equ_inc_contratosEquipo.ascx.vb" Inherits="website.samm_componentes.controles_equ_inc_contratosEquipo" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_contrato" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaDesde" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_ini" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaHasta" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha_fin" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_tempario" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_tempario" a_str_tabla="cat_catalogo.tempario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><samm:BotonImagen ID="btn_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><asp:GridView ID="grd_contratos" runat="server" AutoGenerateColumns="false" ShowHeader="false"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="lbk_contrato" runat="server" CommandArgument='<%# Eval("id") %>' Text='<%# Eval("contrato") %>'></asp:LinkButton> <asp:GridView ID="grd" runat="server" AutoGenerateColumns="false" OnPageIndexChanging="grd_PageIndexChanging" OnRowDataBound="grd_equipo_RowDataBound" OnSelectedIndexChanging="grdTrabajos_Seleccionar"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="equ_equipo_equipo" HeaderText="res_campoGrilla,equ_equipo_equipo" /><asp:BoundField DataField="fecha_ff" DataFormatString="{0:dd/MM/yyyy}" HeaderText="res_campoGrilla,cnt_visitafija_fecha_ff" /><asp:BoundField DataField="doc_documento_prefijo" HtmlEncode="false" HeaderText="res_campoGrilla,doc_documento_prefijo" /><asp:BoundField DataField="cat_catalogo_tempario_catalogo_tempario" HeaderText="res_campoGrilla,cat_catalogo_tempario_catalogo_tempario" /><asp:BoundField DataField="Horometro" HeaderText="Horometro" /><asp:BoundField DataField="cnt_tipocontrato_tipocontrato" HeaderText="res_campoGrilla,cnt_tipocontrato_tipocontrato" /><asp:BoundField DataField="cnt_contrato_fechafin_ff" DataFormatString="{0:dd/MM/yyyy}" HeaderText="res_campoGrilla,cnt_contrato_fechafin_ff" /></Columns></asp:GridView></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
