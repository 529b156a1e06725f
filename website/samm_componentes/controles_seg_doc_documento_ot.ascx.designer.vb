Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits Global.website.samm_web.formularioASCX

    '''<summary>
    '''lbl_fechaGarantia_ff control.
    '''</summary>
    Protected WithEvents lbl_fechaGarantia_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaGarantia_ff_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fechaGarantia_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaGarantia_ff_busA control.
    '''</summary>
    Protected WithEvents lbl_fechaGarantia_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaGarantia_ff control.
    '''</summary>
    Protected WithEvents fec_fechaGarantia_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fechaGarantia_ff_bus control.
    '''</summary>
    Protected WithEvents fec_fechaGarantia_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fechaCierre_ff control.
    '''</summary>
    Protected WithEvents lbl_fechaCierre_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaCierre_ff_busDesde control.
    '''</summary>
    Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaCierre_ff_busA control.
    '''</summary>
    Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaCierre_ff control.
    '''</summary>
    Protected WithEvents fec_fechaCierre_ff As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fechaCierre_ff_bus control.
    '''</summary>
    Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_id_zona control.
    '''</summary>
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_zona control.
    '''</summary>
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_id_tercero control.
    '''</summary>
    Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tercero control.
    '''</summary>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_documento_ot control.
    '''</summary>
    Protected WithEvents lbl_documento_ot As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_documento_ot control.
    '''</summary>
    Protected WithEvents txt_documento_ot As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_documento_ot control.
    '''</summary>
    Protected WithEvents rfv_documento_ot As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_ComentarioCancelada control.
    '''</summary>
    Protected WithEvents lbl_ComentarioCancelada As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_ComentarioCancelada control.
    '''</summary>
    Protected WithEvents txt_ComentarioCancelada As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_Comentarios control.
    '''</summary>
    Protected WithEvents lbl_Comentarios As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_Comentarios control.
    '''</summary>
    Protected WithEvents txt_Comentarios As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_trabajos control.
    '''</summary>
    Protected WithEvents lbl_trabajos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_trabajos control.
    '''</summary>
    Protected WithEvents txt_trabajos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_recomendaciones control.
    '''</summary>
    Protected WithEvents lbl_recomendaciones As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_recomendaciones control.
    '''</summary>
    Protected WithEvents txt_recomendaciones As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_compromisos control.
    '''</summary>
    Protected WithEvents lbl_compromisos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_compromisos control.
    '''</summary>
    Protected WithEvents txt_compromisos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_porcentajeCliente control.
    '''</summary>
    Protected WithEvents lbl_porcentajeCliente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeCliente_busDesde control.
    '''</summary>
    Protected WithEvents lbl_porcentajeCliente_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeCliente_busA control.
    '''</summary>
    Protected WithEvents lbl_porcentajeCliente_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_porcentajeCliente control.
    '''</summary>
    Protected WithEvents txt_porcentajeCliente As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_porcentajeCliente_bus control.
    '''</summary>
    Protected WithEvents txt_porcentajeCliente_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_porcentajeCliente control.
    '''</summary>
    Protected WithEvents ftb_porcentajeCliente As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_porcentajeCliente_bus control.
    '''</summary>
    Protected WithEvents ftb_porcentajeCliente_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_porcentajeDistribuidor control.
    '''</summary>
    Protected WithEvents lbl_porcentajeDistribuidor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeDistribuidor_busDesde control.
    '''</summary>
    Protected WithEvents lbl_porcentajeDistribuidor_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeDistribuidor_busA control.
    '''</summary>
    Protected WithEvents lbl_porcentajeDistribuidor_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_porcentajeDistribuidor control.
    '''</summary>
    Protected WithEvents txt_porcentajeDistribuidor As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_porcentajeDistribuidor_bus control.
    '''</summary>
    Protected WithEvents txt_porcentajeDistribuidor_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_porcentajeDistribuidor control.
    '''</summary>
    Protected WithEvents ftb_porcentajeDistribuidor As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_porcentajeDistribuidor_bus control.
    '''</summary>
    Protected WithEvents ftb_porcentajeDistribuidor_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_porcentajeFabricante control.
    '''</summary>
    Protected WithEvents lbl_porcentajeFabricante As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeFabricante_busDesde control.
    '''</summary>
    Protected WithEvents lbl_porcentajeFabricante_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_porcentajeFabricante_busA control.
    '''</summary>
    Protected WithEvents lbl_porcentajeFabricante_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_porcentajeFabricante control.
    '''</summary>
    Protected WithEvents txt_porcentajeFabricante As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txt_porcentajeFabricante_bus control.
    '''</summary>
    Protected WithEvents txt_porcentajeFabricante_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_porcentajeFabricante control.
    '''</summary>
    Protected WithEvents ftb_porcentajeFabricante As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''ftb_porcentajeFabricante_bus control.
    '''</summary>
    Protected WithEvents ftb_porcentajeFabricante_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_segunTempario control.
    '''</summary>
    Protected WithEvents lbl_segunTempario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_segunTempario control.
    '''</summary>
    Protected WithEvents rbl_segunTempario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_distribuyeCentros control.
    '''</summary>
    Protected WithEvents lbl_distribuyeCentros As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_distribuyeCentros control.
    '''</summary>
    Protected WithEvents rbl_distribuyeCentros As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_id_motivoCancelacion control.
    '''</summary>
    Protected WithEvents lbl_id_motivoCancelacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_motivoCancelacion control.
    '''</summary>
    Protected WithEvents bus_motivoCancelacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_usuarioAsignado control.
    '''</summary>
    Protected WithEvents lbl_usuarioAsignado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''busUsuarioAsignado control.
    '''</summary>
    Protected WithEvents busUsuarioAsignado As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''busContactos control.
    '''</summary>
    Protected WithEvents busContactos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_contacto control.
    '''</summary>
    Protected WithEvents lbl_contacto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_contacto control.
    '''</summary>
    Protected WithEvents txt_contacto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_contacto control.
    '''</summary>
    Protected WithEvents rfv_contacto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_cargo control.
    '''</summary>
    Protected WithEvents lbl_cargo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_cargo control.
    '''</summary>
    Protected WithEvents txt_cargo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rvf_cargo control.
    '''</summary>
    Protected WithEvents rvf_cargo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_direccionUbicacion control.
    '''</summary>
    Protected WithEvents lbl_direccionUbicacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_direccionUbicacion control.
    '''</summary>
    Protected WithEvents txt_direccionUbicacion As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''lbl_telefono control.
    '''</summary>
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label

End Class
End Namespace
