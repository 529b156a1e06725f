Namespace samm_web
Partial Public Class forms_alq_devolverEquipos

    '''<summary>
    '''lbl_tituloPagina control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''inf_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents inf_alquiler As Global.website.samm_controles.controles_general_informacion

    '''<summary>
    '''tb_devolver control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_devolver As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''mvw_modulos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents mvw_modulos As Global.System.Web.UI.WebControls.MultiView

    '''<summary>
    '''vw_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vw_equipo As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''lbl_equiposAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_equiposAlquiler As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''grv_detalleAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_detalleAlquiler As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''rbl_crearOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_crearOT As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''chb_ejecutarAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_ejecutarAlquiler As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''bti_aceptarEquipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptarEquipos As Global.controles.BotonImagen

    '''<summary>
    '''vw_noser control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vw_noser As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''lbl_noSerializados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_noSerializados As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''grv_noSerializados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_noSerializados As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''chb_ejecutarMovimiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_ejecutarMovimiento As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''bti_aceptarNoSerializados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptarNoSerializados As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pop_temparios control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pop_temparios As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
