Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_seg_pop_cambiarClientes

    '''<summary>
    '''tr_bus_usuario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_bus_usuario As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_empresa control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_empresa As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_usuario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_usuario As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''tr_accion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_accion As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''btiAceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiAceptar As Global.controles.BotonImagen

    '''<summary>
    '''hy_usuario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hy_usuario As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''tr_botAct control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_botAct As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lblMensajeAct control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMensajeAct As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
