Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_seg_gui_funcionalidad

    '''<summary>
    '''Control pan_formulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control ToggleButtonExtender1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

    '''<summary>
    '''Control lbl_estadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control chb_ayudaCampo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control lbl_funcionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_funcionalidad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_funcionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_funcionalidad As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_funcionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_funcionalidad As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_funcionalidad_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_funcionalidad_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_funcionalidad_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_funcionalidad_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_id_funcionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_funcionalidad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_funcionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_funcionalidad As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_tipoFuncionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_tipoFuncionalidad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tipoFuncionalidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tipoFuncionalidad As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_urlImagen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_urlImagen As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_urlImagen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_urlImagen As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_urlFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_urlFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_urlFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_urlFormulario As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_targetUrl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_targetUrl As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_targetUrl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_targetUrl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_url.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_url As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_url.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_url As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_toolTip.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_toolTip As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_toolTip.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_toolTip As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_esMenu.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esMenu As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esMenu.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esMenu As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esMenu.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esMenu As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_nombreControl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_nombreControl As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_nombreControl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_nombreControl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_nombreComando.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_nombreComando As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_nombreComando.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_nombreComando As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_orden.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_orden As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_orden_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_orden_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_orden_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_orden_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_orden.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_orden As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_orden_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_orden_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_orden.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_orden As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control ftb_orden.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_orden As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control ftb_orden_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_orden_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_esMVC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esMVC As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rdl_esmvc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdl_esmvc As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esmevc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esmevc As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control vlsFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo pasándola del archivo de diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
End Class
End Namespace
