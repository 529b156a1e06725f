Option Strict On
Option Explicit On


Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

    Public Sub New()
    End Sub

    '''<summary>
    '''Head1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''frm_main control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frm_main As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''hdd_oriY control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_oriY As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdd_oriX control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_oriX As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hyp_link control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_link As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''img_sammLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_sammLogo As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''sec_infoOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sec_infoOT As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_infoOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_infoOT As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_descripcionOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_descripcionOT As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lnk_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_equipo As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''txt_columnasH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_columnasH As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''rbl_columnas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_columnas As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''div_info control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_info As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_secinfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_secinfo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_inicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_inicio As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_inicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_inicio As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_horaInicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_horaInicio As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_fin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fin As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_fin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_fin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_horaFin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_horaFin As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_trabajos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trabajos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_trabajos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_trabajos As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''div_defectoSec control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_defectoSec As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_txtDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_txtDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rbl_defecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_defecto As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_compromisos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_compromisos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_compromisos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_compromisos As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''chb_recordarCompromiso control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_recordarCompromiso As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''div_defectoCom control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_defectoCom As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_comDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_comDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rbl_defectoCom control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_defectoCom As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_codigo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_codigo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''div_defectoCod control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_defectoCod As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_codDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_codDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rbl_defectoCod control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_defectoCod As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_comentario As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_comentario As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''div_defectoComentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_defectoComentario As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_comentarioDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_comentarioDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rbl_defectoComentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_defectoComentario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_recomendaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recomendaciones As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_recomendaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_recomendaciones As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''chb_recordarRecomendaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_recordarRecomendaciones As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''div_defectoRec control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_defectoRec As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_recDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_recDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rbl_defectoRec control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_defectoRec As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_diagnostico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_diagnostico As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txt_diagnostico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_diagnostico As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''div_tecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_tecnicos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_sectecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_sectecnicos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_tecnico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tecnico As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chb_grupo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_grupo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''drp_tecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_tecnicos As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''grd_tecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_tecnicos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''div_chequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_chequeo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_secchequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_secchequeo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_chequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_chequeo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''drp_chequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_chequeo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lbl_mensajechequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensajechequeo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''grd_chequeo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_chequeo As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Panel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel
End Class
End Namespace
