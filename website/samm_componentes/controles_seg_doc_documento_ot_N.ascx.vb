' Declares, for one part of a partial user-control class built on samm_web.formularioASCX, the
' server controls of its form: labels, text inputs, a required-field validator with a validation
' summary, a search control, an image button, a hidden field and a Bocadillo control, plus one
' private Boolean field.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_logica
Imports samm_logica.modulo_seg.enumeraciones
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' WithEvents lets handlers in this partial class attach to these controls' events through
    ''' Handles clauses; ASP.NET assigns each field from the markup control with the matching ID.
    ''' </summary>
    Protected WithEvents lbl_motivoServicio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_motivoServicio As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_duracionEstimada_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_duracionEstimada_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_id_contrato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rfv_enTaller As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada
    ''' <summary>
    ''' Gathers the error messages of the form's validators, such as rfv_enTaller, in one place.
    ''' </summary>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Holds False until assigned, since Visual Basic initializes Boolean fields to False.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
End Class
End Namespace
