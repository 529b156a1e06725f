Namespace samm_componentes
    Partial Public Class controles_general_atributos

        '''<summary>
        '''lbl_modo control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_modo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''grvDatos control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents grvDatos As Global.System.Web.UI.WebControls.GridView

        '''<summary>
        '''lbl_MensajeObli control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_MensajeObli As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''vlsFormulario control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

        '''<summary>
        '''btiAceptar control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents btiAceptar As Global.controles.BotonImagen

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
