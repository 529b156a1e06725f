<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_paginaInicio_apariencia.ascx.vb" Inherits="website.samm_componentes.controles_paginaInicio_apariencia" %>
<%-- Preferencias de la interfaz del usuario (pestaña "preferencias" de Mi cuenta): tamaños de pantalla, calendario,
     programación, subtipos de documento por defecto, reportes, contratos, ítems, página de inicio del técnico y gráficas. --%>
<table class="tbl_marcoFormulario" border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_calendario0" runat="server" CssClass="lbl"></asp:Label></td><td><asp:TextBox ID="txt_vertical" runat="server" CssClass="txt_formulario" AutoPostBack="true"></asp:TextBox></td></tr>
  <tr><td><asp:Label ID="lbl_calendario1" runat="server" CssClass="lbl"></asp:Label></td><td><asp:TextBox ID="txt_horizontal" runat="server" CssClass="txt_formulario" AutoPostBack="true"></asp:TextBox></td></tr>
  <tr><td><asp:Label ID="Label1" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_calendario" runat="server" CssClass="lbl"></asp:Label></td><td><asp:CheckBoxList ID="chbOpcionescalendario" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:CheckBoxList></td></tr>
  <tr><td><asp:Label ID="lbl_calendario2" runat="server" CssClass="lbl"></asp:Label></td><td><asp:TextBox ID="txt_ancho" runat="server" CssClass="txt_formulario"></asp:TextBox></td></tr>
  <tr><td><asp:Label ID="lbl_calendario3" runat="server" CssClass="lbl"></asp:Label></td><td><asp:DropDownList ID="drp_calendOrg" runat="server" CssClass="drp"></asp:DropDownList></td></tr>
  <tr><td><asp:CheckBox ID="chb_mostrarResumenHoras" runat="server" CssClass="chk"></asp:CheckBox></td></tr>
  <tr><td><asp:Label ID="lbl_programacion" runat="server" CssClass="lbl"></asp:Label></td><td><asp:CheckBoxList ID="chb_programacion" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:CheckBoxList></td></tr>
  <tr><td><asp:Label ID="lbl_cronograma" runat="server" CssClass="lbl"></asp:Label></td><td><asp:CheckBoxList ID="chb_cronograma" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:CheckBoxList></td></tr>
  <tr><td><asp:Label ID="lbl_subtiposDEfecto" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_ot" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_ot" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_sol" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_sol" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_oc" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_oc" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_requisicion" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_requisicion" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_entrada" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_entrada" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_salida" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_salida" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_traslado" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_traslado" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_cotizacion" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_cotizacion" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:Label ID="lbl_alquiler" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_alquiler" runat="server" a_str_tabla="doc_subtipoDocumento" /></td></tr>
  <tr><td><asp:CheckBox ID="chbAutoFoco" runat="server" CssClass="chk"></asp:CheckBox></td><td><asp:CheckBox ID="chbEdicion" runat="server" CssClass="chk"></asp:CheckBox></td></tr>
  <tr><td><asp:Label ID="lbl_tituloReporte" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_reporteTecnico" runat="server" CssClass="lbl"></asp:Label></td><td><asp:DropDownList ID="drd_Reportetecnico" runat="server" CssClass="drp"></asp:DropDownList></td></tr>
  <tr><td><asp:CheckBox ID="chbIngresarNuevoReporte" runat="server" CssClass="chk"></asp:CheckBox></td></tr>
  <tr><td><asp:Label ID="lbl_cambiarUrlReporte" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_urlReporte" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_tituloContrato" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_documentoOt" runat="server" CssClass="lbl"></asp:Label></td><td><samm:controles_busquedaAvanzada ID="bus_documentoOt" runat="server" a_str_tabla="doc_subtipoDocumento" a_str_filtros="id_tipodocumento=2" /></td></tr>
  <tr><td><asp:Label ID="lbl_consultaVisita" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_consultaVisita" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_tituloItemdocumento" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_codigoItem" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_codigoItem" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td colspan="2">
    <table id="tbl_tecnico" runat="server" border="0" cellpadding="2" cellspacing="0">
    <tr><td><asp:Label ID="lbl_homeTecnico" runat="server" CssClass="lbl"></asp:Label></td></tr>
    <tr><td><asp:Label ID="lbl_canOtHome" runat="server" CssClass="lbl"></asp:Label></td><td><asp:TextBox ID="txt_canOtHome" runat="server" CssClass="txt_formulario"></asp:TextBox></td></tr>
    <tr><td><asp:Label ID="lbl_campoTecnico" runat="server" CssClass="lbl"></asp:Label></td><td><asp:CheckBoxList ID="cbl_campoTecnico" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:CheckBoxList></td></tr>
    </table>
  </td></tr>
  <tr><td><asp:Label ID="lbl_graficar" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_estiloGrafico" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_grafica" runat="server" CssClass="lbl"></asp:Label></td><td><asp:DropDownList ID="drp_estiloGrafico" runat="server" CssClass="drp"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_inicio" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicio2" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_grafica2" runat="server" CssClass="lbl"></asp:Label></td><td><asp:DropDownList ID="dpr_inicio" runat="server" CssClass="drp"></asp:DropDownList></td></tr>
  <tr><td><asp:Label ID="lbl_documento" runat="server" CssClass="lbl"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_vercerrados" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_vercerrados" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_exportarpdf" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_descargarpdf" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td><asp:Label ID="lbl_suguerirHorometro" runat="server" CssClass="lbl"></asp:Label></td><td><asp:RadioButtonList ID="rbl_suguerirHorometro" runat="server" RepeatDirection="Horizontal" CssClass="rbl"></asp:RadioButtonList></td></tr>
  <tr><td><samm:BotonImagen ID="imbAceptarIniciar" runat="server" SkinID="Aceptar" CausesValidation="false" /></td><td><samm:BotonImagen ID="btn_eliminar" runat="server" SkinID="Eliminar" CausesValidation="false" /></td></tr>
</table>
