Namespace samm_componentes
    Partial Public Class controles_seg_equ_campana
        
        '''<summary>
        '''Control pan_formulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
        
        '''<summary>
        '''Control ToggleButtonExtender1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
        
        '''<summary>
        '''Control lbl_estadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control chb_ayudaCampo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
        
        '''<summary>
        '''Control lbl_campana.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_campana As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_campana.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents txt_campana As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control rfv_campana.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents rfv_campana As Global.System.Web.UI.WebControls.RequiredFieldValidator
        
        '''<summary>
        '''Control lbl_campana_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_campana_codigo As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_campana_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents txt_campana_codigo As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control lbl_id_tercero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control bus_tercero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
        
        '''<summary>
        '''Control lbl_id_catalogo_tempario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_id_catalogo_tempario As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control bus_catalogo_tempario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents bus_catalogo_tempario As Global.website.samm_controles.controles_busquedaAvanzada
        
        '''<summary>
        '''Control lbl_detalleCampana.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_detalleCampana As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control txt_detalleCampana.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents txt_detalleCampana As Global.website.samm_controles.controles_general_textoAvanzado
        
        '''<summary>
        '''Control lbl_fechaInicio_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechaInicio_ff As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_fechaInicio_ff_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechaInicio_ff_busDesde As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_fechaInicio_ff_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechaInicio_ff_busA As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control fec_fechaInicio_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents fec_fechaInicio_ff As Global.website.samm_controles.controles_general_fechaAvanzada
        
        '''<summary>
        '''Control fec_fechaInicio_ff_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents fec_fechaInicio_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
        
        '''<summary>
        '''Control lbl_fechafin_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechafin_ff As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_fechafin_ff_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechafin_ff_busDesde As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control lbl_fechafin_ff_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_fechafin_ff_busA As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control fec_fechafin_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents fec_fechafin_ff As Global.website.samm_controles.controles_general_fechaAvanzada
        
        '''<summary>
        '''Control fec_fechafin_ff_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents fec_fechafin_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
        
        '''<summary>
        '''Control lbl_activo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents lbl_activo As Global.System.Web.UI.WebControls.Label
        
        '''<summary>
        '''Control rbl_activo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents rbl_activo As Global.System.Web.UI.WebControls.RadioButtonList
        
        '''<summary>
        '''Control rfv_activo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents rfv_activo As Global.System.Web.UI.WebControls.RequiredFieldValidator
        
        '''<summary>
        '''Control vlsFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
        
        '''<summary>
        '''Control imbGuardar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents imbGuardar As Global.controles.BotonImagen
        
        '''<summary>
        '''Control hddEstadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
        
        '''<summary>
        '''Control Bocadillo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Modificar la ubicación del campo declarándolo en el archivo de diseñador.
        '''</remarks>
        Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
    End Class
End Namespace
