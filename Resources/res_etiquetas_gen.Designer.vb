Option Strict On
Option Explicit On



'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_gen
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_gen", GetType(res_etiquetas_gen).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
    '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Public Shared ReadOnly Property actualizarVisitas() As String
        Get
            Return ResourceManager.GetString("actualizarVisitas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property administrarContactosXJerarquia() As String
        Get
            Return ResourceManager.GetString("administrarContactosXJerarquia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property alquiler() As String
        Get
            Return ResourceManager.GetString("alquiler", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property alta() As String
        Get
            Return ResourceManager.GetString("alta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property anual() As String
        Get
            Return ResourceManager.GetString("anual", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property aprobarAlCrearOT() As String
        Get
            Return ResourceManager.GetString("aprobarAlCrearOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property archivoCargando() As String
        Get
            Return ResourceManager.GetString("archivoCargando", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ArchivoNoEncontrado() As String
        Get
            Return ResourceManager.GetString("ArchivoNoEncontrado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property archivositemscotizacion() As String
        Get
            Return ResourceManager.GetString("archivositemscotizacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property arhivosEnBD() As String
        Get
            Return ResourceManager.GetString("arhivosEnBD", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property baja() As String
        Get
            Return ResourceManager.GetString("baja", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property bimestral() As String
        Get
            Return ResourceManager.GetString("bimestral", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property calidad() As String
        Get
            Return ResourceManager.GetString("calidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposALQ() As String
        Get
            Return ResourceManager.GetString("camposALQ", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposEquipos() As String
        Get
            Return ResourceManager.GetString("camposEquipos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposoc() As String
        Get
            Return ResourceManager.GetString("camposoc", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposOT() As String
        Get
            Return ResourceManager.GetString("camposOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposSolFormn() As String
        Get
            Return ResourceManager.GetString("camposSolFormn", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property camposSolicitud() As String
        Get
            Return ResourceManager.GetString("camposSolicitud", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property campoTecnico() As String
        Get
            Return ResourceManager.GetString("campoTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property canalServicio() As String
        Get
            Return ResourceManager.GetString("canalServicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property caracterBusquedaMultiple() As String
        Get
            Return ResourceManager.GetString("caracterBusquedaMultiple", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cargoTecnicoExterno() As String
        Get
            Return ResourceManager.GetString("cargoTecnicoExterno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property chequeo() As String
        Get
            Return ResourceManager.GetString("chequeo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cierreEvaluacion() As String
        Get
            Return ResourceManager.GetString("cierreEvaluacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property clave() As String
        Get
            Return ResourceManager.GetString("clave", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveDiasExpiracion() As String
        Get
            Return ResourceManager.GetString("claveDiasExpiracion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveExigeMayusculas() As String
        Get
            Return ResourceManager.GetString("claveExigeMayusculas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveExigeNumeros() As String
        Get
            Return ResourceManager.GetString("claveExigeNumeros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveExigeSimbolos() As String
        Get
            Return ResourceManager.GetString("claveExigeSimbolos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveLongitudMinima() As String
        Get
            Return ResourceManager.GetString("claveLongitudMinima", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property claveObligatorio() As String
        Get
            Return ResourceManager.GetString("claveObligatorio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cobroActividadHora() As String
        Get
            Return ResourceManager.GetString("cobroActividadHora", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property codigo() As String
        Get
            Return ResourceManager.GetString("codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property comentario() As String
        Get
            Return ResourceManager.GetString("comentario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property compromisos() As String
        Get
            Return ResourceManager.GetString("compromisos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property consolidaPreliquidacion() As String
        Get
            Return ResourceManager.GetString("consolidaPreliquidacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ControltiempoTecnico() As String
        Get
            Return ResourceManager.GetString("ControltiempoTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correo_contieneEspacios() As String
        Get
            Return ResourceManager.GetString("correo_contieneEspacios", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correo_sinEmailDestinatario() As String
        Get
            Return ResourceManager.GetString("correo_sinEmailDestinatario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoArchivoCertificado() As String
        Get
            Return ResourceManager.GetString("correoArchivoCertificado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoArchivoCertificadoToolTip() As String
        Get
            Return ResourceManager.GetString("correoArchivoCertificadoToolTip", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoCargarArchivosToolTip() As String
        Get
            Return ResourceManager.GetString("correoCargarArchivosToolTip", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoCertificado() As String
        Get
            Return ResourceManager.GetString("correoCertificado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoCredenciales() As String
        Get
            Return ResourceManager.GetString("correoCredenciales", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoCuentaCertificado() As String
        Get
            Return ResourceManager.GetString("correoCuentaCertificado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoEliminarToolTip() As String
        Get
            Return ResourceManager.GetString("correoEliminarToolTip", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoEsGSuite() As String
        Get
            Return ResourceManager.GetString("correoEsGSuite", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoPuerto() As String
        Get
            Return ResourceManager.GetString("correoPuerto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoRemitente() As String
        Get
            Return ResourceManager.GetString("correoRemitente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property correoServidor() As String
        Get
            Return ResourceManager.GetString("correoServidor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property costearValorIngreso() As String
        Get
            Return ResourceManager.GetString("costearValorIngreso", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property costeoGastos() As String
        Get
            Return ResourceManager.GetString("costeoGastos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property costoPromedio() As String
        Get
            Return ResourceManager.GetString("costoPromedio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property CotClientesAsociados() As String
        Get
            Return ResourceManager.GetString("CotClientesAsociados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cotizacion() As String
        Get
            Return ResourceManager.GetString("cotizacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearcontactosuc() As String
        Get
            Return ResourceManager.GetString("crearcontactosuc", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearDocAtributoObligatorio() As String
        Get
            Return ResourceManager.GetString("crearDocAtributoObligatorio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearusuariocon() As String
        Get
            Return ResourceManager.GetString("crearusuariocon", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property decimalesFloat() As String
        Get
            Return ResourceManager.GetString("decimalesFloat", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property decimalesPrecio() As String
        Get
            Return ResourceManager.GetString("decimalesPrecio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diagnostico() As String
        Get
            Return ResourceManager.GetString("diagnostico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diasAlarmaContrato() As String
        Get
            Return ResourceManager.GetString("diasAlarmaContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diasAlarmaCotizaciones() As String
        Get
            Return ResourceManager.GetString("diasAlarmaCotizaciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diasDisponibles() As String
        Get
            Return ResourceManager.GetString("diasDisponibles", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property dividido() As String
        Get
            Return ResourceManager.GetString("dividido", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property documentosHijos() As String
        Get
            Return ResourceManager.GetString("documentosHijos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property dominio() As String
        Get
            Return ResourceManager.GetString("dominio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ejecucionItemsPlaneados() As String
        Get
            Return ResourceManager.GetString("ejecucionItemsPlaneados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property elementolistaprecio() As String
        Get
            Return ResourceManager.GetString("elementolistaprecio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property encabezadoPreliquidacion() As String
        Get
            Return ResourceManager.GetString("encabezadoPreliquidacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property EnlazarSugeridosOTOrigen() As String
        Get
            Return ResourceManager.GetString("EnlazarSugeridosOTOrigen", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property entrada() As String
        Get
            Return ResourceManager.GetString("entrada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equipoAfiliado() As String
        Get
            Return ResourceManager.GetString("equipoAfiliado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equipomascontrato() As String
        Get
            Return ResourceManager.GetString("equipomascontrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equiposDevueltos() As String
        Get
            Return ResourceManager.GetString("equiposDevueltos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property EquiposPorTercerocomprador() As String
        Get
            Return ResourceManager.GetString("EquiposPorTercerocomprador", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property escojerEmpresa() As String
        Get
            Return ResourceManager.GetString("escojerEmpresa", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property estrategiaCosto() As String
        Get
            Return ResourceManager.GetString("estrategiaCosto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property evaluacion() As String
        Get
            Return ResourceManager.GetString("evaluacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property expresionURL() As String
        Get
            Return ResourceManager.GetString("expresionURL", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property facturaTodo() As String
        Get
            Return ResourceManager.GetString("facturaTodo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallas() As String
        Get
            Return ResourceManager.GetString("fallas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property firma() As String
        Get
            Return ResourceManager.GetString("firma", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property flujoDocumento() As String
        Get
            Return ResourceManager.GetString("flujoDocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property formatoOT() As String
        Get
            Return ResourceManager.GetString("formatoOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property formatoSOL() As String
        Get
            Return ResourceManager.GetString("formatoSOL", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fotografias() As String
        Get
            Return ResourceManager.GetString("fotografias", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gastos() As String
        Get
            Return ResourceManager.GetString("gastos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_correosFaltantes() As String
        Get
            Return ResourceManager.GetString("gen_correosFaltantes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_detallesRegistroEnvio() As String
        Get
            Return ResourceManager.GetString("gen_detallesRegistroEnvio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_enviandoCorreosInformativoEspera() As String
        Get
            Return ResourceManager.GetString("gen_enviandoCorreosInformativoEspera", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_enviandoCorreosInformativoNo() As String
        Get
            Return ResourceManager.GetString("gen_enviandoCorreosInformativoNo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_enviandoCorreosInformativoSi() As String
        Get
            Return ResourceManager.GetString("gen_enviandoCorreosInformativoSi", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_enviandoCorreosMasivos1() As String
        Get
            Return ResourceManager.GetString("gen_enviandoCorreosMasivos1", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_enviandoCorreosMasivos2() As String
        Get
            Return ResourceManager.GetString("gen_enviandoCorreosMasivos2", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_noEnviandoCorreosMasivos() As String
        Get
            Return ResourceManager.GetString("gen_noEnviandoCorreosMasivos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_envioHuerfano() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_envioHuerfano", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorAplicacion() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorAplicacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorDestinatario() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorDestinatario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorDestinatarioNullVacio() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorDestinatarioNullVacio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorIdObjeto() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorIdObjeto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorPlantilla() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorPlantilla", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_errorServidor() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_errorServidor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_estadoEjecutando() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_estadoEjecutando", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_estadoFinalizado() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_estadoFinalizado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvio_superarLimiteReintentos() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvio_superarLimiteReintentos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvioInicial() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvioInicial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_registroEnvioIntentos() As String
        Get
            Return ResourceManager.GetString("gen_registroEnvioIntentos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property hilosConversacion() As String
        Get
            Return ResourceManager.GetString("hilosConversacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaEvento() As String
        Get
            Return ResourceManager.GetString("horaEvento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaFinNocturno() As String
        Get
            Return ResourceManager.GetString("horaFinNocturno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaFinProgramacion() As String
        Get
            Return ResourceManager.GetString("horaFinProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaInicioNocturno() As String
        Get
            Return ResourceManager.GetString("horaInicioNocturno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaInicioProgramacion() As String
        Get
            Return ResourceManager.GetString("horaInicioProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaServidor() As String
        Get
            Return ResourceManager.GetString("horaServidor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometro() As String
        Get
            Return ResourceManager.GetString("horometro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroRegistrado() As String
        Get
            Return ResourceManager.GetString("horometroRegistrado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property infobasica() As String
        Get
            Return ResourceManager.GetString("infobasica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lbl_bloquearCamposOT() As String
        Get
            Return ResourceManager.GetString("lbl_bloquearCamposOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lbl_registrosEnCheckList() As String
        Get
            Return ResourceManager.GetString("lbl_registrosEnCheckList", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property manejaAlmacen() As String
        Get
            Return ResourceManager.GetString("manejaAlmacen", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mapeoregistro() As String
        Get
            Return ResourceManager.GetString("mapeoregistro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property maximoCosto() As String
        Get
            Return ResourceManager.GetString("maximoCosto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property media() As String
        Get
            Return ResourceManager.GetString("media", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mensual() As String
        Get
            Return ResourceManager.GetString("mensual", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property minutosSesion() As String
        Get
            Return ResourceManager.GetString("minutosSesion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property misdatos() As String
        Get
            Return ResourceManager.GetString("misdatos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mostarRecomendaciones() As String
        Get
            Return ResourceManager.GetString("mostarRecomendaciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mostrarComentarios() As String
        Get
            Return ResourceManager.GetString("mostrarComentarios", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property motivoFestivo() As String
        Get
            Return ResourceManager.GetString("motivoFestivo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nivelXDefecto() As String
        Get
            Return ResourceManager.GetString("nivelXDefecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevaProgramacion() As String
        Get
            Return ResourceManager.GetString("nuevaProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property numRegistroTecnico() As String
        Get
            Return ResourceManager.GetString("numRegistroTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nunca() As String
        Get
            Return ResourceManager.GetString("nunca", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property obligatoriaClave() As String
        Get
            Return ResourceManager.GetString("obligatoriaClave", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ocultarBotones() As String
        Get
            Return ResourceManager.GetString("ocultarBotones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ordenCompra() As String
        Get
            Return ResourceManager.GetString("ordenCompra", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ot() As String
        Get
            Return ResourceManager.GetString("ot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property perfilTecnicoExterno() As String
        Get
            Return ResourceManager.GetString("perfilTecnicoExterno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_unificarFamilia() As String
        Get
            Return ResourceManager.GetString("pop_unificarFamilia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_unificarZona() As String
        Get
            Return ResourceManager.GetString("pop_unificarZona", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property porcentajeAdministracion() As String
        Get
            Return ResourceManager.GetString("porcentajeAdministracion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property porcentajeImprevistos() As String
        Get
            Return ResourceManager.GetString("porcentajeImprevistos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property porcentajeUtilidad() As String
        Get
            Return ResourceManager.GetString("porcentajeUtilidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property preferenciaDocumento() As String
        Get
            Return ResourceManager.GetString("preferenciaDocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property previsualizacion() As String
        Get
            Return ResourceManager.GetString("previsualizacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programacionesPendientes() As String
        Get
            Return ResourceManager.GetString("programacionesPendientes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property prorrateo() As String
        Get
            Return ResourceManager.GetString("prorrateo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property puerto() As String
        Get
            Return ResourceManager.GetString("puerto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recargoFestivo() As String
        Get
            Return ResourceManager.GetString("recargoFestivo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recargoNocturno() As String
        Get
            Return ResourceManager.GetString("recargoNocturno", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recargoSabado() As String
        Get
            Return ResourceManager.GetString("recargoSabado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recomendaciones() As String
        Get
            Return ResourceManager.GetString("recomendaciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property registrosDrop() As String
        Get
            Return ResourceManager.GetString("registrosDrop", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property rendirViewState() As String
        Get
            Return ResourceManager.GetString("rendirViewState", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportesNumerados() As String
        Get
            Return ResourceManager.GetString("reportesNumerados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reporteTecnico() As String
        Get
            Return ResourceManager.GetString("reporteTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property repuestosInstalados() As String
        Get
            Return ResourceManager.GetString("repuestosInstalados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property repuestosPendientes() As String
        Get
            Return ResourceManager.GetString("repuestosPendientes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property requisicion() As String
        Get
            Return ResourceManager.GetString("requisicion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reservarequalq() As String
        Get
            Return ResourceManager.GetString("reservarequalq", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property salariominimo() As String
        Get
            Return ResourceManager.GetString("salariominimo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property salida() As String
        Get
            Return ResourceManager.GetString("salida", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seccionesreporte() As String
        Get
            Return ResourceManager.GetString("seccionesreporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccionarFestivos() As String
        Get
            Return ResourceManager.GetString("seleccionarFestivos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property semanal() As String
        Get
            Return ResourceManager.GetString("semanal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property servicioProspecto() As String
        Get
            Return ResourceManager.GetString("servicioProspecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property servidor() As String
        Get
            Return ResourceManager.GetString("servidor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sincronizacion() As String
        Get
            Return ResourceManager.GetString("sincronizacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property solicitud() As String
        Get
            Return ResourceManager.GetString("solicitud", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property subtipoPreliquidacionCliente() As String
        Get
            Return ResourceManager.GetString("subtipoPreliquidacionCliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property subtipoPreliquidacionDistribuidor() As String
        Get
            Return ResourceManager.GetString("subtipoPreliquidacionDistribuidor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property subtipoPreliquidacionFabricante() As String
        Get
            Return ResourceManager.GetString("subtipoPreliquidacionFabricante", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sugeridos() As String
        Get
            Return ResourceManager.GetString("sugeridos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sumaQuienPaga() As String
        Get
            Return ResourceManager.GetString("sumaQuienPaga", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tareas() As String
        Get
            Return ResourceManager.GetString("tareas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tecnicos() As String
        Get
            Return ResourceManager.GetString("tecnicos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property textoAvisoCookies() As String
        Get
            Return ResourceManager.GetString("textoAvisoCookies", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tiempos() As String
        Get
            Return ResourceManager.GetString("tiempos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property traslado() As String
        Get
            Return ResourceManager.GetString("traslado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ultimoCosto() As String
        Get
            Return ResourceManager.GetString("ultimoCosto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property urlmvc() As String
        Get
            Return ResourceManager.GetString("urlmvc", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property usarSoporteItem() As String
        Get
            Return ResourceManager.GetString("usarSoporteItem", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property usarTaxonomia() As String
        Get
            Return ResourceManager.GetString("usarTaxonomia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property usuario() As String
        Get
            Return ResourceManager.GetString("usuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property validacionNit() As String
        Get
            Return ResourceManager.GetString("validacionNit", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property validarCerrarOT() As String
        Get
            Return ResourceManager.GetString("validarCerrarOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property variables() As String
        Get
            Return ResourceManager.GetString("variables", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property visitaProx() As String
        Get
            Return ResourceManager.GetString("visitaProx", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property vistaContrato() As String
        Get
            Return ResourceManager.GetString("vistaContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property vistaPor() As String
        Get
            Return ResourceManager.GetString("vistaPor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property vistaVencida() As String
        Get
            Return ResourceManager.GetString("vistaVencida", resourceCulture)
        End Get
    End Property
End Class
