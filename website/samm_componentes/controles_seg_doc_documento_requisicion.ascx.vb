Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_requisicion
    Inherits formularioASCX

    '''<summary>
    '''pan_formulario control.
    '''</summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ToggleButtonExtender1 control.
    '''</summary>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

    '''<summary>
    '''lbl_estadoFormulario control.
    '''</summary>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_documento_numero_busDesde control.
    '''</summary>
    Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_documento_numero_busA control.
    '''</summary>
    Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ftb_documento_numero control.
    '''</summary>
    Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''txt_documento_numero_bus control.
    '''</summary>
    Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_documento_numero_bus control.
    '''</summary>
    Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_fecha_fh_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fecha_fh_busA control.
    '''</summary>
    Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fecha_fh_bus control.
    '''</summary>
    Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fechaSugerida_fh_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaSugerida_fh_busA control.
    '''</summary>
    Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaSugerida_fh_bus control.
    '''</summary>
    Protected WithEvents fec_fechaSugerida_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fechaCierre_ff_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaCierre_ff_busA control.
    '''</summary>
    Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaCierre_ff_bus control.
    '''</summary>
    Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fechaLimite_fh_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaLimite_fh_busA control.
    '''</summary>
    Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaLimite_fh_bus control.
    '''</summary>
    Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_clienteBloqueado control.
    '''</summary>
    Protected WithEvents lbl_clienteBloqueado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_sucursalBloqueado control.
    '''</summary>
    Protected WithEvents lbl_sucursalBloqueado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_iva_busDesde control.
    '''</summary>
    Protected WithEvents lbl_iva_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_iva_busA control.
    '''</summary>
    Protected WithEvents lbl_iva_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_iva_bus control.
    '''</summary>
    Protected WithEvents txt_iva_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_iva control.
    '''</summary>
    Protected WithEvents rfv_iva As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_iva_bus control.
    '''</summary>
    Protected WithEvents ftb_iva_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_total_busDesde control.
    '''</summary>
    Protected WithEvents lbl_total_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_total_busA control.
    '''</summary>
    Protected WithEvents lbl_total_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_total_bus control.
    '''</summary>
    Protected WithEvents txt_total_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_total control.
    '''</summary>
    Protected WithEvents rfv_total As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_total_bus control.
    '''</summary>
    Protected WithEvents ftb_total_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_costo_busDesde control.
    '''</summary>
    Protected WithEvents lbl_costo_busDesde As Global.System.Web.UI.WebControls.Label

#Region "Atributos"
    ''' <summary>
    ''' Private Boolean fields start as False, so until something assigns this field it reads as
    ''' False.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

End Class
End Namespace
