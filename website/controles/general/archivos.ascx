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
    </td>
  </tr>
  <tr><td><asp:Label ID="lbl_mensaje" runat="server"></asp:Label></td></tr>
  <tr>
    <td>
      <asp:GridView ID="grvArchivos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate><ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_etiquetas, nombreArchivo %>"><ItemTemplate><asp:HyperLink ID="archivo_link" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("archivo") %>' Target="_blank"></asp:HyperLink> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("archivo") %>' style="display:none"></asp:Label> <asp:Label ID="lbl_id_db" runat="server" style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_editar_archivo" runat="server" Text='<%# Eval("nom_archivo") %>' /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_etiquetas, descripcion %>"><ItemTemplate><asp:TextBox ID="txt_editar" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField HeaderText="<%$ Resources:res_campoGrilla, gen_tipoarchivo_tipoarchivo %>"><ItemTemplate><asp:DropDownList ID="drp_id_tipoArchivo" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_principal" runat="server" CommandName="Select" ImageUrl="~/images/botones/aplicar.png" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Image ID="imbPrincipal" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_principalLogo" runat="server" CommandName="Edit" ImageUrl="~/images/botones/aplicar.png" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Image ID="imbPrincipalLogo" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Image ID="imbPrincipalCheckLogo" runat="server" ImageUrl="~/images/botones/aplicar.png" Visible="false" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:ImageButton ID="imbEliminar" runat="server" CommandName="Delete" SkinID="Eliminar" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
      <asp:ImageButton ID="imbGuardar" runat="server" SkinID="Guardar" />
      <asp:ImageButton ID="imbDescargar" runat="server" SkinID="Descargar" />
    </td>
  </tr>
</table>
