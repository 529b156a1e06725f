<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/inc_cargarItemDocumento.ascx.vb" Inherits="website.samm_componentes.controles_doc_inc_cargarItemDocumento" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:CheckBox ID="chb_codigoUnico" runat="server" /></td></tr>
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_hoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txt_hoja" runat="server" /></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_hoja"></asp:RequiredFieldValidator></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="lbl_seleccioneArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tamañoArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:LinkButton ID="lnk_plantilla" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:GridView ID="gvColumnas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drpColumna" runat="server" /> <asp:Label ID="lbl_col" runat="server" Text='<%# Eval("columna") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_col1" runat="server" Text='<%# Eval("columna") %>'></asp:Label> <asp:DropDownList ID="drpForanea" runat="server" /> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("columna") %>' Visible="false"></asp:Label> <asp:RequiredFieldValidator ID="rfiColumna" runat="server" Display="Dynamic" Text="*" ControlToValidate="drpColumna"></asp:RequiredFieldValidator> <asp:Label ID="lbl_esPadre" runat="server" Text='<%# Eval("esTablaPadre") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><asp:ValidationSummary ID="vlsFormulario" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
