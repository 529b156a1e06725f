Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cat_pop_ajustar

    '''<summary>
    '''rbl_tempario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_tempario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''tbl_porc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_porc As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_porcTropicalizado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_porcTropicalizado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_porcTropicalizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_porcTropicalizacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_porc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_porc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rfv_pocTropicalizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_pocTropicalizacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''rgv_porcTropicalizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rgv_porcTropicalizacion As Global.System.Web.UI.WebControls.RangeValidator

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''tbl_historico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_historico As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_fecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fecha1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha1 As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fecha2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fecha2 As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_aceptarH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptarH As Global.controles.BotonImagen
End Class
End Namespace
