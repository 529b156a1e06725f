<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_controles/archivosBD.ascx.vb" Inherits="website.samm_controles.controles_general_archivosBD" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tamanioArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="valFile" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="tipoTamano" runat="server"></asp:Label></td></tr>
  <tr id="trCargar" runat="server">
    <td>
      <asp:FileUpload ID="fulNuevoArchivo" runat="server" />
      <samm:BotonImagen ID="ibtAceptar" runat="server" SkinID="Aceptar" />
      <asp:Label ID="lbl_tamanoArchivos" runat="server"></asp:Label>
      <asp:Label ID="lbl_doc" runat="server"></asp:Label>
    </td>
  </tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr>
    <td>
      <asp:GridView ID="grvArchivos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:HyperLink ID="hlk_archivo" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("archivo") %>' Target="_blank"></asp:HyperLink> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_codigo" runat="server" Text='<%# Eval("archivo_codigo") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="usuario_creo" HeaderText="<%$ Resources:res_etiquetas_gen, usuario %>" /><asp:BoundField DataField="fechaCreacion" HeaderText="<%$ Resources:res_etiquetas_doc, fechaCreacion %>" /><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, gen_tipoarchivo_tipoarchivo %>"><ItemTemplate><asp:DropDownList ID="drp_id_tipoArchivo" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_etiquetas, descripcion %>"><ItemTemplate><asp:TextBox ID="txt_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imbEliminar" runat="server" CommandName="Delete" SkinID="Eliminar" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_principal" runat="server" CommandName="Select" ImageUrl="~/images/botones/aplicar.png" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Image ID="imbPrincipal" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_principalLogo" runat="server" CommandName="Edit" ImageUrl="~/images/botones/aplicar.png" /> <asp:Image ID="imbPrincipalLogo" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /> <asp:Image ID="imbPrincipalCheckLogo" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <samm:BotonImagen ID="bti_guardarDescripcion" runat="server" SkinID="Guardar" />
      <asp:Label ID="lbl_duplicado" runat="server"></asp:Label>
    </td>
  </tr>
</table>
