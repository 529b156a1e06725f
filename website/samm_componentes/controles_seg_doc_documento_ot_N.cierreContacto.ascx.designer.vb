Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot_N
    Inherits Global.website.samm_web.formularioASCX

    '''<summary>
    '''Control lbl_fechaGarantia_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaGarantia_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaGarantia_ff_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaGarantia_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaGarantia_ff_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaGarantia_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fechaGarantia_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaGarantia_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control fec_fechaGarantia_ff_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaGarantia_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_fechaCierre_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaCierre_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaCierre_ff_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaCierre_ff_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fechaCierre_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaCierre_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control fec_fechaCierre_ff_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_id_zona.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_zona.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_documento_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_documento_ot As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_documento_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_documento_ot As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_documento_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_documento_ot As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_ComentarioCancelada.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_ComentarioCancelada As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_ComentarioCancelada.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_ComentarioCancelada As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_Comentarios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_Comentarios As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_Comentarios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_Comentarios As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_trabajos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_trabajos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_trabajos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_trabajos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_recomendaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recomendaciones As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_recomendaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_recomendaciones As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_compromisos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_compromisos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_compromisos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_compromisos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_porcentajeCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeCliente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeCliente_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeCliente_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeCliente_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeCliente_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_porcentajeCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeCliente As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_porcentajeCliente_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeCliente_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control ftb_porcentajeCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeCliente As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control ftb_porcentajeCliente_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeCliente_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_porcentajeDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeDistribuidor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeDistribuidor_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeDistribuidor_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeDistribuidor_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeDistribuidor_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_porcentajeDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeDistribuidor As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_porcentajeDistribuidor_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeDistribuidor_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control ftb_porcentajeDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeDistribuidor As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control ftb_porcentajeDistribuidor_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeDistribuidor_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_porcentajeFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeFabricante As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeFabricante_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeFabricante_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_porcentajeFabricante_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeFabricante_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_porcentajeFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeFabricante As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control txt_porcentajeFabricante_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeFabricante_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control ftb_porcentajeFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeFabricante As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control ftb_porcentajeFabricante_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_porcentajeFabricante_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_segunTempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_segunTempario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_segunTempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_segunTempario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control lbl_distribuyeCentros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_distribuyeCentros As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_distribuyeCentros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_distribuyeCentros As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control lbl_id_motivoCancelacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_motivoCancelacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_motivoCancelacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_motivoCancelacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control Label1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control busContactos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents busContactos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''Control lbl_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_contacto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_contacto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_contacto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_cargo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cargo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_cargo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_cargo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_direccionUbicacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_direccionUbicacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_direccionUbicacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_direccionUbicacion As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_telefono As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_fax.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fax As Global.System.Web.UI.WebControls.Label

End Class
End Namespace
