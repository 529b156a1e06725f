Namespace samm_componentes
Partial Public Class controles_seg_ter_tercero_N

    '''<summary>
    '''Control pan_formulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control ToggleButtonExtender1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

    '''<summary>
    '''Control lbl_estadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control chb_ayudaCampo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control lbl_esProspecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esProspecto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esProspecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esProspecto As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esProspecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esProspecto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_tercero As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_tercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_tercero As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_tercero_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tercero_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_tercero_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_tercero_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_id_zona.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_zona.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_estadoTercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_estadoTercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_estadoTercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_estadoTercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_listaprecios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_listaprecios As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_listaprecios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_listaprecios As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''Control lbl_id_naturalezaTercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_naturalezaTercero As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_naturalezaTercero.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_naturalezaTercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_sector.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_sector As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_sector.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_sector As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''Control lbl_tercero_nit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tercero_nit As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_tercero_nit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_tercero_nit As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_tercero_nit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_tercero_nit As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control rev_nit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rev_nit As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''Control lbl_direccion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_direccion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_direccion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_direccion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_direccion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_direccion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_contacto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_contacto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_contacto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_contacto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_telefono.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_telefono As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_fax.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fax As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_fax.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_fax As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_email.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_email.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_website.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_website As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_website.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_website As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_representante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_representante As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_representante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_representante As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_notas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_notas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_notas As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_tercero_nombreCorto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tercero_nombreCorto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_tercero_nombreCorto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_tercero_nombreCorto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_tercero_nombreCorto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_tercero_nombreCorto As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_esCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esCliente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esCliente As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esCliente As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_esProveedor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esProveedor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esProveedor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esProveedor As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esProveedor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esProveedor As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_esTransportador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esTransportador As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esTransportador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esTransportador As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esTransportador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esTransportador As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_esFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esFabricante As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esFabricante As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esFabricante As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_esEmpresaPropia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_esEmpresaPropia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rbl_esEmpresaPropia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_esEmpresaPropia As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Control rfv_esEmpresaPropia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_esEmpresaPropia As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_clasificacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_clasificacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_clasificacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_clasificacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control tr_crearDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tr_crearDocumento As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''Control lbl_crearCotizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_crearCotizacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_subtipoCotizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_subtipoCotizacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control vlsFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo movido del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
End Class
End Namespace
