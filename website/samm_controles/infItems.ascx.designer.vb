Namespace samm_controles
Partial Public Class infItems

    '''<summary>
    '''lbl_texto control.
    '''</summary>
    Protected WithEvents lbl_texto As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
