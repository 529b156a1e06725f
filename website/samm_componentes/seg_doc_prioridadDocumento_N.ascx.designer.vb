Namespace samm_componentes
    
    Partial Public Class controles_seg_doc_prioridadDocumento_N
        
        '''<summary>
        '''Control pan_formulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
        
        '''<summary>
        '''Control ToggleButtonExtender1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
        
        '''<summary>
        '''Control lbl_estadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control chb_ayudaCampo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
        
        '''<summary>
        '''Control lbl_prioridadDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_prioridadDocumento As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_prioridadDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_prioridadDocumento As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control rfv_prioridadDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_prioridadDocumento As Global.System.Web.UI.WebControls.RequiredFieldValidator
        
        '''<summary>
        '''Control lbl_prioridadDocumento_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_prioridadDocumento_codigo As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_prioridadDocumento_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_prioridadDocumento_codigo As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control lbl_tiempoRespuesta.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_tiempoRespuesta As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_tiempoRespuesta_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_tiempoRespuesta_busDesde As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_tiempoRespuesta_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_tiempoRespuesta_busA As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_tiempoRespuesta.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_tiempoRespuesta As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control txt_tiempoRespuesta_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_tiempoRespuesta_bus As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control rfv_tiempoRespuesta.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_tiempoRespuesta As Global.System.Web.UI.WebControls.RequiredFieldValidator
        
        '''<summary>
        '''Control ftb_tiempoRespuesta.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_tiempoRespuesta As Global.AjaxControlToolkit.FilteredTextBoxExtender
        
        '''<summary>
        '''Control ftb_tiempoRespuesta_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_tiempoRespuesta_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
        
        '''<summary>
        '''Control lbl_id_tipoDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tipoDocumento As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control bus_tipoDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_tipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
        
        '''<summary>
        '''Control lbl_id_estrategiaPrioridad.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_estrategiaPrioridad As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control bus_estrategiaPrioridad.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_estrategiaPrioridad As Global.website.samm_controles.controles_busquedaAvanzada
        
        '''<summary>
        '''Control lbl_orden.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_orden As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_orden.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_orden As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control vlsFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
        
        '''<summary>
        '''Control imbGuardar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents imbGuardar As Global.controles.BotonImagen
        
        '''<summary>
        '''Control hddEstadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
        
        '''<summary>
        '''Control Bocadillo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
    End Class
End Namespace
