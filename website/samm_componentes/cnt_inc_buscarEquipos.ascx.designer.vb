Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_cnt_inc_buscarEquipos

    '''<summary>
    '''bti_atras control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_atras As Global.controles.BotonImagen

    '''<summary>
    '''bti_siguiente control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_siguiente As Global.controles.BotonImagen

    '''<summary>
    '''Panel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_contrato control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_contrato As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_contrato control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_contrato As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_tercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_sucursal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_sucursal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_sucursal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_zona control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_zona As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_zona control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_familia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_familia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_familia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_modelo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_modelo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_catalogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_catalogo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_version control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_version As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_version control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_version As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_equipo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_equipo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_serial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_serial As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_serial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_serial As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_garantia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_garantia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_id_estadoEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_estadoEquipo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_estadoEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_estadoEquipo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_id_tercero_servicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_id_tercero_servicio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tercero_servicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tercero_servicio As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_comprador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_comprador As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_comprador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_comprador As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_reporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_reporte As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chb_reporte control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_reporte As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_centroCosto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_centroCosto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_centroCosto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_centroCosto As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''bti_buscar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_buscar As Global.controles.BotonImagen

    '''<summary>
    '''pnl_grilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_grilla As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_numEquipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_numEquipos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drpNumeroRegistros control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpNumeroRegistros As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''grd_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_equipo As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''bti_agregar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_agregar As Global.controles.BotonImagen
End Class
End Namespace
