Option Strict On
Option Explicit On


Namespace samm_web
Partial Public Class forms_seg_asignarTurnos

    '''<summary>
    '''lbl_titulo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_titulo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Calendario4meses1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Calendario4meses1 As Global.website.controles_general_calendario

    '''<summary>
    '''popInterno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents popInterno As Global.website.samm_controles.controles_general_popup

    '''<summary>
    '''panTabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panTabla As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Inc_seleccionarOT1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Inc_seleccionarOT1 As Global.website.samm_componentes.controles_ort_inc_seleccionarOT

    '''<summary>
    '''busquedaOtProgramacion1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents busquedaOtProgramacion1 As Global.website.samm_componentes.controles_ort_inc_busquedaOtProgramacion

    '''<summary>
    '''Image1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Image1 As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Inc_seleccionarTecnico1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Inc_seleccionarTecnico1 As Global.website.samm_componentes.controles_ort_inc_seleccionarTecnico

    '''<summary>
    '''imbAceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbAceptar As Global.controles.BotonImagen

    '''<summary>
    '''colTecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents colTecnicos As Global.AjaxControlToolkit.CollapsiblePanelExtender

    '''<summary>
    '''SliderExtender1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SliderExtender1 As Global.AjaxControlToolkit.SliderExtender

    '''<summary>
    '''TextBox1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''FechaAvanzada1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FechaAvanzada1 As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''btiDisponibilidades control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiDisponibilidades As Global.controles.BotonImagen

    '''<summary>
    '''btiProgramacionAutomatica control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiProgramacionAutomatica As Global.controles.BotonImagen

    '''<summary>
    '''btiImprimir control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiImprimir As Global.controles.BotonImagen

    '''<summary>
    '''btnEliminar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnEliminar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_horarioLaboralNormal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_horarioLaboralNormal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chb_calendarioCompleto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_calendarioCompleto As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkNoDisponibles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkNoDisponibles As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkDisponibles control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkDisponibles As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkProgramadas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkProgramadas As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chkReportadas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkReportadas As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''hddIdProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddIdProgramacion As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hddDatosHueco control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddDatosHueco As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''lnkSeleccionarProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnkSeleccionarProgramacion As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnk_seleccionarBlanco control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_seleccionarBlanco As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''hddFecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hddFecha As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''lnk_fecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_fecha As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''grvSemana control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grvSemana As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
