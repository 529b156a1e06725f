Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_rep_pop_campoReporte

    '''<summary>
    '''lbl_campoReporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_campoReporte As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_campoReporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_campoReporte As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_campo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_campo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_tipoCampo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tipoCampo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tipoCampo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tipoCampo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_tabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tabla As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_tabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_tabla As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_tabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_tabla As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_campoReporteCodigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_campoReporteCodigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_carpoReporteCodigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_carpoReporteCodigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_esParamero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_esParamero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_esParamtero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_esParamtero As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfv_esparametro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_esparametro As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_esSerie control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_esSerie As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_esSerie control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_esSerie As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfv_serie control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_serie As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_parametro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_parametro As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_parametro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_parametro As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_guardar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_guardar As Global.controles.BotonImagen
End Class
End Namespace
