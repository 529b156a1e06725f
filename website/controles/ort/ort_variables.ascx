<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_ort_ort_variables.ascx.vb" Inherits="website.samm_componentes.controles_ort_ort_variables" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_equipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_equipo" a_str_tabla="equ_equipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_fecha" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_fecha" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_horometro" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_estadoEquipo" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_busquedaAvanzada ID="bus_estadoEquipo" a_str_tabla="equ_estadoEquipo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_atributoOT" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_evento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_evento" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:Label ID="lbl_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_reporte" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:GridView ID="grvAtributos" runat="server" AutoGenerateColumns="False">
    <Columns>
      <asp:BoundField DataField="cat_atributo_atributo" HeaderText="Variable" />
      <asp:BoundField DataField="ultimo_valor" HeaderText="Último valor" />
      <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_atributo") %>' Visible="false"></asp:Label> <asp:RequiredFieldValidator ID="rfv_valor" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor" Visible="false" EnableClientScript="false"></asp:RequiredFieldValidator> <asp:HiddenField ID="hid_id" runat="server" Value='<%# If(CStr(Eval("esSeccion")) = "True", "-1", If(IsDBNull(Eval("id")), "0", CStr(Eval("id")))) %>' /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Máximo"><ItemTemplate><asp:Label ID="lbl_vmx" runat="server" Text='<%# Eval("valormaximo") %>'></asp:Label></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Mínimo"><ItemTemplate><asp:Label ID="lbl_vmn" runat="server" Text='<%# Eval("valorminimo") %>'></asp:Label></ItemTemplate></asp:TemplateField>
    </Columns>
  </asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="btiAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
</table>
