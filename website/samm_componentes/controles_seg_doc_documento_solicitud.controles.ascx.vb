' Declares the state fields and server controls of an ASP.NET user control that inherits
' formularioASCX, and contains no logic of its own. The controls are WithEvents fields, so any
' method in the class can handle their events with a Handles clause.
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web
Imports System.Web.HttpContext

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits formularioASCX

    Private m_bol_buscar As Boolean = False

    ''' <summary>
    ''' With no initializer this starts as False, the same as m_bol_buscar, until something assigns
    ''' it.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' A class-level Dim is Private, so this string is visible only inside the class.
    ''' </summary>
    Dim a_str_argumento As String = ""

    ''' <summary>
    ''' The empty body still runs the formularioASCX parameterless constructor implicitly.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Propiedades"

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The extender filters what can be typed into its target text box on the client, so server
    ''' code still sees whatever arrives in the post.
    ''' </summary>
    Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents txt_documento_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_solucionTelefonica As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    ''' <summary>
    ''' A HiddenField's value is posted back with the form, so the form state it holds survives
    ''' postbacks.
    ''' </summary>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
#End Region

End Class
End Namespace
