Option Strict On
Option Explicit On

Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX
    
    '''<summary>
    '''Control lbl_tituloPagina.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control Tabs.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs
    
    '''<summary>
    '''Control mvw_modulos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mvw_modulos As Global.System.Web.UI.WebControls.MultiView
    
    '''<summary>
    '''Control svw_gen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_gen As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_nivelXDefecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_nivelXDefecto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_nivelXDefecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_nivelXDefecto As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_decimalesPrecio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_decimalesPrecio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_decimalesPrecio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_decimalesPrecio As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_decimalesFloat.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_decimalesFloat As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_decimalesFloat.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_decimalesFloat As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_sincronizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_sincronizacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_sincronizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_sincronizacion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_validacionNit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_validacionNit As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_validacionNit.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_validacionNit As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_expresionURL.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_expresionURL As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_expresionURL.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_expresionURL As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_calidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calidad As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_calidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_calidad As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_arhivosEnBD.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_arhivosEnBD As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_arhivosEnBD.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_arhivosEnBD As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lnkMigrar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnkMigrar As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''Control lbl_mapeoMimesRegistro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mapeoMimesRegistro As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_mapeoMimeRegistro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_mapeoMimeRegistro As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_horaServidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaServidor As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_horaServidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_horaServidor As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_urlPbi.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_urlPbi As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_urlPbi.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_urlPbi As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_textoAvisoCookies.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_textoAvisoCookies As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control hyp_RutaArchivo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hyp_RutaArchivo As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''Control lbl_archivo_noencontrado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivo_noencontrado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control btn_guardarGeneral.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarGeneral As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_seg.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_seg As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_minutosConsumidos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_minutosConsumidos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_minutosCon.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_minutosCon As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_minutosDisponibles.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_minutosDisponibles As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_minutosDis.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_minutosDis As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_claveExigeMayusculas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveExigeMayusculas As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_claveExigeMayusculas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_claveExigeMayusculas As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_claveExigeNumeros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveExigeNumeros As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_claveExigeNumeros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_claveExigeNumeros As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_claveExigeSimbolos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveExigeSimbolos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_claveExigeSimbolos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_claveExigeSimbolos As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_claveObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveObligatorio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_claveObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_claveObligatorio As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_claveLongitudMinima.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveLongitudMinima As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_claveLongitudMinima.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_claveLongitudMinima As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_claveDiasExpiracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_claveDiasExpiracion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_claveDiasExpiracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_claveDiasExpiracion As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_minutosSesion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_minutosSesion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_minutosSesion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_minutosSesion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_minutosSesion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_minutosSesion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_perfilTecnicoExterno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_perfilTecnicoExterno As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_perfilTecnicoExterno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_perfilTecnicoExterno As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_cargoTecnicoExterno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cargoTecnicoExterno As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_cargoTecnicoExterno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_cargoTecnicoExterno As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control btn_guardarSeguridad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarSeguridad As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_ort.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_ort As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_recargoNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recargoNocturno As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_recargoNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_recargoNocturno As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentaje1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentaje1 As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_recargoNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_recargoNocturno As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_recargoFestivo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recargoFestivo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_recargoFestivo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_recargoFestivo As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentaje2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentaje2 As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_recargoFestivo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_recargoFestivo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_recargoSabado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recargoSabado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_recargoSabado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_recargoSabado As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje3.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentaje3.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentaje3 As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_recargoSabado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_recargoSabado As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_horaInicioNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaInicioNocturno As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_horaInicioNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaInicioNocturno As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control mev_horaInicioNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mev_horaInicioNocturno As Global.AjaxControlToolkit.MaskedEditValidator
    
    '''<summary>
    '''Control mee_horaInicioNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mee_horaInicioNocturno As Global.AjaxControlToolkit.MaskedEditExtender
    
    '''<summary>
    '''Control rfv_horaInicioNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_horaInicioNocturno As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_horaFinNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaFinNocturno As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_horaFinNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaFinNocturno As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control mev_horaFinNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mev_horaFinNocturno As Global.AjaxControlToolkit.MaskedEditValidator
    
    '''<summary>
    '''Control mee_horaFinNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mee_horaFinNocturno As Global.AjaxControlToolkit.MaskedEditExtender
    
    '''<summary>
    '''Control rfv_horaFinNocturno.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_horaFinNocturno As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_reportesNumerados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_reportesNumerados As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_reportesNumerados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_reportesNumerados As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_cierreEvaluacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cierreEvaluacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_cierreEvaluacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_cierreEvaluacion As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_horaInicioProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaInicioProgramacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_horaInicioProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaInicioProgramacion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control mev_horaInicioProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mev_horaInicioProgramacion As Global.AjaxControlToolkit.MaskedEditValidator
    
    '''<summary>
    '''Control mee_horaInicioProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mee_horaInicioProgramacion As Global.AjaxControlToolkit.MaskedEditExtender
    
    '''<summary>
    '''Control rfv_horaInicioProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_horaInicioProgramacion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_horaFinProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaFinProgramacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_horaFinProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horaFinProgramacion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control mev_horaFinProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mev_horaFinProgramacion As Global.AjaxControlToolkit.MaskedEditValidator
    
    '''<summary>
    '''Control mee_horaFinProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mee_horaFinProgramacion As Global.AjaxControlToolkit.MaskedEditExtender
    
    '''<summary>
    '''Control rfv_horaFinProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_horaFinProgramacion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_cobroActividadHora.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cobroActividadHora As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_cobroActividadHora.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_cobroActividadHora As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_subtipoPreliquidacionCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_subtipoPreliquidacionCliente As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_preliquidacionCliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_preliquidacionCliente As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Control lbl_subtipoPreliquidacionDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_subtipoPreliquidacionDistribuidor As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_preliquidacionDistribuidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_preliquidacionDistribuidor As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Control lbl_subtipoPreliquidacionFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_subtipoPreliquidacionFabricante As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_preliquidacionFabricante.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_preliquidacionFabricante As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Control lbl_salariominimo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_salariominimo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_salariominimo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_salariominimo As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_peso.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_peso As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_aprobarAlCrearOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_aprobarAlCrearOT As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_aprobarAlCrearOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_aprobarAlCrearOT As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_costeoGastos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_costeoGastos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_costeogastos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_costeogastos As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_consolidaPreliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_consolidaPreliquidacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_consolidaPreliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_consolidaPreliquidacion As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_horaEvento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horaEvento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control fec_horaEvento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_horaEvento As Global.website.samm_controles.controles_general_fechaAvanzada
    
    '''<summary>
    '''Control lbl_duracionProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_duracionProgramacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_duracionProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_duracionProgramacion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control ftb_duracionProgramacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_duracionProgramacion As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control lbl_cerrarOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cerrarOT As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_cerrarOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_cerrarOT As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_taxonomia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_taxonomia As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_usarTaxonomia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_usarTaxonomia As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_canOtHome.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_canOtHome As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_canOtHome.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_canOtHome As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_controldeTiempos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_controldeTiempos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_usarControlTiempo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_usarControlTiempo As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_textoEnriquecido.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_textoEnriquecido As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_textoEnriquecido.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_textoEnriquecido As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_campoTecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_campoTecnico As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_campoTecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_campoTecnico As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_seccionesreporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_seccionesreporte As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_seccionesreporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_seccionesreporte As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_preferenciaDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_preferenciaDocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_preferenciaDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_preferenciaDocumento As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_registrosEnCheckList.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_registrosEnCheckList As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_registrosEnCheckList.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_registrosEnCheckList As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control validardorchecks.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents validardorchecks As Global.System.Web.UI.WebControls.RegularExpressionValidator
    
    '''<summary>
    '''Control lbl_EquiposPorTercerocomprador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_EquiposPorTercerocomprador As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_EquiposPorTercerocomprador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_EquiposPorTercerocomprador As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_enlazarSugeridosOTOrigen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_enlazarSugeridosOTOrigen As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_enlazarSugeridosOTOrigen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_enlazarSugeridosOTOrigen As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_variablesSeccion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_variablesSeccion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_campoVariables.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_campoVariables As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_motivoCancelacionObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_motivoCancelacionObligatorio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_motivoCancelacionObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_motivoCancelacionObligatorio As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_mensajeOt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensajeOt As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control btn_guardarOTS.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarOTS As Global.controles.BotonImagen
    
    '''<summary>
    '''Control vls_ort.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vls_ort As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''Control svw_doc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_doc As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_diasAlarmaCotizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_diasAlarmaCotizaciones As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_diasAlarmaCotizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_diasAlarmaCotizaciones As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rgv_diasAlarmaCotizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_diasAlarmaCotizaciones As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_diasAlarmaCotizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_diasAlarmaCotizaciones As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_porcentajeAdministracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeAdministracion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_porcentajeAdministracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeAdministracion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje4.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje4 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentajeAdministracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentajeAdministracion As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_porcentajeAdministracion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_porcentajeAdministracion As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_porcentajeImprevistos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeImprevistos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_porcentajeImprevistos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeImprevistos As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje5.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje5 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentajeImprevistos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentajeImprevistos As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_porcentajeImprevistos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_porcentajeImprevistos As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_porcentajeUtilidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentajeUtilidad As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_porcentajeUtilidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_porcentajeUtilidad As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_porcentaje6.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_porcentaje6 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rgv_porcentajeUtilidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_porcentajeUtilidad As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_porcentajeUtilidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_porcentajeUtilidad As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_costearValorIngreso.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_costearValorIngreso As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_costearValorIngreso.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_costearValorIngreso As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_archivositemsCotizados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivositemsCotizados As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_archivositemsCotizados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_archivositemsCotizados As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_CotClientesAsociados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_CotClientesAsociados As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_CotClientesAsociados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_CotClientesAsociados As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_administrarContactosXJerarquia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_administrarContactosXJerarquia As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_administrarContactosXJerarquia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_administrarContactosXJerarquia As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_crearDocAtributoObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_crearDocAtributoObligatorio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rdb_crearDocAtributoObligatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdb_crearDocAtributoObligatorio As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_encabezadoPreliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_encabezadoPreliquidacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_encabezadoPreliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_encabezadoPreliquidacion As Global.website.samm_controles.controles_general_textoAvanzado
    
    '''<summary>
    '''Control lbl_validezCOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_validezCOT As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_validezCOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_validezCOT As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_devolverElemento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_devolverElemento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rdb_devolverElemento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdb_devolverElemento As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_recordatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordatorio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rdb_recordatorio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rdb_recordatorio As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_usarSoporteItem.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_usarSoporteItem As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_usarSoporteItem.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_usarSoporteItem As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_servicioProspecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_servicioProspecto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_servicioProspecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_servicioProspecto As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_hilosConversacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_hilosConversacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_hilosConversacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_hilosConversacion As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_calcularMargen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calcularMargen As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_calcularMargen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_calcularMargen As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control btn_guardarDocumentos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarDocumentos As Global.controles.BotonImagen
    
    '''<summary>
    '''Control vls_doc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vls_doc As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''Control svw_cat.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_cat As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_estrategiaCosto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_estrategiaCosto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_estrategiaCosto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_estrategiaCosto As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_manejaAlmacen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_manejaAlmacen As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_manejaAlmacen.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_manejaAlmacen As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_facturaTodo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_facturaTodo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_facturaTodo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_facturaTodo As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposActividades.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposActividades As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control cbl_campoActividades.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_campoActividades As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control btn_guardarCatalogo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarCatalogo As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_con.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_con As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_equipomascontrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_equipomascontrato As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_equipomascontrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_equipomascontrato As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_diasAlarmaContratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_diasAlarmaContratos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_diasAlarmaContratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_diasAlarmaContratos As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rgv_diasAlarmaContratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_diasAlarmaContratos As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control rfv_diasAlarmaContratos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_diasAlarmaContratos As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_actualizarVisitas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_actualizarVisitas As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_actualizarVisitas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_actualizarVisitas As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_diasDisponibles.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_diasDisponibles As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_diasDisponibles.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_diasDisponibles As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_vistaContrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_vistaContrato As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chl_opcioncontrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chl_opcioncontrato As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_crearUsuarioCon.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_crearUsuarioCon As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chk_crearUsuarioCon.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chk_crearUsuarioCon As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_bloquarCamposOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_bloquarCamposOT As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_bloquarCamposOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_bloquarCamposOT As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control btn_guardarContrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarContrato As Global.controles.BotonImagen
    
    '''<summary>
    '''Control vls_con.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vls_con As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''Control svw_misEmpresas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_misEmpresas As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_crearcontactosuc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_crearcontactosuc As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chk_crearcontactosuc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chk_crearcontactosuc As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_sucursales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_sucursales As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_terceros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_terceros As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control bti_agregar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_agregar As Global.controles.BotonImagen
    
    '''<summary>
    '''Control grd_sucursales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_sucursales As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''Control btn_guardarSucursal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarSucursal As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_otros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_otros As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_rendirViewState.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_rendirViewState As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_rendirViewState.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_rendirViewState As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_rendirViewState.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_rendirViewState As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_registrosDrop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_registrosDrop As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_registrosDrop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_registrosDrop As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_registrosDrop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_registrosDrop As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control rgv_registrosDrop.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rgv_registrosDrop As Global.System.Web.UI.WebControls.RangeValidator
    
    '''<summary>
    '''Control lbl_correoServidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_correoServidor As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_correoServidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_correoServidor As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_correoServidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_correoServidor As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_correoRemitente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_correoRemitente As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_correoRemitente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_correoRemitente As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_correoRemitente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_correoRemitente As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_correoCertificado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_correoCertificado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_correoCertificado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_correoCertificado As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control rfv_correoCertificado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_correoCertificado As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_correoPuerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_correoPuerto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_correoPuerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_correoPuerto As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_correoPuerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_correoPuerto As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_correoCredenciales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_correoCredenciales As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_correoCredenciales.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_correoCredenciales As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_servidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_servidor As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_servidor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_servidor As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_puerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_puerto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_puerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_puerto As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control ftb_puerto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ftb_puerto As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control lbl_usuario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_usuario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_usuario As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_clave.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_clave As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_clave.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_clave As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_dominio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_dominio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_dominio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_dominio As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_tiempoejecucion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tiempoejecucion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_tiempoejecucion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_tiempoejecucion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_caracterBusquedaMultiple.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_caracterBusquedaMultiple As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_caracterBusquedaMultiple.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_caracterBusquedaMultiple As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control btn_guardarOtros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarOtros As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_mobile.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_mobile As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_recordarComentarios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordarComentarios As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rad_recordarComentarios.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rad_recordarComentarios As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_recordarRecomendaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_recordarRecomendaciones As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rad_recordarRecomendaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rad_recordarRecomendaciones As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_formatoSolicitud.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_formatoSolicitud As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_formatoSol.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_formatoSol As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_formatoOt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_formatoOt As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_formatoOt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_formatoOt As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control btn_guardarMobile.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarMobile As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svm_alquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svm_alquiler As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_reservarequalq.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_reservarequalq As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_reservarequalq.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_reservarequalq As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_efectuarAlquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_efectuarAlquiler As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_efectuarAlquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_efectuarAlquiler As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_detalleliquidacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_detalleliquidacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_detalleliquidaicon.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_detalleliquidaicon As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_bodegaperdidos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_bodegaperdidos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_bodegaPerdidos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_bodegaPerdidos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Control btn_alquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_alquiler As Global.controles.BotonImagen
    
    '''<summary>
    '''Control svw_param.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents svw_param As Global.System.Web.UI.WebControls.View
    
    '''<summary>
    '''Control lbl_camposEquipos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposEquipos As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposEquipos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposEquipos As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposSolicitud.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposSolicitud As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposSolicitud.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposSolicitud As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposOT As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposOT.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposOT As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposOC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposOC As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposOC.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposOC As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposSolFormn.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposSolFormn As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposSolFormn.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposSolFormn As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_camposALQ.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_camposALQ As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_camposALQ.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_camposALQ As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control btn_guardarParametros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_guardarParametros As Global.controles.BotonImagen
    
    '''<summary>
    '''Control ValidationSummary1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''Control popup1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents popup1 As Global.website.samm_controles.controles_general_popup
End Class
End Namespace
