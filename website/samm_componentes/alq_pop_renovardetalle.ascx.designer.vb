Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_alq_pop_renovardetalle

    '''<summary>
    '''lbl_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_detalle As Label

    '''<summary>
    '''txt_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_detalle As TextBox

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Label

    '''<summary>
    '''imb_renovar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_renovar As Global.controles.BotonImagen
End Class
End Namespace
