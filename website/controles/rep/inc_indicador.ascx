<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_indicador.ascx.vb" Inherits="website.samm_componentes.controles_rep_inc_indicador" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><samm:BotonImagen ID="bti_nuevo" runat="server" SkinID="Nuevo" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_editar" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_eliminar" runat="server" SkinID="Eliminar" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_EditarSP" runat="server" SkinID="Editar" /></td></tr>
  <tr><td><asp:GridView ID="gri_origen" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField HeaderText="res_campoGrilla,rep_indicador_indicador"><ItemTemplate><asp:Label ID="lbl_id" runat="server" style="display:none" Text='<%# Eval("id") %>'></asp:Label><asp:Label ID="lbl_indicador" runat="server" Text='<%# Eval("indicador") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,rep_indicador_indicador_codigo"><ItemTemplate><asp:Label ID="lbl_indicador_codigo" runat="server" Text='<%# Eval("indicador_codigo") %>'></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="res_campoGrilla,rep_indicador_titulo"><ItemTemplate><asp:Label ID="lbl_titulo" runat="server" Text='<%# Eval("titulo") %>'></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
</table>
