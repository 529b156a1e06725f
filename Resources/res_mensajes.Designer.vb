<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class res_mensajes

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        MyBase.New
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_mensajes", GetType(res_mensajes).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property aceptar_cambiarEstado() As String
        Get
            Return ResourceManager.GetString("aceptar_cambiarEstado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualizacionSatisfactoria() As String
        Get
            Return ResourceManager.GetString("actualizacionSatisfactoria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualizaContactos() As String
        Get
            Return ResourceManager.GetString("actualizaContactos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualizarBodega() As String
        Get
            Return ResourceManager.GetString("actualizarBodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualizarBodegas() As String
        Get
            Return ResourceManager.GetString("actualizarBodegas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property advertirNoReplicaciones() As String
        Get
            Return ResourceManager.GetString("advertirNoReplicaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property agregaCatalogo() As String
        Get
            Return ResourceManager.GetString("agregaCatalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property agregarActManual() As String
        Get
            Return ResourceManager.GetString("agregarActManual", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ajustaLocal() As String
        Get
            Return ResourceManager.GetString("ajustaLocal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alqSinTarifa() As String
        Get
            Return ResourceManager.GetString("alqSinTarifa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alquilercancelado() As String
        Get
            Return ResourceManager.GetString("alquilercancelado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alquilerdespacho() As String
        Get
            Return ResourceManager.GetString("alquilerdespacho", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alquilerDevolucionCancelada() As String
        Get
            Return ResourceManager.GetString("alquilerDevolucionCancelada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alquilerdevuelto() As String
        Get
            Return ResourceManager.GetString("alquilerdevuelto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property alquilerOTLiquidacion() As String
        Get
            Return ResourceManager.GetString("alquilerOTLiquidacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property asignacionRepuestoInvalida() As String
        Get
            Return ResourceManager.GetString("asignacionRepuestoInvalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property asociarDoc() As String
        Get
            Return ResourceManager.GetString("asociarDoc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property BodegaNoAsociada() As String
        Get
            Return ResourceManager.GetString("BodegaNoAsociada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cambioClaveAsunto() As String
        Get
            Return ResourceManager.GetString("cambioClaveAsunto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cambioClaveCuerpo() As String
        Get
            Return ResourceManager.GetString("cambioClaveCuerpo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property campoCodigo() As String
        Get
            Return ResourceManager.GetString("campoCodigo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property campoNumero() As String
        Get
            Return ResourceManager.GetString("campoNumero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property camposObligatorios() As String
        Get
            Return ResourceManager.GetString("camposObligatorios", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property camposTipoAlquiler() As String
        Get
            Return ResourceManager.GetString("camposTipoAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadDespachoIncorrecta() As String
        Get
            Return ResourceManager.GetString("cantidadDespachoIncorrecta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadesmalregistradas() As String
        Get
            Return ResourceManager.GetString("cantidadesmalregistradas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadmenordocdesp() As String
        Get
            Return ResourceManager.GetString("cantidadmenordocdesp", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property causaPadreNoValido() As String
        Get
            Return ResourceManager.GetString("causaPadreNoValido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property checkregistrado() As String
        Get
            Return ResourceManager.GetString("checkregistrado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property Codigo_vacio() As String
        Get
            Return ResourceManager.GetString("Codigo_vacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property codigoAccesoExistente() As String
        Get
            Return ResourceManager.GetString("codigoAccesoExistente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property codigoExiste() As String
        Get
            Return ResourceManager.GetString("codigoExiste", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property codigoNoValido() As String
        Get
            Return ResourceManager.GetString("codigoNoValido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property codigosDiferentes() As String
        Get
            Return ResourceManager.GetString("codigosDiferentes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property codigoVacio() As String
        Get
            Return ResourceManager.GetString("codigoVacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property configuracionParcialInvalida() As String
        Get
            Return ResourceManager.GetString("configuracionParcialInvalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property configuraExcepcion() As String
        Get
            Return ResourceManager.GetString("configuraExcepcion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property configurarCobroActividad() As String
        Get
            Return ResourceManager.GetString("configurarCobroActividad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property configurarReportesNumerados() As String
        Get
            Return ResourceManager.GetString("configurarReportesNumerados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property configurarSubtipoDocumento() As String
        Get
            Return ResourceManager.GetString("configurarSubtipoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarAceptar() As String
        Get
            Return ResourceManager.GetString("confirmarAceptar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarCambio() As String
        Get
            Return ResourceManager.GetString("confirmarCambio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarConversacion() As String
        Get
            Return ResourceManager.GetString("confirmarConversacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarDatosProspecto() As String
        Get
            Return ResourceManager.GetString("confirmarDatosProspecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarEliminacion() As String
        Get
            Return ResourceManager.GetString("confirmarEliminacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarEliminar() As String
        Get
            Return ResourceManager.GetString("confirmarEliminar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarFestivosArchivo() As String
        Get
            Return ResourceManager.GetString("confirmarFestivosArchivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarFirmar() As String
        Get
            Return ResourceManager.GetString("confirmarFirmar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarreservaalquiler() As String
        Get
            Return ResourceManager.GetString("confirmarreservaalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarRespuesta() As String
        Get
            Return ResourceManager.GetString("confirmarRespuesta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarSeleccion() As String
        Get
            Return ResourceManager.GetString("confirmarSeleccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property confirmarSeleccionITEMS() As String
        Get
            Return ResourceManager.GetString("confirmarSeleccionITEMS", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contactoCreado() As String
        Get
            Return ResourceManager.GetString("contactoCreado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaDiferente() As String
        Get
            Return ResourceManager.GetString("contraseñaDiferente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaIncorrecta() As String
        Get
            Return ResourceManager.GetString("contraseñaIncorrecta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaMalConstruida() As String
        Get
            Return ResourceManager.GetString("contraseñaMalConstruida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaMayuscula() As String
        Get
            Return ResourceManager.GetString("contraseñaMayuscula", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaNumeros() As String
        Get
            Return ResourceManager.GetString("contraseñaNumeros", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaSimbolos() As String
        Get
            Return ResourceManager.GetString("contraseñaSimbolos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property contraseñaVacia() As String
        Get
            Return ResourceManager.GetString("contraseñaVacia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cotizacionSinTempario() As String
        Get
            Return ResourceManager.GetString("cotizacionSinTempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property creadodesagil() As String
        Get
            Return ResourceManager.GetString("creadodesagil", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property criterioBusqueda() As String
        Get
            Return ResourceManager.GetString("criterioBusqueda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cruceNoDisponibilidad() As String
        Get
            Return ResourceManager.GetString("cruceNoDisponibilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cruzaHorarioTecnico() As String
        Get
            Return ResourceManager.GetString("cruzaHorarioTecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property definicionTempario() As String
        Get
            Return ResourceManager.GetString("definicionTempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property depuracionExitosa() As String
        Get
            Return ResourceManager.GetString("depuracionExitosa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property desasociarDoc() As String
        Get
            Return ResourceManager.GetString("desasociarDoc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property descargar() As String
        Get
            Return ResourceManager.GetString("descargar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property descripcionAgregarItem() As String
        Get
            Return ResourceManager.GetString("descripcionAgregarItem", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property deseaCancelar() As String
        Get
            Return ResourceManager.GetString("deseaCancelar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property deseaContinuar() As String
        Get
            Return ResourceManager.GetString("deseaContinuar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property deslegalizacionExitosa() As String
        Get
            Return ResourceManager.GetString("deslegalizacionExitosa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property deslegalizar() As String
        Get
            Return ResourceManager.GetString("deslegalizar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property despachoCorrecto() As String
        Get
            Return ResourceManager.GetString("despachoCorrecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property despachoNoRecibido() As String
        Get
            Return ResourceManager.GetString("despachoNoRecibido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property detalleerror() As String
        Get
            Return ResourceManager.GetString("detalleerror", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property detalleselementos() As String
        Get
            Return ResourceManager.GetString("detalleselementos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property devolucionesnegativas() As String
        Get
            Return ResourceManager.GetString("devolucionesnegativas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property devolucionesnegativashis() As String
        Get
            Return ResourceManager.GetString("devolucionesnegativashis", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property devueltoAntes() As String
        Get
            Return ResourceManager.GetString("devueltoAntes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property diagnosticoVacio() As String
        Get
            Return ResourceManager.GetString("diagnosticoVacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property documentocerrado() As String
        Get
            Return ResourceManager.GetString("documentocerrado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property documentosHijosAbiertos() As String
        Get
            Return ResourceManager.GetString("documentosHijosAbiertos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property duracionNoCalculada() As String
        Get
            Return ResourceManager.GetString("duracionNoCalculada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property duracionNoValida() As String
        Get
            Return ResourceManager.GetString("duracionNoValida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property elementosCantidadcero() As String
        Get
            Return ResourceManager.GetString("elementosCantidadcero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property elementosinexistencia() As String
        Get
            Return ResourceManager.GetString("elementosinexistencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property elementosNoIncluidosOT() As String
        Get
            Return ResourceManager.GetString("elementosNoIncluidosOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property eliminarEmpresaHijos() As String
        Get
            Return ResourceManager.GetString("eliminarEmpresaHijos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property eliminarPreferenciasOk() As String
        Get
            Return ResourceManager.GetString("eliminarPreferenciasOk", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property emailNoValido() As String
        Get
            Return ResourceManager.GetString("emailNoValido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property empresaErronea() As String
        Get
            Return ResourceManager.GetString("empresaErronea", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property empresaVacia() As String
        Get
            Return ResourceManager.GetString("empresaVacia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property envioCorreo() As String
        Get
            Return ResourceManager.GetString("envioCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property envioCorreoCorrecto() As String
        Get
            Return ResourceManager.GetString("envioCorreoCorrecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipo_horometroFinal() As String
        Get
            Return ResourceManager.GetString("equipo_horometroFinal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipo_horometroInical() As String
        Get
            Return ResourceManager.GetString("equipo_horometroInical", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoAlquileresDuplicados() As String
        Get
            Return ResourceManager.GetString("equipoAlquileresDuplicados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoDistinto() As String
        Get
            Return ResourceManager.GetString("equipoDistinto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoenalquiler() As String
        Get
            Return ResourceManager.GetString("equipoenalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoEnContrato() As String
        Get
            Return ResourceManager.GetString("equipoEnContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoMismaSucursalOT() As String
        Get
            Return ResourceManager.GetString("equipoMismaSucursalOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoNoContrato() As String
        Get
            Return ResourceManager.GetString("equipoNoContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipoNoDisponibleAlquiler() As String
        Get
            Return ResourceManager.GetString("equipoNoDisponibleAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposAlquilados() As String
        Get
            Return ResourceManager.GetString("equiposAlquilados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposContratoSinTempario() As String
        Get
            Return ResourceManager.GetString("equiposContratoSinTempario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposinOt() As String
        Get
            Return ResourceManager.GetString("equiposinOt", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposintarifa() As String
        Get
            Return ResourceManager.GetString("equiposintarifa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposMovimientosPosteriores() As String
        Get
            Return ResourceManager.GetString("equiposMovimientosPosteriores", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposNoDevueltos() As String
        Get
            Return ResourceManager.GetString("equiposNoDevueltos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposNoDisponibles() As String
        Get
            Return ResourceManager.GetString("equiposNoDisponibles", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposSinDevolver() As String
        Get
            Return ResourceManager.GetString("equiposSinDevolver", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equipossinfechaentrega() As String
        Get
            Return ResourceManager.GetString("equipossinfechaentrega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposSinTemparioTarifa() As String
        Get
            Return ResourceManager.GetString("equiposSinTemparioTarifa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property erroralq() As String
        Get
            Return ResourceManager.GetString("erroralq", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorCodigoAcceso() As String
        Get
            Return ResourceManager.GetString("errorCodigoAcceso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorFlujoDocumento() As String
        Get
            Return ResourceManager.GetString("errorFlujoDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorFuncion() As String
        Get
            Return ResourceManager.GetString("errorFuncion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorGuardar() As String
        Get
            Return ResourceManager.GetString("errorGuardar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorMostrarBorradores() As String
        Get
            Return ResourceManager.GetString("errorMostrarBorradores", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorParametros() As String
        Get
            Return ResourceManager.GetString("errorParametros", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorProceso() As String
        Get
            Return ResourceManager.GetString("errorProceso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ErrorQuienpaga() As String
        Get
            Return ResourceManager.GetString("ErrorQuienpaga", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorSuma() As String
        Get
            Return ResourceManager.GetString("errorSuma", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorTiempos() As String
        Get
            Return ResourceManager.GetString("errorTiempos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property errorUrl() As String
        Get
            Return ResourceManager.GetString("errorUrl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property espacioNoEncontrado() As String
        Get
            Return ResourceManager.GetString("espacioNoEncontrado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property espaciosVacios() As String
        Get
            Return ResourceManager.GetString("espaciosVacios", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property especificarBusqueda() As String
        Get
            Return ResourceManager.GetString("especificarBusqueda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estadoDEVnoConfigurado() As String
        Get
            Return ResourceManager.GetString("estadoDEVnoConfigurado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estadoNoPermitidoGuardar() As String
        Get
            Return ResourceManager.GetString("estadoNoPermitidoGuardar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estadonoreportar() As String
        Get
            Return ResourceManager.GetString("estadonoreportar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estrategiaError() As String
        Get
            Return ResourceManager.GetString("estrategiaError", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estructuraRepuestos() As String
        Get
            Return ResourceManager.GetString("estructuraRepuestos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property estructuraSupercedidos() As String
        Get
            Return ResourceManager.GetString("estructuraSupercedidos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property evaluacionPendientes() As String
        Get
            Return ResourceManager.GetString("evaluacionPendientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property eventosAbiertos() As String
        Get
            Return ResourceManager.GetString("eventosAbiertos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeArchivo() As String
        Get
            Return ResourceManager.GetString("existeArchivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existefirma() As String
        Get
            Return ResourceManager.GetString("existefirma", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeItems() As String
        Get
            Return ResourceManager.GetString("existeItems", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeLogin() As String
        Get
            Return ResourceManager.GetString("existeLogin", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existenciasActuales() As String
        Get
            Return ResourceManager.GetString("existenciasActuales", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existenciasinsuficientes() As String
        Get
            Return ResourceManager.GetString("existenciasinsuficientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeSerial() As String
        Get
            Return ResourceManager.GetString("existeSerial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeSupercedido() As String
        Get
            Return ResourceManager.GetString("existeSupercedido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property existeTarifasDoc() As String
        Get
            Return ResourceManager.GetString("existeTarifasDoc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property extensionInvalida() As String
        Get
            Return ResourceManager.GetString("extensionInvalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property facturaExitosa() As String
        Get
            Return ResourceManager.GetString("facturaExitosa", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fallaPadreNoValido() As String
        Get
            Return ResourceManager.GetString("fallaPadreNoValido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property faltaequipo() As String
        Get
            Return ResourceManager.GetString("faltaequipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property faltaReporte() As String
        Get
            Return ResourceManager.GetString("faltaReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property faltatrabajos() As String
        Get
            Return ResourceManager.GetString("faltatrabajos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property familiaVacia() As String
        Get
            Return ResourceManager.GetString("familiaVacia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechadespachomenor() As String
        Get
            Return ResourceManager.GetString("fechadespachomenor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechadevmenorades() As String
        Get
            Return ResourceManager.GetString("fechadevmenorades", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaestatusMayor() As String
        Get
            Return ResourceManager.GetString("fechaestatusMayor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechafinmayordev() As String
        Get
            Return ResourceManager.GetString("fechafinmayordev", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaFinMayorInicio() As String
        Get
            Return ResourceManager.GetString("fechaFinMayorInicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechafinmenor() As String
        Get
            Return ResourceManager.GetString("fechafinmenor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaInvalida() As String
        Get
            Return ResourceManager.GetString("fechaInvalida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FechaInvalidaEquipo() As String
        Get
            Return ResourceManager.GetString("FechaInvalidaEquipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaInvalidaParaHorometro() As String
        Get
            Return ResourceManager.GetString("fechaInvalidaParaHorometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaMayorActual() As String
        Get
            Return ResourceManager.GetString("fechaMayorActual", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechamayordespacho() As String
        Get
            Return ResourceManager.GetString("fechamayordespacho", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechamayorliquidacion() As String
        Get
            Return ResourceManager.GetString("fechamayorliquidacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaMenorCompromisoAlquiler() As String
        Get
            Return ResourceManager.GetString("fechaMenorCompromisoAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaMenorDespacho() As String
        Get
            Return ResourceManager.GetString("fechaMenorDespacho", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechanorecibidomismodia() As String
        Get
            Return ResourceManager.GetString("fechanorecibidomismodia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechasfinmenor() As String
        Get
            Return ResourceManager.GetString("fechasfinmenor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechasfuturas() As String
        Get
            Return ResourceManager.GetString("fechasfuturas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechasInvalidas() As String
        Get
            Return ResourceManager.GetString("fechasInvalidas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property filtrarEquipos() As String
        Get
            Return ResourceManager.GetString("filtrarEquipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property flujoCorreo() As String
        Get
            Return ResourceManager.GetString("flujoCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property flujoInvalido() As String
        Get
            Return ResourceManager.GetString("flujoInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formatoCorreoIncorrecto() As String
        Get
            Return ResourceManager.GetString("formatoCorreoIncorrecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioBloqueado() As String
        Get
            Return ResourceManager.GetString("formularioBloqueado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioBusqueda() As String
        Get
            Return ResourceManager.GetString("formularioBusqueda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioCreacion() As String
        Get
            Return ResourceManager.GetString("formularioCreacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioDuplica() As String
        Get
            Return ResourceManager.GetString("formularioDuplica", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioEdicion() As String
        Get
            Return ResourceManager.GetString("formularioEdicion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property formularioIncompleto() As String
        Get
            Return ResourceManager.GetString("formularioIncompleto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gastoLegalizado() As String
        Get
            Return ResourceManager.GetString("gastoLegalizado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gastoNoOT() As String
        Get
            Return ResourceManager.GetString("gastoNoOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property gastosinDetalle() As String
        Get
            Return ResourceManager.GetString("gastosinDetalle", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property grillaVacia() As String
        Get
            Return ResourceManager.GetString("grillaVacia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property guardadoCorrecto() As String
        Get
            Return ResourceManager.GetString("guardadoCorrecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horaNoSeleccionada() As String
        Get
            Return ResourceManager.GetString("horaNoSeleccionada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horaNoValida() As String
        Get
            Return ResourceManager.GetString("horaNoValida", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horometrofechavacio() As String
        Get
            Return ResourceManager.GetString("horometrofechavacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horometroInvalido() As String
        Get
            Return ResourceManager.GetString("horometroInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horometroMayor() As String
        Get
            Return ResourceManager.GetString("horometroMayor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property horometroVacio() As String
        Get
            Return ResourceManager.GetString("horometroVacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property InactivarPre() As String
        Get
            Return ResourceManager.GetString("InactivarPre", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property inicioFinMenor() As String
        Get
            Return ResourceManager.GetString("inicioFinMenor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property inicioFinMenorNoc() As String
        Get
            Return ResourceManager.GetString("inicioFinMenorNoc", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property instalacionEfectuada() As String
        Get
            Return ResourceManager.GetString("instalacionEfectuada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property itemsInvalido() As String
        Get
            Return ResourceManager.GetString("itemsInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property itemsNoValidos() As String
        Get
            Return ResourceManager.GetString("itemsNoValidos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property itemsSinbodsal() As String
        Get
            Return ResourceManager.GetString("itemsSinbodsal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property jefeInvalido() As String
        Get
            Return ResourceManager.GetString("jefeInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property limpiarPreferencias() As String
        Get
            Return ResourceManager.GetString("limpiarPreferencias", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property localExistente() As String
        Get
            Return ResourceManager.GetString("localExistente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property mensajeHorometro() As String
        Get
            Return ResourceManager.GetString("mensajeHorometro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property mensajeMoneda() As String
        Get
            Return ResourceManager.GetString("mensajeMoneda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property mensajePrevisualizacion() As String
        Get
            Return ResourceManager.GetString("mensajePrevisualizacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property mensajetotalequipos() As String
        Get
            Return ResourceManager.GetString("mensajetotalequipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property mismoEquipoOt() As String
        Get
            Return ResourceManager.GetString("mismoEquipoOt", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property motivoAlquiler() As String
        Get
            Return ResourceManager.GetString("motivoAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property motivoDevolucion() As String
        Get
            Return ResourceManager.GetString("motivoDevolucion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property motivoObligatorio() As String
        Get
            Return ResourceManager.GetString("motivoObligatorio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property moverComponetesalquiler() As String
        Get
            Return ResourceManager.GetString("moverComponetesalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property movfechacorte() As String
        Get
            Return ResourceManager.GetString("movfechacorte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property msjEquiposRepetidos() As String
        Get
            Return ResourceManager.GetString("msjEquiposRepetidos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property msjLiquidacionNecesaria() As String
        Get
            Return ResourceManager.GetString("msjLiquidacionNecesaria", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nitInvalido() As String
        Get
            Return ResourceManager.GetString("nitInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property no_horas_reportasdas_ot() As String
        Get
            Return ResourceManager.GetString("no_horas_reportasdas_ot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noAcceso() As String
        Get
            Return ResourceManager.GetString("noAcceso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noActividadDefecto() As String
        Get
            Return ResourceManager.GetString("noActividadDefecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noAlquilarFechasFuturas() As String
        Get
            Return ResourceManager.GetString("noAlquilarFechasFuturas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noBodALQ() As String
        Get
            Return ResourceManager.GetString("noBodALQ", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nocerrarOT() As String
        Get
            Return ResourceManager.GetString("nocerrarOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nocoincideTotal() As String
        Get
            Return ResourceManager.GetString("nocoincideTotal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noConexion() As String
        Get
            Return ResourceManager.GetString("noConexion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noConfigBodALQ() As String
        Get
            Return ResourceManager.GetString("noConfigBodALQ", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noConfiguradoRecordatorio() As String
        Get
            Return ResourceManager.GetString("noConfiguradoRecordatorio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noEliminable() As String
        Get
            Return ResourceManager.GetString("noEliminable", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noEliminaGastoLegalizado() As String
        Get
            Return ResourceManager.GetString("noEliminaGastoLegalizado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noEmpresasXLicencia() As String
        Get
            Return ResourceManager.GetString("noEmpresasXLicencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noEnvioCorreo() As String
        Get
            Return ResourceManager.GetString("noEnvioCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property Noequipo() As String
        Get
            Return ResourceManager.GetString("Noequipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noequiposPreventivos() As String
        Get
            Return ResourceManager.GetString("noequiposPreventivos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noequiposrepuestoalquiler() As String
        Get
            Return ResourceManager.GetString("noequiposrepuestoalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noEstadoAfectainventario() As String
        Get
            Return ResourceManager.GetString("noEstadoAfectainventario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noExistencias() As String
        Get
            Return ResourceManager.GetString("noExistencias", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noexistenProduccion() As String
        Get
            Return ResourceManager.GetString("noexistenProduccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noFacturar() As String
        Get
            Return ResourceManager.GetString("noFacturar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noFechaAlquiler() As String
        Get
            Return ResourceManager.GetString("noFechaAlquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noHaySeleccion() As String
        Get
            Return ResourceManager.GetString("noHaySeleccion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noHayTecnicos() As String
        Get
            Return ResourceManager.GetString("noHayTecnicos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noLicencia() As String
        Get
            Return ResourceManager.GetString("noLicencia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noListaPrecio() As String
        Get
            Return ResourceManager.GetString("noListaPrecio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noLogin() As String
        Get
            Return ResourceManager.GetString("noLogin", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nomovalq() As String
        Get
            Return ResourceManager.GetString("nomovalq", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noMoviBodega() As String
        Get
            Return ResourceManager.GetString("noMoviBodega", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noOtGarantia() As String
        Get
            Return ResourceManager.GetString("noOtGarantia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noParametroEsParteSerial() As String
        Get
            Return ResourceManager.GetString("noParametroEsParteSerial", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noPermisoReportar() As String
        Get
            Return ResourceManager.GetString("noPermisoReportar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noPermiteSalidasRojo() As String
        Get
            Return ResourceManager.GetString("noPermiteSalidasRojo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noPuedeCrearConAtObligatorios() As String
        Get
            Return ResourceManager.GetString("noPuedeCrearConAtObligatorios", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noPuedeReportar() As String
        Get
            Return ResourceManager.GetString("noPuedeReportar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noReporteFuturo() As String
        Get
            Return ResourceManager.GetString("noReporteFuturo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noSeleccionContacto() As String
        Get
            Return ResourceManager.GetString("noSeleccionContacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noSeleccionUsuario() As String
        Get
            Return ResourceManager.GetString("noSeleccionUsuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noselsucursal() As String
        Get
            Return ResourceManager.GetString("noselsucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noSP() As String
        Get
            Return ResourceManager.GetString("noSP", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property NosucursalEmpresapropia() As String
        Get
            Return ResourceManager.GetString("NosucursalEmpresapropia", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nosucursalseleccionado() As String
        Get
            Return ResourceManager.GetString("nosucursalseleccionado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noTecnicosReporte() As String
        Get
            Return ResourceManager.GetString("noTecnicosReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property noTerceroServicio() As String
        Get
            Return ResourceManager.GetString("noTerceroServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nuevoUsuario() As String
        Get
            Return ResourceManager.GetString("nuevoUsuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroCatalogos() As String
        Get
            Return ResourceManager.GetString("numeroCatalogos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property observacionObligatorio() As String
        Get
            Return ResourceManager.GetString("observacionObligatorio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ocultarColumnas() As String
        Get
            Return ResourceManager.GetString("ocultarColumnas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property otabierta() As String
        Get
            Return ResourceManager.GetString("otabierta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property otSinSeleccionar() As String
        Get
            Return ResourceManager.GetString("otSinSeleccionar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property permisoInvalido() As String
        Get
            Return ResourceManager.GetString("permisoInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property procesoExitoso() As String
        Get
            Return ResourceManager.GetString("procesoExitoso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property programacionesPendientes() As String
        Get
            Return ResourceManager.GetString("programacionesPendientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property programacionNoCreada() As String
        Get
            Return ResourceManager.GetString("programacionNoCreada", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property que_equipoElemento() As String
        Get
            Return ResourceManager.GetString("que_equipoElemento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rangoInvalido() As String
        Get
            Return ResourceManager.GetString("rangoInvalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property rangosCruzados() As String
        Get
            Return ResourceManager.GetString("rangosCruzados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property registrarInstalacion() As String
        Get
            Return ResourceManager.GetString("registrarInstalacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property registroNoEliminado() As String
        Get
            Return ResourceManager.GetString("registroNoEliminado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property registroNoModificable() As String
        Get
            Return ResourceManager.GetString("registroNoModificable", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property reglaCorreo() As String
        Get
            Return ResourceManager.GetString("reglaCorreo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property renovarContratoOt() As String
        Get
            Return ResourceManager.GetString("renovarContratoOt", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property reporteDSinOT() As String
        Get
            Return ResourceManager.GetString("reporteDSinOT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property reporteFechaInicioMayor() As String
        Get
            Return ResourceManager.GetString("reporteFechaInicioMayor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property reporteSinOt() As String
        Get
            Return ResourceManager.GetString("reporteSinOt", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property repuestosIguales() As String
        Get
            Return ResourceManager.GetString("repuestosIguales", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property saleDeDisponibilidad() As String
        Get
            Return ResourceManager.GetString("saleDeDisponibilidad", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seApruebaGasto() As String
        Get
            Return ResourceManager.GetString("seApruebaGasto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property selbodegadespachar() As String
        Get
            Return ResourceManager.GetString("selbodegadespachar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property selbodegadevolver() As String
        Get
            Return ResourceManager.GetString("selbodegadevolver", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarelementodes() As String
        Get
            Return ResourceManager.GetString("seleccionarelementodes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarelementodev() As String
        Get
            Return ResourceManager.GetString("seleccionarelementodev", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarEmails() As String
        Get
            Return ResourceManager.GetString("seleccionarEmails", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarfecha() As String
        Get
            Return ResourceManager.GetString("seleccionarfecha", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarItem() As String
        Get
            Return ResourceManager.GetString("seleccionarItem", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarperiodoalquiler() As String
        Get
            Return ResourceManager.GetString("seleccionarperiodoalquiler", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionarSubtipo() As String
        Get
            Return ResourceManager.GetString("seleccionarSubtipo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneActividades() As String
        Get
            Return ResourceManager.GetString("seleccioneActividades", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneCanalServicio() As String
        Get
            Return ResourceManager.GetString("seleccioneCanalServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneCatalogo() As String
        Get
            Return ResourceManager.GetString("seleccioneCatalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneDocumento() As String
        Get
            Return ResourceManager.GetString("seleccioneDocumento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneDuracion() As String
        Get
            Return ResourceManager.GetString("seleccioneDuracion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneServicio() As String
        Get
            Return ResourceManager.GetString("seleccioneServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneTecnico() As String
        Get
            Return ResourceManager.GetString("seleccioneTecnico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccioneTipoCatalogo() As String
        Get
            Return ResourceManager.GetString("seleccioneTipoCatalogo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionNula() As String
        Get
            Return ResourceManager.GetString("seleccionNula", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seleccionTipoTarifas() As String
        Get
            Return ResourceManager.GetString("seleccionTipoTarifas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property selsucursalespachar() As String
        Get
            Return ResourceManager.GetString("selsucursalespachar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property serialesDespachados() As String
        Get
            Return ResourceManager.GetString("serialesDespachados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property serialesDespachadoshistorico() As String
        Get
            Return ResourceManager.GetString("serialesDespachadoshistorico", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property serialNoValido() As String
        Get
            Return ResourceManager.GetString("serialNoValido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sesionActiva() As String
        Get
            Return ResourceManager.GetString("sesionActiva", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sinActividades() As String
        Get
            Return ResourceManager.GetString("sinActividades", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sinActividadesT() As String
        Get
            Return ResourceManager.GetString("sinActividadesT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sinmoneda() As String
        Get
            Return ResourceManager.GetString("sinmoneda", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sobreescribirdatos() As String
        Get
            Return ResourceManager.GetString("sobreescribirdatos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property SP_invalido() As String
        Get
            Return ResourceManager.GetString("SP_invalido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property SPCorrecto() As String
        Get
            Return ResourceManager.GetString("SPCorrecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property subirImagenes() As String
        Get
            Return ResourceManager.GetString("subirImagenes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property subtiposalnoconfig() As String
        Get
            Return ResourceManager.GetString("subtiposalnoconfig", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sucursalNoesparaalquilar() As String
        Get
            Return ResourceManager.GetString("sucursalNoesparaalquilar", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sucursalNoTercero() As String
        Get
            Return ResourceManager.GetString("sucursalNoTercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property sugerirLocal() As String
        Get
            Return ResourceManager.GetString("sugerirLocal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property SumaHoras() As String
        Get
            Return ResourceManager.GetString("SumaHoras", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property tarifasNoAsignadas() As String
        Get
            Return ResourceManager.GetString("tarifasNoAsignadas", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property tecnicoEnEmpresaHoja() As String
        Get
            Return ResourceManager.GetString("tecnicoEnEmpresaHoja", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property tecnicoproreporte() As String
        Get
            Return ResourceManager.GetString("tecnicoproreporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property temparioCot() As String
        Get
            Return ResourceManager.GetString("temparioCot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property temparioVacio() As String
        Get
            Return ResourceManager.GetString("temparioVacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property textoLargo() As String
        Get
            Return ResourceManager.GetString("textoLargo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property tiempoInsuficiente() As String
        Get
            Return ResourceManager.GetString("tiempoInsuficiente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property tiempoMensaje() As String
        Get
            Return ResourceManager.GetString("tiempoMensaje", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property trasladoEfectuado() As String
        Get
            Return ResourceManager.GetString("trasladoEfectuado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property urlIncorrecta() As String
        Get
            Return ResourceManager.GetString("urlIncorrecta", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property usuarioConFirma() As String
        Get
            Return ResourceManager.GetString("usuarioConFirma", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property usuarioconReporte() As String
        Get
            Return ResourceManager.GetString("usuarioconReporte", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property usuarioNOactivo() As String
        Get
            Return ResourceManager.GetString("usuarioNOactivo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property usuarioNOactivoCorto() As String
        Get
            Return ResourceManager.GetString("usuarioNOactivoCorto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property usuarioVacio() As String
        Get
            Return ResourceManager.GetString("usuarioVacio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarComen() As String
        Get
            Return ResourceManager.GetString("validarComen", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarConver() As String
        Get
            Return ResourceManager.GetString("validarConver", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarDepartamento() As String
        Get
            Return ResourceManager.GetString("validarDepartamento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarDesvincular() As String
        Get
            Return ResourceManager.GetString("validarDesvincular", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarFechaCompromiso() As String
        Get
            Return ResourceManager.GetString("validarFechaCompromiso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ValidarPermisoProgramacion() As String
        Get
            Return ResourceManager.GetString("ValidarPermisoProgramacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ValidarpromedioHoras() As String
        Get
            Return ResourceManager.GetString("ValidarpromedioHoras", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarSubtipoDocALQ() As String
        Get
            Return ResourceManager.GetString("validarSubtipoDocALQ", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarSubtipoDocOt() As String
        Get
            Return ResourceManager.GetString("validarSubtipoDocOt", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarTaller() As String
        Get
            Return ResourceManager.GetString("validarTaller", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarTipoFacturac() As String
        Get
            Return ResourceManager.GetString("validarTipoFacturac", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarTipoFacturacionPRE() As String
        Get
            Return ResourceManager.GetString("validarTipoFacturacionPRE", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property validarTipoFacturacionRQ() As String
        Get
            Return ResourceManager.GetString("validarTipoFacturacionRQ", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property valorCero() As String
        Get
            Return ResourceManager.GetString("valorCero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ValorRegistrado() As String
        Get
            Return ResourceManager.GetString("ValorRegistrado", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property variableFueraRango() As String
        Get
            Return ResourceManager.GetString("variableFueraRango", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property variosSP() As String
        Get
            Return ResourceManager.GetString("variosSP", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ver() As String
        Get
            Return ResourceManager.GetString("ver", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property verificarInformacion() As String
        Get
            Return ResourceManager.GetString("verificarInformacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property vigenciaElementos() As String
        Get
            Return ResourceManager.GetString("vigenciaElementos", resourceCulture)
        End Get
    End Property
End Class
