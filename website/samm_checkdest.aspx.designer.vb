Option Strict On
Option Explicit On


Partial Public Class forms_samm_checkdest

    '''<summary>
    '''menuFinal1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents menuFinal1 As Global.website.samm_controles.controles_samm7_menuM

    '''<summary>
    '''lblTituloPlantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTituloPlantilla As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''updPlantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents updPlantilla As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''LinkButton1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hddIdAtributo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddIdAtributo As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''dtlPlantilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dtlPlantilla As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''drpAtributos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpAtributos As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''rptOpcionesDep control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptOpcionesDep As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''rptFamilia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptFamilia As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''rptTercerosDup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rptTercerosDup As Global.System.Web.UI.WebControls.Repeater
End Class
