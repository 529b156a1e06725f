Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_ort_motivoCancelacion

    '''<summary>
    '''pan_formulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ToggleButtonExtender1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

    '''<summary>
    '''lbl_estadoFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chb_ayudaCampo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_motivoCancelacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_motivoCancelacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_motivoCancelacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_motivoCancelacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_motivoCancelacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_motivoCancelacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_motivoCancelacion_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_motivoCancelacion_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_motivoCancelacion_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_motivoCancelacion_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_responsableServicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_responsableServicio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_responsableServicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_responsableServicio As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_disponible_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_disponible_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_disponible_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_disponible_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_noDisponible_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_noDisponible_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_noDisponible_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_noDisponible_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_otAsignada_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_otAsignada_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_otAsignada_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_otAsignada_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_aplazamiento_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_aplazamiento_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_aplazamiento_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_aplazamiento_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_cancelada_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cancelada_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_cancelada_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_cancelada_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_reportado_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_reportado_tipoProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_reportado_tipoProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_reportado_tipoProgramacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''vlsFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''imbGuardar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''hddEstadoFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Bocadillo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
End Class
End Namespace
