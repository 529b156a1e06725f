Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_previsualizacionReporte

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_borradores control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_borradores As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionInformacionGeneral control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionInformacionGeneral As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_reporteTerminado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_reporteTerminado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_reporteTerminadoValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_reporteTerminadoValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ultimoHorometro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ultimoHorometro As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ultimoHorometroValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ultimoHorometroValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_trabajos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trabajos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_trabajosValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trabajosValor As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_compromisos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_compromisos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_compromisosValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_compromisosValor As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_recomendaciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recomendaciones As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_recomendacionesValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_recomendacionesValor As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_altura control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_altura As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_alturaValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_alturaValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_ubicacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ubicacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_ubicacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_ubicacion As Global.controles.BotonImagen

    '''<summary>
    '''lbl_seccionProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_inicio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_inicio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_inicioValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_inicioValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fin As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_finValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_finValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_seccionActividades control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionActividades As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_actividades control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_actividades As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionActividadesAdicionales control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionActividadesAdicionales As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_actividadesAdicionales control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_actividadesAdicionales As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionChecklist control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionChecklist As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_lista control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_lista As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionNuevaProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionNuevaProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_inicioNuevaProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_inicioNuevaProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_inicioNuevaProgramacionValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_inicioNuevaProgramacionValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_finNuevaProgramacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_finNuevaProgramacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_finNuevaProgramacionValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_finNuevaProgramacionValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_seccionRepuestosPendientes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionRepuestosPendientes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_tiposDocumento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_tiposDocumento As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionRepuestosEjecutados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionRepuestosEjecutados As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_bodegas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_bodegas As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionDetalleGasto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionDetalleGasto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_detallesGasto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_detallesGasto As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionTecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionTecnicos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_tecnicos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_tecnicos As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''lbl_seccionFirma control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionFirma As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaFirma control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaFirma As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaFirmaValor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaFirmaValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''img_firma control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_firma As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''lbl_seccionAdjuntos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_seccionAdjuntos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rpt_adjuntos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rpt_adjuntos As Global.System.Web.UI.WebControls.Repeater
End Class
End Namespace
