<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/pop_documentoComentario.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_documentoComentario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:HiddenField ID="hdd_fecha" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_actualizar" runat="server" SkinID="Actualizar" /></td></tr>
  <tr><td><div id="div_recordatorios" runat="server"></div></td></tr>
  <tr><td><asp:GridView ID="grd_comentario" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_recordatorio" runat="server"></asp:LinkButton></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
  <tr><td><samm:BotonImagen ID="bti_anterior" runat="server" SkinID="Anterior" /></td></tr>
  <tr><td><asp:Label ID="lbl_fechaComentario" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hyp_documento" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:HyperLink ID="hyp_tercero" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:HyperLink ID="hyp_sucursal" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:HyperLink ID="hyp_equipo" runat="server"></asp:HyperLink></td></tr>
  <tr><td><asp:HiddenField ID="hdd_recor" runat="server" /></td></tr>
  <tr><td><samm:BotonImagen ID="bti_siguiente" runat="server" SkinID="Siguiente" /></td></tr>
  <tr><td><asp:Label ID="lbl_Creacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_fechaCreacion" runat="server"></asp:Label></td></tr>
  <tr><td><asp:HyperLink ID="hpl_documento" runat="server"></asp:HyperLink></td></tr>
  <tr id="tr_tarea" runat="server">
    <td>
      <asp:Label ID="lbl_tarea" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tarea" a_str_tabla="doc_tarea" runat="server" />
      <asp:Label ID="lbl_comentario" runat="server"></asp:Label>
      <asp:TextBox ID="txt_texto" runat="server" />
      <asp:Label ID="lbl_contacto" runat="server"></asp:Label>
      <asp:DropDownList ID="drp_contactos" runat="server"></asp:DropDownList>
      <asp:HyperLink ID="hyp_infoContacto" runat="server"></asp:HyperLink>
    </td>
  </tr>
  <tr id="tr_comentario" runat="server">
    <td>
      <asp:Label ID="lbl_texto" runat="server"></asp:Label>
      <asp:TextBox ID="txt_comentario" runat="server" />
      <asp:HyperLink ID="hyp_historico" runat="server"></asp:HyperLink>
      <asp:Label ID="lbl_aplazado" runat="server"></asp:Label>
      <asp:Label ID="lbl_vecesAplazado" runat="server"></asp:Label>
      <asp:RadioButtonList ID="rbl_recordar" runat="server"><asp:ListItem Value="1">1</asp:ListItem><asp:ListItem Value="0">0</asp:ListItem></asp:RadioButtonList>
      <asp:RequiredFieldValidator ID="rfv_mostrarBotones" runat="server" Display="Dynamic" Text="*" ControlToValidate="rbl_recordar"></asp:RequiredFieldValidator>
      <asp:CheckBox ID="chb_relevante" runat="server" />
    </td>
  </tr>
  <tr id="tr_fecha" runat="server">
    <td>
      <asp:Label ID="lbl_fecha_recordatorio" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaRecordar" runat="server" />
      <asp:Label ID="lbl_fechasugerida" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_sugerida" runat="server" />
      <samm:BotonImagen ID="btnAceptar" runat="server" SkinID="Aceptar" />
      <asp:DropDownList ID="drp_datos" runat="server"></asp:DropDownList>
    </td>
  </tr>
</table>
