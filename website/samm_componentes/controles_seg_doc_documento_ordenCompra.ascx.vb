' Declares the server controls and one state flag for an ASP.NET user control form built on
' samm_web.formularioASCX. The inputs are text boxes with filter extenders, date pickers, search
' controls and required-field validators. Most inputs come in pairs: a control such as
' txt_documento_numero or fec_fecha_fh alongside a _bus twin, and several date fields also have
' busDesde and busA labels. No methods are declared here, so these fields are the shared state
' that event handlers and the base class read and set.
Imports System.Web
Imports System.Web.UI

Imports samm_logica
Imports Newtonsoft.Json
Imports System.Web.UI.WebControls
Imports OfficeOpenXml

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ordenCompra
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' ASP.NET binds each Protected WithEvents field to the markup control whose ID matches its
    ''' name, so renaming only one of the two leaves the field Nothing. WithEvents lets methods of
    ''' this class attach to the control's events with a Handles clause.
    ''' </summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A FilteredTextBoxExtender limits typed characters only in the browser, so server code still
    ''' receives whatever is posted.
    ''' </summary>
    Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Each date field pairs a plain control with a _bus twin of the same
    ''' controles_general_fechaAvanzada type.
    ''' </summary>
    Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaCierre_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents bus_documento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaSugerida_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaSugerida_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents txt_documento_ordenCompra As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A RequiredFieldValidator fails when its target's trimmed text equals its InitialValue, which
    ''' is empty by default, so Page.IsValid stays False until the field is filled.
    ''' </summary>
    Protected WithEvents rfv_documento_ordenCompra As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_direccionEntrega As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents txt_telefonoEntrega As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_telefonoEntrega As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_asunto As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents bus_formaPago As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_fechaPago_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaPago_ff_busA As Global.System.Web.UI.WebControls.Label

#Region "Variables"

    ''' <summary>
    ''' A new control instance is built for each request, so this plain field starts False every
    ''' time and keeps no value between postbacks.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

#End Region

End Class
End Namespace
