' Declares the server controls of a user control built on formularioASCX (validation summary,
' message label, image button, hidden field and a bocadillo control), plus one private Boolean
' field.
Imports System.Web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits Global.website.samm_web.formularioASCX

    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    ''' <summary>
    ''' A HiddenField's value is posted back with the form, so it keeps its value across postbacks.
    ''' </summary>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

#Region "variables"
    ''' <summary>
    ''' Starts as False, the Visual Basic default for Boolean fields, until assigned.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

End Class
End Namespace
