<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_opcionReporte.ascx.vb" Inherits="website.samm_componentes.controles_rep_inc_opcionReporte" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><asp:GridView ID="gri_opcion" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderText="res_campoGrilla,rep_opcionreporte_opcionreporte"><ItemTemplate><asp:Label ID="lbl_id" runat="server" style="display:none" Text='<%# Eval("id") %>'></asp:Label><asp:Label ID="lbl_opcionReporte" runat="server" Text='<%# Eval("opcionReporte") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,rep_opcionreporte_opcionreporte_codigo"><ItemTemplate><asp:Label ID="lbl_opcionReporte_codigo" runat="server" Text='<%# Eval("opcionReporte_codigo") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,rep_opcionreporte_opcionreporte_defecto"><ItemTemplate><asp:Label ID="lbl_defecto" runat="server" Text='<%# Eval("defecto") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
