Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_cerrarot

    '''<summary>
    '''Control pnl_comentario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_comentario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control tr_datosPRQcliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_datosPRQcliente As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_garantia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_garantia As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control chb_garantia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_garantia As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control hid_fecha.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hid_fecha As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control lbl_documento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_documento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control drp_subtipodocumentos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_subtipodocumentos As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control rfi_subtipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfi_subtipoDocumento As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control tr_datosPRQotro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_datosPRQotro As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_quienPaga.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_quienPaga As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control drp_quienPaga.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_quienPaga As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control popCerrarOTdivOtroTercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents popCerrarOTdivOtroTercero As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control bus_tercero_cliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control tr_datosPRQdistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_datosPRQdistribuidor As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_terceroDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_terceroDistribuidor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero_cliente_tipoempresaPropia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero_cliente_tipoempresaPropia As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control chb_agruparCentros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_agruparCentros As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control chk_generarPreliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chk_generarPreliquidacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_mensajeInformacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensajeInformacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_mensajeTemparioFacturatodo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensajeTemparioFacturatodo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control btn_mostrardetalle.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_mostrardetalle As Global.controles.BotonImagen
End Class
End Namespace
