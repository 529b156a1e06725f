<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/master/master/mas_FormularioSinGrilla.master" CodeBehind="~/documentoComentario.aspx.vb" Inherits="website.forms_doc_documentoComentario" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<%@ Register Src="~/controles/general/calendario.ascx" TagPrefix="uc" TagName="controles_general_calendario" %>
<%@ Register Src="~/controles/general/popup.ascx" TagPrefix="uc" TagName="controles_general_popup" %>
<%@ Register Src="~/controles/busquedaAvanzada.ascx" TagPrefix="uc" TagName="controles_busquedaAvanzada" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagPrefix="uc" TagName="controles_general_fechaAvanzada" %>
<%@ Register Src="~/controles/general/adjuntos.ascx" TagPrefix="uc" TagName="controles_general_adjuntos" %>
<asp:Content ID="cnt_tituloPagina" ContentPlaceHolderID="cph_tituloPagina" runat="server">
  <table border="0" cellpadding="2" cellspacing="0"><tr><td><asp:Label ID="lbl_tituloPagina" runat="server"></asp:Label></td></tr></table>
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><uc:controles_general_calendario ID="Calendario4meses1" runat="server" /></td></tr>
    <tr><td><uc:controles_general_popup ID="popInterno" runat="server" /></td></tr>
    <tr><td><div id="contenidoBusqueda" runat="server"></div></td></tr>
    <tr><td><asp:Panel ID="Panel2" runat="server"></asp:Panel></td></tr>
    <tr>
      <td>
        <table id="tbl_busqueda" runat="server" border="0" cellpadding="2" cellspacing="0">
          <tr>
            <td>
              <asp:TextBox ID="txt_prefijo" runat="server" />
              <asp:Label ID="lbl_separador" runat="server"></asp:Label>
              <asp:Label ID="lbl_documento_numero_busDesde" runat="server"></asp:Label>
              <asp:Label ID="lbl_documento_numero_busA" runat="server"></asp:Label>
              <asp:TextBox ID="txt_documento_numero" runat="server" />
              <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero" />
              <asp:TextBox ID="txt_documento_numero_bus" runat="server" />
              <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" FilterType="Numbers" TargetControlID="txt_documento_numero_bus" />
              <asp:Label ID="lbl_tipoDocumento" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_tipodocumento" a_str_tabla="doc_tipoDocumento" runat="server" />
              <asp:Label ID="Label3" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_subtipoDocumento" a_str_tabla="doc_subtipoDocumento" runat="server" />
              <asp:Label ID="Label2" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_estadoTipoDocumento" a_str_tabla="doc_estadoTipoDocumento" runat="server" />
              <asp:Label ID="Label1" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_tercero" a_str_tabla="ter_tercero" runat="server" />
              <asp:Label ID="lbl_reporte" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rbl_cerradas" runat="server"><asp:ListItem Value="0" Text="Abiertas" /><asp:ListItem Value="1" Text="Cerradas" /><asp:ListItem Value="2" Text="Todas" /></asp:RadioButtonList>
              <asp:Label ID="lbl_respuesta" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rbl_conrespuesta" runat="server"><asp:ListItem Value="0" Text="Sin respuesta" /><asp:ListItem Value="1" Text="Con respuesta" /><asp:ListItem Value="2" Text="Todas" /></asp:RadioButtonList>
              <asp:Label ID="lbl_relevante" runat="server"></asp:Label>
              <asp:RadioButtonList ID="rbl_relevante" runat="server"><asp:ListItem Value="0" Text="No relevantes" /><asp:ListItem Value="1" Text="Relevantes" /><asp:ListItem Value="2" Text="Todas" /></asp:RadioButtonList>
              <asp:Label ID="Label6" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="BusquedaAvanzada1" a_str_tabla="seg_usuario" runat="server" />
              <asp:Label ID="lbl_usuario" runat="server"></asp:Label>
              <uc:controles_busquedaAvanzada ID="bus_usuario" a_str_tabla="seg_usuario" runat="server" />
              <asp:Label ID="Label5" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_creacionIni" runat="server" />
              <uc:controles_general_fechaAvanzada ID="fec_creacionFin" runat="server" />
              <asp:Label ID="Label4" runat="server"></asp:Label>
              <uc:controles_general_fechaAvanzada ID="fec_fechaInicial" runat="server" />
              <uc:controles_general_fechaAvanzada ID="fec_fechaFinal" runat="server" />
              <samm:BotonImagen ID="bti_aceptar" runat="server" SkinID="Aceptar" />
              <asp:Label ID="lbl_CantidadTotalC" runat="server"></asp:Label>
              <asp:Label ID="lbl_CantidadTotalC2" runat="server"></asp:Label>
              <asp:Label ID="lbl_CantidadTotalC3" runat="server"></asp:Label>
              <asp:Label ID="lbl_CantidadTotalC4" runat="server"></asp:Label>
              <asp:Label ID="lbl_fechaSel" runat="server"></asp:Label>
              <asp:GridView ID="grd_seguimientos" runat="server" AutoGenerateColumns="false"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idDocumentoComentarioV" runat="server" Text='<%# Eval("id_documentoComentario") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_idDocumentoComentarios" runat="server" Text='<%# Eval("id_documentoComentario") %>' Visible="false"></asp:Label> <asp:ImageButton ID="bti_mas" runat="server" CausesValidation="false" SkinID="Mostrar" CommandName="masComentario" CommandArgument='<%# Eval("id") %>' /> <div id="div_contenidoGeneral" runat="server" visible="false"></div> <asp:ImageButton ID="imb_Responder" runat="server" Visible="false" SkinID="Responder" /> <asp:ImageButton ID="imb_detalleContacto" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioNoVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioOtroNoVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioOtroVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioDifVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detalleComentarioDifNoVencido" runat="server" Visible="false" SkinID="Detalle" /> <asp:ImageButton ID="imb_detallehistoricos" runat="server" CausesValidation="false" Visible="false" ImageUrl="../../images/iconos/historico.png" SkinID="Historial" CommandName='<%# Eval("id") %>' CommandArgument='<%# Eval("id_documentoComentario") %>' /> <asp:Label ID="lbl_detalle" runat="server" Text='<%# Eval("detalle") %>'></asp:Label> <asp:ImageButton ID="bti_eliminar" runat="server" CausesValidation="false" Visible="false" SkinID="Eliminar" CommandName="eliminarComentario" CommandArgument='<%# Eval("id") %>' /> <asp:ImageButton ID="imb_editar" runat="server" Visible="false" SkinID="Editar" /> <uc:controles_general_adjuntos ID="adjuntos" runat="server" Visible="false" /> <asp:TextBox ID="txt_rapido" runat="server" Visible="false" /> <asp:ImageButton ID="imb_respuestaRapida" runat="server" CausesValidation="false" Visible="false" SkinID="Responder" CommandName="respuestaRapida" CommandArgument='<%# Eval("id") %>' /> <asp:ImageButton ID="imb_detalleComentarioRespondido" runat="server" Visible="false" SkinID="Detalle" /> <asp:Label ID="lbl_chbFinalizar" runat="server" Visible="false"></asp:Label> <asp:CheckBox ID="chb_finalizar" runat="server" Visible="false" /> <asp:ImageButton ID="bti_menos" runat="server" CausesValidation="false" Visible="false" SkinID="Cerrar" CommandName="menosComentario" CommandArgument='<%# Eval("id") %>' /> <asp:Label ID="lbl_respuesta" runat="server" Text='<%# Eval("conRespuesta") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_relevante" runat="server" Text='<%# Eval("relevante") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_cerrada" runat="server" Text='<%# Eval("cerrada") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_idUsuarioRecordatorio" runat="server" Text='<%# Eval("id_usuario") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_fechaRecordar" runat="server" Text='<%# Eval("fechaRecordar_fh") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_idUsuarioOriginal" runat="server" Text='<%# Eval("id_usuarioOriginal") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_contactoNombre" runat="server" Visible="false"></asp:Label> <asp:Label ID="lbl_seg_usuario_nombre" runat="server" Text='<%# Eval("seg_usuario_nombre") %>' Visible="false"></asp:Label> <asp:Label ID="lbl_contactoFechaF" runat="server" Visible="false"></asp:Label> <asp:Label ID="lbl_fechaCreacion" runat="server" Text='<%# Eval("fechaCreacion") %>' Visible="false"></asp:Label></ItemTemplate></asp:TemplateField></Columns></asp:GridView>
            </td>
          </tr>
        </table>
      </td>
    </tr>
  </table>
</asp:Content>
