' Declares, as one part of a partial user-control class that inherits formularioASCX, the page
' controls and two private fields that the class's other parts work with; because each control is
' declared WithEvents, handler methods anywhere in the class can attach to its events with Handles
' clauses.
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Each filtered-textbox extender limits, in the browser, which characters can be typed into
    ''' the textbox it targets.
    ''' </summary>
    Protected WithEvents ftb_trm As AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_trm_bus As AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_id_tercero_proveedor As System.Web.UI.WebControls.Label
    Protected WithEvents bus_moneda_valor As System.Web.UI.WebControls.Button
    Protected WithEvents td_trm As System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents td_cot_trm As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lbl_cot_trm As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Page validation fails while this validator's target control is left empty.
    ''' </summary>
    Protected WithEvents rfv_cot_trm As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_motivoestado As System.Web.UI.WebControls.Label
    Protected WithEvents bus_motivoestado As website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_estadoTipoDocumento As System.Web.UI.WebControls.Label
    Protected WithEvents bus_estadoTipoDocumento As website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

#Region "Atributos"

    ''' <summary>
    ''' The Boolean starts False and the String starts Nothing until code in some part of this class
    ''' assigns them.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    Private a_str_argumento As String

#End Region

End Class
End Namespace
