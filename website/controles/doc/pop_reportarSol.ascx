<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="~/samm_componentes/controles_doc_pop_reportarSol.ascx.vb" Inherits="website.samm_componentes.controles_doc_pop_reportarSol" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagPrefix="uc" TagName="controles_general_textoAvanzado" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagPrefix="uc" TagName="controles_general_busquedaAvanzadaMultiple" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td><asp:Label ID="lbl_reporte" runat="server"></asp:Label></td></tr>
  <tr><td><asp:Label ID="lbl_inicio" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_fechaAvanzada ID="fec_inicio" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_trabajos" runat="server"></asp:Label></td></tr>
  <tr><td><uc:controles_general_textoAvanzado ID="txt_trabajos" runat="server" /></td></tr>
  <tr><td><asp:Label ID="lbl_actividades" runat="server"></asp:Label></td></tr>
  <tr><td><asp:CheckBoxList ID="chb_actividades" runat="server"></asp:CheckBoxList></td></tr>
  <tr>
    <td id="td_actividad" runat="server">
      <asp:HyperLink ID="lbl_actividad" runat="server"></asp:HyperLink>
      <uc:controles_general_busquedaAvanzadaMultiple ID="bus_actividad" a_str_tabla="cat_catalogo.actividad" runat="server" />
    </td>
  </tr>
  <tr id="tr_estadoSol" runat="server">
    <td>
      <asp:Label ID="lbl_estadosSol" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estadosSOL" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
      <asp:RadioButtonList ID="rdl_ot" runat="server" AutoPostBack="true"></asp:RadioButtonList>
    </td>
  </tr>
  <tr id="tr_Ots" runat="server">
    <td>
      <asp:Label ID="lbl_documento_ot" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_ots" a_str_tabla="doc_documento.ot" runat="server" />
    </td>
  </tr>
  <tr id="tr_subtipoOt" runat="server">
    <td>
      <asp:Label ID="lbl_subtipo" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_subtipoOt" a_str_tabla="doc_subtipoDocumento" runat="server" />
    </td>
  </tr>
  <tr id="tr_tipoServicio" runat="server">
    <td>
      <asp:Label ID="lbl_servicio" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_tipoServicio" a_str_tabla="gen_tipoServicio" runat="server" />
    </td>
  </tr>
  <tr id="tr_checklist" runat="server">
    <td>
      <asp:Label ID="lbl_prueba" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_checklist" a_str_tabla="cat_pruebaCheckList" runat="server" />
      <asp:GridView ID="grd_datos" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txtValor" runat="server" /> <asp:DropDownList ID="drpValor" runat="server" /> <asp:CheckBoxList ID="chbValores" runat="server" /> <asp:TextBox ID="txtValorNumerico" runat="server" /> <div id="tdSeccion" runat="server"></div> <asp:Label ID="lblIdAtributo" runat="server"></asp:Label> <uc:controles_general_fechaAvanzada ID="fecValor" runat="server" /> <asp:TextBox ID="lblID" runat="server" /> <div id="trSeccion" runat="server"></div> <div id="tdIzq" runat="server"></div> <div id="tdDer" runat="server"></div> <asp:Label ID="lbl_atributo" runat="server"></asp:Label> <ajaxToolkit:FilteredTextBoxExtender ID="ftbValorNumerico" runat="server" FilterType="Numbers, Custom" TargetControlID="txtValorNumerico" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
    </td>
  </tr>
  <tr id="tr_estadocer" runat="server">
    <td>
      <asp:Label ID="lbl_estadocer" runat="server"></asp:Label>
      <uc:controles_busquedaAvanzada ID="bus_estadosOT" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <asp:Label ID="lbl_cierre" runat="server"></asp:Label>
      <uc:controles_general_fechaAvanzada ID="fec_fechaFin" runat="server" />
    </td>
  </tr>
  <tr>
    <td>
      <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
      <asp:HyperLink ID="lnk_firmar" runat="server"></asp:HyperLink>
      <asp:Label ID="lbl_firmar" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensaje_exito" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensajeAdvertencia" runat="server"></asp:Label>
      <asp:Label ID="lbl_mensaje" runat="server"></asp:Label>
      <samm:BotonImagen ID="btn_mostrardetalle" runat="server" SkinID="Detalle" />
    </td>
  </tr>
</table>
