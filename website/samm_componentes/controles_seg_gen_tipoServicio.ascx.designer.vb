Option Strict On
Option Explicit On

Namespace samm_componentes
    Partial Public Class controles_seg_gen_tipoServicio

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
        '''lbl_tipoServicio control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_tipoServicio As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txt_tipoServicio control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_tipoServicio As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''rfv_tipoServicio control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rfv_tipoServicio As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''lbl_tipoServicio_codigo control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_tipoServicio_codigo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txt_tipoServicio_codigo control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_tipoServicio_codigo As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''lbl_tieneGarantia control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_tieneGarantia As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''rbl_tieneGarantia control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rbl_tieneGarantia As Global.System.Web.UI.WebControls.RadioButtonList

        '''<summary>
        '''lbl_diasGarantia control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_diasGarantia As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''lbl_diasGarantia_busDesde control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_diasGarantia_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''lbl_diasGarantia_busA control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_diasGarantia_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txt_diasGarantia control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_diasGarantia As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''txt_diasGarantia_bus control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_diasGarantia_bus As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''ftb_diasGarantia control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ftb_diasGarantia As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''ftb_diasGarantia_bus control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents ftb_diasGarantia_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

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
