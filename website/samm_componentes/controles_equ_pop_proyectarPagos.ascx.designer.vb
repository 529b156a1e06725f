Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_pop_proyectarPagos

    '''<summary>
    '''grd_detalleAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_detalleAlquiler As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''tbl_periodo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_periodo As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Label3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_inicioVisitas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_inicioVisitas As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_frecuencia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_frecuencia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_frecuencia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_frecuencia As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfv_frecuencia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_frecuencia As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_cada control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cada As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_cada control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_cada As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_cada control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_cada As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''ftb_cada control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_cada As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''rgv_cada control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rgv_cada As Global.System.Web.UI.WebControls.RangeValidator

    '''<summary>
    '''lbl_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estrategia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_estrategia As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfv_estrategia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_estrategia As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_dia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_dia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_dias_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_dias_1 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfv_dias_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_dias_1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''drp_dias_2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_dias_2 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rfv_dias_2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_dias_2 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''bti_guardar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_guardar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
