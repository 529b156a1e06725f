Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_paginaInicio_apariencia
    
    '''<summary>
    '''Control lbl_calendario0.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calendario0 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_vertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_vertical As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_calendario1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calendario1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_horizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_horizontal As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control Label1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_calendario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calendario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chbOpcionescalendario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chbOpcionescalendario As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_calendario2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calendario2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_ancho.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_ancho As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_calendario3.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_calendario3 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_calendOrg.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_calendOrg As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control chb_mostrarResumenHoras.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_mostrarResumenHoras As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_programacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_programacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_programacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_programacion As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_cronograma.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cronograma As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_cronograma.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_cronograma As Global.System.Web.UI.WebControls.CheckBoxList
    
    '''<summary>
    '''Control lbl_subtiposDEfecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_subtiposDEfecto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_ot As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_ot As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_sol.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_sol As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_sol.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_sol As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_oc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_oc As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_oc.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_oc As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_requisicion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_requisicion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_requisicion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_requisicion As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_entrada.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_entrada As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_entrada.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_entrada As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_salida.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_salida As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_salida.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_salida As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_traslado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_traslado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_traslado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_traslado As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_cotizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cotizacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_cotizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_cotizacion As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_alquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_alquiler As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_alquiler.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_alquiler As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control chbAutoFoco.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chbAutoFoco As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control chbEdicion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chbEdicion As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_tituloReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloReporte As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_reporteTecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_reporteTecnico As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drd_Reportetecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drd_Reportetecnico As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control chbIngresarNuevoReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chbIngresarNuevoReporte As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_cambiarUrlReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cambiarUrlReporte As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_urlReporte.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_urlReporte As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_tituloContrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloContrato As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_documentoOt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_documentoOt As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_documentoOt.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_documentoOt As Global.website.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_consultaVisita.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_consultaVisita As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_consultaVisita.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_consultaVisita As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_tituloItemdocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloItemdocumento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_codigoItem.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_codigoItem As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_codigoItem.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_codigoItem As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control tbl_tecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_tecnico As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''Control lbl_homeTecnico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_homeTecnico As Global.System.Web.UI.WebControls.Label
    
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
    '''Control lbl_graficar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_graficar As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_estiloGrafico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_estiloGrafico As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_grafica.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_grafica As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control drp_estiloGrafico.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_estiloGrafico As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_inicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_inicio As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_inicio2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_inicio2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_grafica2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_grafica2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control dpr_inicio.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents dpr_inicio As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lbl_documento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_documento As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_vercerrados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_vercerrados As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_vercerrados.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_vercerrados As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_exportarpdf.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_exportarpdf As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_descargarpdf.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_descargarpdf As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_suguerirHorometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_suguerirHorometro As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_suguerirHorometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rbl_suguerirHorometro As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control imbAceptarIniciar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbAceptarIniciar As Global.controles.BotonImagen
    
    '''<summary>
    '''Control btn_eliminar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_eliminar As Global.controles.BotonImagen
End Class
End Namespace
