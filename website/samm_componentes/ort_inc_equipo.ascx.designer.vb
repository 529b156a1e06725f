Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_ort_inc_equipo
   
   '''<summary>
   '''Control tbl_nuevaOT.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents tbl_nuevaOT As Global.System.Web.UI.HtmlControls.HtmlTable
   
   '''<summary>
   '''Control lbl_ot.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_ot As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control busOts.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents busOts As Global.website.samm_controles.controles_busquedaAvanzada
   
   '''<summary>
   '''Control lbl_equipos.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_equipos As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control bus_equipo.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada
   
   '''<summary>
   '''Control lbl_ots.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_ots As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control drp_ots.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents drp_ots As Global.System.Web.UI.WebControls.DropDownList
   
   '''<summary>
   '''Control tr_tipo_ot.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents tr_tipo_ot As Global.System.Web.UI.HtmlControls.HtmlTableRow
   
   '''<summary>
   '''Control lbl_tipo_ot.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_tipo_ot As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control bus_tipo_ots.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents bus_tipo_ots As Global.website.samm_controles.controles_busquedaAvanzada
   
   '''<summary>
   '''Control tr_nuevaOt.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents tr_nuevaOt As Global.System.Web.UI.HtmlControls.HtmlTableRow
   
   '''<summary>
   '''Control lbl_tiposervicio.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_tiposervicio As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control bus_tipoServicio.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada
   
   '''<summary>
   '''Control bti_crearOT.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents bti_crearOT As Global.controles.BotonImagen
   
   '''<summary>
   '''Control lbl_mensaje.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
   
   '''<summary>
   '''Control bti_eliminar.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents bti_eliminar As Global.controles.BotonImagen
   
   '''<summary>
   '''Control grs_otsEquipos.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents grs_otsEquipos As Global.System.Web.UI.WebControls.GridView
   
   '''<summary>
   '''Control tab_equi.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents tab_equi As Global.website.samm_controles.controles_generales_tabs
   
   '''<summary>
   '''Control ort_fallas1.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents ort_fallas1 As controles_ort_inc_fallas
   
   '''<summary>
   '''Control inc_variables.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents inc_variables As controles_ort_ort_variables
   
   '''<summary>
   '''Control ort_tiempo1.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents ort_tiempo1 As controles_ort_inc_tiempos
   
   '''<summary>
   '''Control ort_pendiente1.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents ort_pendiente1 As controles_doc_inc_pendientes
   
   '''<summary>
   '''Control ort_reporte.
   '''</summary>
   '''<remarks>
   '''Campo generado automáticamente.
   '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
   '''</remarks>
   Protected WithEvents ort_reporte As controles_ort_ort_reporteTecnico_equipo
End Class
End Namespace
