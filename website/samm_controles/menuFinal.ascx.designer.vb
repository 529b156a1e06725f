Namespace samm_controles
Partial Public Class controles_general_menuFinal

    '''<summary>
    '''div_menu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_menu As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''upl_recordatorio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upl_recordatorio As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''bti_recordatorio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_recordatorio As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''bti_sinrecordatorio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_sinrecordatorio As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''bti_reportes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_reportes As Global.controles.BotonImagen

    '''<summary>
    '''lbl_ayuda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ayuda As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_ayuda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_ayuda As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btn_help control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_help As Global.controles.BotonImagen

    '''<summary>
    '''panelNotificaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panelNotificaciones As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbl_final control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_final As Global.System.Web.UI.WebControls.Table

    '''<summary>
    '''bti_recordatorioAct control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_recordatorioAct As Global.controles.BotonImagen

    '''<summary>
    '''tcll_celda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tcll_celda As Global.System.Web.UI.WebControls.TableCell

    '''<summary>
    '''lbl_recordatorioVencido control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recordatorioVencido As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadRecorVencido control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorVencido As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_recordatorioTotales control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recordatorioTotales As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadRecorTotales control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorTotales As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_recordatorioSinR control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recordatorioSinR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadRecorSinR control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorSinR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_recordatorioConR control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recordatorioConR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadRecorConR control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadRecorConR As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_otsSinProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_otsSinProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadOtsSinProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadOtsSinProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_otsInclumplida control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_otsInclumplida As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_cantidadOtsInclumplida control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_cantidadOtsInclumplida As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
