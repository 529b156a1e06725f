<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="frm_dis_evento.ascx.vb" Inherits="website.samm_web.frm_dis_evento" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="asp" %>
<%@ Register Assembly="System.Web.Extensions" Namespace="System.Web.UI" TagPrefix="asp" %>
<%@ Register Assembly="controles" Namespace="controles" TagPrefix="samm" %>
<%@ Register Assembly="samm_new" Namespace="website.samm_controles" TagPrefix="samm" %>
<div style="padding-bottom: 5px; height: 1083px;">
    <table border="0" cellpadding="0" cellspacing="0">
        <tr>
            <td>
                <samm:BotonImagen ID="imbNuevo" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Nuevo"></samm:BotonImagen>
                <samm:BotonImagen ID="imbDuplicar" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Duplicar" />
                <samm:BotonImagen ID="imbBuscar" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Buscar" />
                <samm:BotonImagen ID="imbEliminar" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Eliminar" />
                <samm:BotonImagen ID="imbImprimir" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Imprimir" OnClientClick="javascript: popup_ventanaNuevo('dis_evento','imp');return false;" />
                <samm:BotonImagen ID="imbColumnas" CssClass="btn_estandar" runat="server" SkinID="Columnas" OnClientClick="javascript: popup_ventanaNuevo('dis_evento','col');return false;" />
                <samm:BotonImagen ID="imbCompartir" CssClass="btn_estandar" runat="server" SkinID="Compartir" OnClientClick="javascript: popup_ventanaNuevo('dis_evento','com');return false;" />
                <samm:BotonImagen ID="imbExportar" CssClass="btn_estandar" runat="server" SkinID="Exportar" OnClientClick="javascript: popup_ventanaNuevo('dis_evento','exp');return false;" />
                <samm:BotonImagen ID="imbGirar" CausesValidation="false" CssClass="btn_estandar" runat="server" SkinID="Girar" />
                <samm:BotonImagen ID="imbAyuda" CssClass="btn_estandar" runat="server" SkinID="Ayuda" />
            </td>
        </tr>
    </table>
    <samm:controles_barraHerramientas ID="barraHerramientas" runat="server" />
    <samm:controles_general_popup ID="popupInterno" runat="server" Visible="False"></samm:controles_general_popup>
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina">DIS Evento</asp:Label>
    <div style="margin-top: 8px;">
        <samm:controles_general_informacion ID="infPrincipal" runat="server" CssClass="lbl_textoAyuda" />
    </div>
    <div style="display: table-cell">
        <div style="display: table-cell; border-right-color: #c0c0c0; border-right-width: 1px; border-right-style: solid; height: 1000px; width: 15%; padding-right: 3px; vertical-align: top;">
            <samm:controles_generales_tabs ID="Tabs" runat="server" />
        </div>
        <div style="display: table-cell; padding-left: 10px; padding-top: 4px;">
            <div style="display: table-cell; padding-right: 3px; width: 355px; vertical-align: top;">
                <samm:controles_grilla ID="griPrincipal" runat="server" Tabla="dis_evento" />
            </div>
            <div style="display: table-cell; width: 460px; vertical-align: top;">
            </div>
        </div>
    </div>
</div>
