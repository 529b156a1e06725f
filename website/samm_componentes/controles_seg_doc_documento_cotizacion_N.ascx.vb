Imports website.samm_web
Imports capaLogica.funciones_cadenas_caracteres
Imports capaLogica.funciones_control
Imports capaLogica.funciones_ficheros
Imports capaLogica.funciones_mensajes
Imports System.Web
Imports Newtonsoft.Json
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capaLogica.interfaces_formulario
Imports website.samm_controles
Imports capaLogica.funciones_configuracion
Imports capaLogica
Imports capaDatos

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion_N
    Inherits formularioASCX

    ' Creación de variables para los objetos de los Controles Web del formulario
    ' Objetos para los contenedores del formulario

    Protected WithEvents ftb_trm_bus As AjaxControlToolkit.FilteredTextBoxExtender

    Protected WithEvents Tr5 As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_id_tercero_proveedor As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_moneda As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A Button posts back and runs the validators first unless CausesValidation is turned off in
    ''' markup. In the browser, a failing required field blocks the submit. On the server, the Click
    ''' handler still runs after validation, so it must check Page.IsValid itself.
    ''' </summary>
    Protected WithEvents bus_moneda_valor As System.Web.UI.WebControls.Button

    ''' <summary>
    ''' This is declared as a table row despite the td prefix. Hiding it removes a whole row, not a
    ''' single cell.
    ''' </summary>
    Protected WithEvents td_trm As HtmlControls.HtmlTableRow
    Protected WithEvents td_cot_trm As HtmlControls.HtmlTableCell
    Protected WithEvents lbl_cot_trm As Label
    Protected WithEvents rfv_cot_trm As RequiredFieldValidator

    Protected WithEvents Tr6 As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_id_motivoestado As System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_estadoTipoDocumento As System.Web.UI.WebControls.Label
    ' Objetos para los controles del formulario
    Protected WithEvents vlsFormulario As System.Web.UI.WebControls.ValidationSummary
    ''' <summary>
    ''' A Label writes its Text into the page as is, without HTML encoding. Any user input or stored
    ''' data shown here must be encoded before it is assigned.
    ''' </summary>
    Protected WithEvents lbl_mensaje As System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    ''' <summary>
    ''' A HyperLink renders a plain anchor that follows its NavigateUrl. No postback, server event
    ''' or validation happens when one of these links is clicked.
    ''' </summary>
    Protected WithEvents lnk_nuevo As HyperLink
    Protected WithEvents lnk_imprimir As HyperLink
    Protected WithEvents lnk_editar As HyperLink
    ''' <summary>
    ''' A hidden field's value travels with the form post, so it survives postbacks that the private
    ''' fields do not. The browser sends it back, so it can arrive changed or empty and must be
    ''' checked before use.
    ''' </summary>
    Protected WithEvents hddEstadoFormulario As System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo
    ' Variables del comportamiento del formulario
    ''' <summary>
    ''' Instance fields start over on every request, because a new control object is built for each
    ''' one. The Boolean above starts each postback as False and this string as Nothing, until code
    ''' sets them again in that request.
    ''' </summary>
    Private a_str_argumento As String

End Class
End Namespace
