Namespace samm_componentes
    Partial Public Class controles_ort_inc_gastos

        '''<summary>
        '''tbl_gasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents tbl_gasto As Global.System.Web.UI.HtmlControls.HtmlTable

        '''<summary>
        '''lbl_gasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_gasto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''lbl_gastos control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_gastos As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''bus_gasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents bus_gasto As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''lbl_subtipo control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_subtipo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''bus_subtipo control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents bus_subtipo As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''lbl_otro control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_otro As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''bus_otro control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents bus_otro As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''bti_aprobar control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents bti_aprobar As Global.controles.BotonImagen

        '''<summary>
        '''grd_detalleGasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents grd_detalleGasto As Global.System.Web.UI.WebControls.GridView

        '''<summary>
        '''lbl_mensajeGasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_mensajeGasto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''lbl_mensajeGasto2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_mensajeGasto2 As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''UpdatePanel2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel

        '''<summary>
        '''bti_guardarGasto control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents bti_guardarGasto As Global.controles.BotonImagen

        '''<summary>
        '''lbl_mensaje control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''popupInterno1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents popupInterno1 As Global.website.samm_controles.controles_general_popup
    End Class
End Namespace
