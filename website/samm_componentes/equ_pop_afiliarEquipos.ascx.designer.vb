Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_pop_afiliarEquipos

    '''<summary>
    '''lbl_equiposTercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_equiposTercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chb_equiposTercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_equiposTercero As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chk_tarifastempario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_tarifastempario As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''grv_equipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_equipos As Global.System.Web.UI.WebControls.GridView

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
