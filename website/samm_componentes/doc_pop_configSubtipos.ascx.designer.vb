Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_configSubtipos

  '''<summary>
  '''Control lbl_tipoLectura.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents lbl_tipoLectura As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''Control bus_subtipoLectura.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents bus_subtipoLectura As Global.website.samm_controles.controles_busquedaAvanzada

  '''<summary>
  '''Control grv_Subtipos.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents grv_Subtipos As Global.System.Web.UI.WebControls.GridView

  '''<summary>
  '''Control bti_aceptar.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents bti_aceptar As Global.controles.BotonImagen

  '''<summary>
  '''Control btnEliminar.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents btnEliminar As Global.controles.BotonImagen

  '''<summary>
  '''Control lbl_mensaje.
  '''</summary>
  '''<remarks>
  '''Campo generado automáticamente.
  '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
  '''</remarks>
  Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
