Option Strict On
Option Explicit On


Partial Public Class forms_rep_rep_indicador

    '''<summary>
    '''lbl_tituloPagina control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
End Class
