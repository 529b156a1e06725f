<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/alq_inc_cargueElementos.ascx.vb" Inherits="website.samm_componentes.controles_alq_inc_cargueElementos" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_titulo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_seleccionarElemento" runat="server"></asp:Label></td></tr>
  <tr><td><asp:RadioButtonList ID="rbl_serializados" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="Label6" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="label11" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server"></asp:Label></td></tr>
  <tr><td><asp:LinkButton ID="lnkDescargar" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:LinkButton ID="lnkDescargarIds" runat="server"></asp:LinkButton></td></tr>
  <tr><td><asp:HyperLink ID="hprAyuda" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:Label ID="label12" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_seleccioneArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_tamañoArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lblArchivo" runat="server"></asp:Label></td></tr>
  <tr><td><asp:FileUpload ID="ful_archivo" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lblNombreHoja" runat="server"></asp:Label></td></tr>
  <tr><td><asp:TextBox ID="txtNombreHoja" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:Label ID="label3" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_asignarcolumnas" runat="server"></asp:Label></td></tr>
  <tr><td><asp:GridView ID="gvColumnas" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_col" runat="server" Text='<%# Eval("columna") %>'></asp:Label> <asp:Label ID="lbl_col1" runat="server" style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("columna") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drpColumna" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:DropDownList ID="drpForanea" runat="server" /></ItemTemplate></asp:TemplateField><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_esPadre" runat="server" Text='<%# Eval("esTablaPadre") %>' style="display:none"></asp:Label></ItemTemplate></asp:TemplateField><asp:BoundField DataField="tipo" /><asp:BoundField DataField="tamano" /></Columns></asp:GridView></td></tr>
  <tr><td><asp:Label ID="Label2" runat="server"></asp:Label></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptarIniciar" runat="server" SkinID="Aceptar" /></td></tr>
  <tr><td><asp:TextBox ID="txtLog" runat="server" /></td></tr>
  <tr><td><asp:HyperLink ID="hprLog" runat="server"></asp:HyperLink></td></tr>
</table>
