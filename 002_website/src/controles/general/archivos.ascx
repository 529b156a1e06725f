<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/archivos.ascx.vb" Inherits="website.samm_controles.controles_general_archivos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tamanioArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="valFile" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="tipoTamano" runat="server"></asp:Label></td></tr>
  <tr id="trCargar" runat="server">
    <td>
      <asp:FileUpload ID="fulNuevoArchivo" runat="server" />
      <asp:DropDownList ID="drp_tipoArchivo_nuevo" runat="server"></asp:DropDownList>
      <samm:BotonImagen ID="ibtAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_duplicado" runat="server"></asp:Label>
      <asp:Label ID="lbl_tamanoArchivos" runat="server"></asp:Label>
      <asp:Label ID="lbl_doc" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <asp:GridView ID="grvArchivos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drp_id_tipoArchivo" runat="server" /> <asp:HyperLink ID="archivo_link" runat="server"></asp:HyperLink> <asp:TextBox ID="txt_editar_archivo" runat="server" /> <asp:Label ID="lbl_id_db" runat="server"></asp:Label> <asp:TextBox ID="txt_editar" runat="server" /> <asp:ImageButton ID="imbEliminar" runat="server" SkinID="Eliminar" /> <asp:Label ID="lbl_id" runat="server"></asp:Label> <asp:Image ID="imbPrincipal" runat="server" /> <asp:Image ID="imbPrincipalLogo" runat="server" /> <asp:Image ID="imbPrincipalCheckLogo" runat="server" /> <asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <asp:ImageButton ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:ImageButton ID="imbDescargar" runat="server" SkinID="Descargar" />
    </td>
  </tr>
</table>
