Namespace Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "18.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_gen
        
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
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_gen", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a actualizarVisitas.
        '''</summary>
        Friend Shared ReadOnly Property actualizarVisitas() As String
            Get
                Return ResourceManager.GetString("actualizarVisitas", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a administrarContactosXJerarquia.
        '''</summary>
        Friend Shared ReadOnly Property administrarContactosXJerarquia() As String
            Get
                Return ResourceManager.GetString("administrarContactosXJerarquia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a alquiler.
        '''</summary>
        Friend Shared ReadOnly Property alquiler() As String
            Get
                Return ResourceManager.GetString("alquiler", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a alta.
        '''</summary>
        Friend Shared ReadOnly Property alta() As String
            Get
                Return ResourceManager.GetString("alta", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a anual.
        '''</summary>
        Friend Shared ReadOnly Property anual() As String
            Get
                Return ResourceManager.GetString("anual", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a aprobarAlCrearOT.
        '''</summary>
        Friend Shared ReadOnly Property aprobarAlCrearOT() As String
            Get
                Return ResourceManager.GetString("aprobarAlCrearOT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a archivoCargando.
        '''</summary>
        Friend Shared ReadOnly Property archivoCargando() As String
            Get
                Return ResourceManager.GetString("archivoCargando", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ArchivoNoEncontrado.
        '''</summary>
        Friend Shared ReadOnly Property ArchivoNoEncontrado() As String
            Get
                Return ResourceManager.GetString("ArchivoNoEncontrado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a archivositemscotizacion.
        '''</summary>
        Friend Shared ReadOnly Property archivositemscotizacion() As String
            Get
                Return ResourceManager.GetString("archivositemscotizacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a arhivosEnBD.
        '''</summary>
        Friend Shared ReadOnly Property arhivosEnBD() As String
            Get
                Return ResourceManager.GetString("arhivosEnBD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a baja.
        '''</summary>
        Friend Shared ReadOnly Property baja() As String
            Get
                Return ResourceManager.GetString("baja", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a bimestral.
        '''</summary>
        Friend Shared ReadOnly Property bimestral() As String
            Get
                Return ResourceManager.GetString("bimestral", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a calcularMargen.
        '''</summary>
        Friend Shared ReadOnly Property calcularMargen() As String
            Get
                Return ResourceManager.GetString("calcularMargen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a calidad.
        '''</summary>
        Friend Shared ReadOnly Property calidad() As String
            Get
                Return ResourceManager.GetString("calidad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a cambiarEstado.
        '''</summary>
        Friend Shared ReadOnly Property cambiarEstado() As String
            Get
                Return ResourceManager.GetString("cambiarEstado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a CamposActividad.
        '''</summary>
        Friend Shared ReadOnly Property CamposActividad() As String
            Get
                Return ResourceManager.GetString("CamposActividad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposALQ.
        '''</summary>
        Friend Shared ReadOnly Property camposALQ() As String
            Get
                Return ResourceManager.GetString("camposALQ", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposEquipos.
        '''</summary>
        Friend Shared ReadOnly Property camposEquipos() As String
            Get
                Return ResourceManager.GetString("camposEquipos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposoc.
        '''</summary>
        Friend Shared ReadOnly Property camposoc() As String
            Get
                Return ResourceManager.GetString("camposoc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposOT.
        '''</summary>
        Friend Shared ReadOnly Property camposOT() As String
            Get
                Return ResourceManager.GetString("camposOT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposSolFormn.
        '''</summary>
        Friend Shared ReadOnly Property camposSolFormn() As String
            Get
                Return ResourceManager.GetString("camposSolFormn", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a camposSolicitud.
        '''</summary>
        Friend Shared ReadOnly Property camposSolicitud() As String
            Get
                Return ResourceManager.GetString("camposSolicitud", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a campoTecnico.
        '''</summary>
        Friend Shared ReadOnly Property campoTecnico() As String
            Get
                Return ResourceManager.GetString("campoTecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a canalServicio.
        '''</summary>
        Friend Shared ReadOnly Property canalServicio() As String
            Get
                Return ResourceManager.GetString("canalServicio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a caracterBusquedaMultiple.
        '''</summary>
        Friend Shared ReadOnly Property caracterBusquedaMultiple() As String
            Get
                Return ResourceManager.GetString("caracterBusquedaMultiple", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a cargoTecnicoExterno.
        '''</summary>
        Friend Shared ReadOnly Property cargoTecnicoExterno() As String
            Get
                Return ResourceManager.GetString("cargoTecnicoExterno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a chequeo.
        '''</summary>
        Friend Shared ReadOnly Property chequeo() As String
            Get
                Return ResourceManager.GetString("chequeo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a cierreEvaluacion.
        '''</summary>
        Friend Shared ReadOnly Property cierreEvaluacion() As String
            Get
                Return ResourceManager.GetString("cierreEvaluacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a clave.
        '''</summary>
        Friend Shared ReadOnly Property clave() As String
            Get
                Return ResourceManager.GetString("clave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveDiasExpiracion.
        '''</summary>
        Friend Shared ReadOnly Property claveDiasExpiracion() As String
            Get
                Return ResourceManager.GetString("claveDiasExpiracion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveExigeMayusculas.
        '''</summary>
        Friend Shared ReadOnly Property claveExigeMayusculas() As String
            Get
                Return ResourceManager.GetString("claveExigeMayusculas", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveExigeNumeros.
        '''</summary>
        Friend Shared ReadOnly Property claveExigeNumeros() As String
            Get
                Return ResourceManager.GetString("claveExigeNumeros", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveExigeSimbolos.
        '''</summary>
        Friend Shared ReadOnly Property claveExigeSimbolos() As String
            Get
                Return ResourceManager.GetString("claveExigeSimbolos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveLongitudMinima.
        '''</summary>
        Friend Shared ReadOnly Property claveLongitudMinima() As String
            Get
                Return ResourceManager.GetString("claveLongitudMinima", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a claveObligatorio.
        '''</summary>
        Friend Shared ReadOnly Property claveObligatorio() As String
            Get
                Return ResourceManager.GetString("claveObligatorio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a cobroActividadHora.
        '''</summary>
        Friend Shared ReadOnly Property cobroActividadHora() As String
            Get
                Return ResourceManager.GetString("cobroActividadHora", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a codigo.
        '''</summary>
        Friend Shared ReadOnly Property codigo() As String
            Get
                Return ResourceManager.GetString("codigo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a comentario.
        '''</summary>
        Friend Shared ReadOnly Property comentario() As String
            Get
                Return ResourceManager.GetString("comentario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a compromisos.
        '''</summary>
        Friend Shared ReadOnly Property compromisos() As String
            Get
                Return ResourceManager.GetString("compromisos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a consolidaPreliquidacion.
        '''</summary>
        Friend Shared ReadOnly Property consolidaPreliquidacion() As String
            Get
                Return ResourceManager.GetString("consolidaPreliquidacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ControltiempoTecnico.
        '''</summary>
        Friend Shared ReadOnly Property ControltiempoTecnico() As String
            Get
                Return ResourceManager.GetString("ControltiempoTecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoArchivoCertificado.
        '''</summary>
        Friend Shared ReadOnly Property correoArchivoCertificado() As String
            Get
                Return ResourceManager.GetString("correoArchivoCertificado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoArchivoCertificadoToolTip.
        '''</summary>
        Friend Shared ReadOnly Property correoArchivoCertificadoToolTip() As String
            Get
                Return ResourceManager.GetString("correoArchivoCertificadoToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoCargarArchivosToolTip.
        '''</summary>
        Friend Shared ReadOnly Property correoCargarArchivosToolTip() As String
            Get
                Return ResourceManager.GetString("correoCargarArchivosToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoCertificado.
        '''</summary>
        Friend Shared ReadOnly Property correoCertificado() As String
            Get
                Return ResourceManager.GetString("correoCertificado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoCredenciales.
        '''</summary>
        Friend Shared ReadOnly Property correoCredenciales() As String
            Get
                Return ResourceManager.GetString("correoCredenciales", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoCuentaCertificado.
        '''</summary>
        Friend Shared ReadOnly Property correoCuentaCertificado() As String
            Get
                Return ResourceManager.GetString("correoCuentaCertificado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoEliminarToolTip.
        '''</summary>
        Friend Shared ReadOnly Property correoEliminarToolTip() As String
            Get
                Return ResourceManager.GetString("correoEliminarToolTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoEsGSuite.
        '''</summary>
        Friend Shared ReadOnly Property correoEsGSuite() As String
            Get
                Return ResourceManager.GetString("correoEsGSuite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoPuerto.
        '''</summary>
        Friend Shared ReadOnly Property correoPuerto() As String
            Get
                Return ResourceManager.GetString("correoPuerto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoRemitente.
        '''</summary>
        Friend Shared ReadOnly Property correoRemitente() As String
            Get
                Return ResourceManager.GetString("correoRemitente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correoServidor.
        '''</summary>
        Friend Shared ReadOnly Property correoServidor() As String
            Get
                Return ResourceManager.GetString("correoServidor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correo_contieneEspacios.
        '''</summary>
        Friend Shared ReadOnly Property correo_contieneEspacios() As String
            Get
                Return ResourceManager.GetString("correo_contieneEspacios", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a correo_sinEmailDestinatario.
        '''</summary>
        Friend Shared ReadOnly Property correo_sinEmailDestinatario() As String
            Get
                Return ResourceManager.GetString("correo_sinEmailDestinatario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a costearValorIngreso.
        '''</summary>
        Friend Shared ReadOnly Property costearValorIngreso() As String
            Get
                Return ResourceManager.GetString("costearValorIngreso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a costeoGastos.
        '''</summary>
        Friend Shared ReadOnly Property costeoGastos() As String
            Get
                Return ResourceManager.GetString("costeoGastos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a costoPromedio.
        '''</summary>
        Friend Shared ReadOnly Property costoPromedio() As String
            Get
                Return ResourceManager.GetString("costoPromedio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a CotClientesAsociados.
        '''</summary>
        Friend Shared ReadOnly Property CotClientesAsociados() As String
            Get
                Return ResourceManager.GetString("CotClientesAsociados", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a cotizacion.
        '''</summary>
        Friend Shared ReadOnly Property cotizacion() As String
            Get
                Return ResourceManager.GetString("cotizacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a crearcontactosuc.
        '''</summary>
        Friend Shared ReadOnly Property crearcontactosuc() As String
            Get
                Return ResourceManager.GetString("crearcontactosuc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a crearDocAtributoObligatorio.
        '''</summary>
        Friend Shared ReadOnly Property crearDocAtributoObligatorio() As String
            Get
                Return ResourceManager.GetString("crearDocAtributoObligatorio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a crearusuariocon.
        '''</summary>
        Friend Shared ReadOnly Property crearusuariocon() As String
            Get
                Return ResourceManager.GetString("crearusuariocon", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a decimalesFloat.
        '''</summary>
        Friend Shared ReadOnly Property decimalesFloat() As String
            Get
                Return ResourceManager.GetString("decimalesFloat", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a decimalesPrecio.
        '''</summary>
        Friend Shared ReadOnly Property decimalesPrecio() As String
            Get
                Return ResourceManager.GetString("decimalesPrecio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a diagnostico.
        '''</summary>
        Friend Shared ReadOnly Property diagnostico() As String
            Get
                Return ResourceManager.GetString("diagnostico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a diasAlarmaContrato.
        '''</summary>
        Friend Shared ReadOnly Property diasAlarmaContrato() As String
            Get
                Return ResourceManager.GetString("diasAlarmaContrato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a diasAlarmaCotizaciones.
        '''</summary>
        Friend Shared ReadOnly Property diasAlarmaCotizaciones() As String
            Get
                Return ResourceManager.GetString("diasAlarmaCotizaciones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a diasDisponibles.
        '''</summary>
        Friend Shared ReadOnly Property diasDisponibles() As String
            Get
                Return ResourceManager.GetString("diasDisponibles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a dividido.
        '''</summary>
        Friend Shared ReadOnly Property dividido() As String
            Get
                Return ResourceManager.GetString("dividido", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a documentosHijos.
        '''</summary>
        Friend Shared ReadOnly Property documentosHijos() As String
            Get
                Return ResourceManager.GetString("documentosHijos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a dominio.
        '''</summary>
        Friend Shared ReadOnly Property dominio() As String
            Get
                Return ResourceManager.GetString("dominio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ejecucionItemsPlaneados.
        '''</summary>
        Friend Shared ReadOnly Property ejecucionItemsPlaneados() As String
            Get
                Return ResourceManager.GetString("ejecucionItemsPlaneados", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a elementolistaprecio.
        '''</summary>
        Friend Shared ReadOnly Property elementolistaprecio() As String
            Get
                Return ResourceManager.GetString("elementolistaprecio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a encabezadoPreliquidacion.
        '''</summary>
        Friend Shared ReadOnly Property encabezadoPreliquidacion() As String
            Get
                Return ResourceManager.GetString("encabezadoPreliquidacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a EnlazarSugeridosOTOrigen.
        '''</summary>
        Friend Shared ReadOnly Property EnlazarSugeridosOTOrigen() As String
            Get
                Return ResourceManager.GetString("EnlazarSugeridosOTOrigen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a entrada.
        '''</summary>
        Friend Shared ReadOnly Property entrada() As String
            Get
                Return ResourceManager.GetString("entrada", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a equipoAfiliado.
        '''</summary>
        Friend Shared ReadOnly Property equipoAfiliado() As String
            Get
                Return ResourceManager.GetString("equipoAfiliado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a equipomascontrato.
        '''</summary>
        Friend Shared ReadOnly Property equipomascontrato() As String
            Get
                Return ResourceManager.GetString("equipomascontrato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a equiposDevueltos.
        '''</summary>
        Friend Shared ReadOnly Property equiposDevueltos() As String
            Get
                Return ResourceManager.GetString("equiposDevueltos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a EquiposPorTercerocomprador.
        '''</summary>
        Friend Shared ReadOnly Property EquiposPorTercerocomprador() As String
            Get
                Return ResourceManager.GetString("EquiposPorTercerocomprador", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a escojerEmpresa.
        '''</summary>
        Friend Shared ReadOnly Property escojerEmpresa() As String
            Get
                Return ResourceManager.GetString("escojerEmpresa", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a estadoEquipo.
        '''</summary>
        Friend Shared ReadOnly Property estadoEquipo() As String
            Get
                Return ResourceManager.GetString("estadoEquipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a estrategiaCosto.
        '''</summary>
        Friend Shared ReadOnly Property estrategiaCosto() As String
            Get
                Return ResourceManager.GetString("estrategiaCosto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a evaluacion.
        '''</summary>
        Friend Shared ReadOnly Property evaluacion() As String
            Get
                Return ResourceManager.GetString("evaluacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a expresionURL.
        '''</summary>
        Friend Shared ReadOnly Property expresionURL() As String
            Get
                Return ResourceManager.GetString("expresionURL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a facturaTodo.
        '''</summary>
        Friend Shared ReadOnly Property facturaTodo() As String
            Get
                Return ResourceManager.GetString("facturaTodo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a fallas.
        '''</summary>
        Friend Shared ReadOnly Property fallas() As String
            Get
                Return ResourceManager.GetString("fallas", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a firma.
        '''</summary>
        Friend Shared ReadOnly Property firma() As String
            Get
                Return ResourceManager.GetString("firma", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a flujoDocumento.
        '''</summary>
        Friend Shared ReadOnly Property flujoDocumento() As String
            Get
                Return ResourceManager.GetString("flujoDocumento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a formatoOT.
        '''</summary>
        Friend Shared ReadOnly Property formatoOT() As String
            Get
                Return ResourceManager.GetString("formatoOT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a formatoSOL.
        '''</summary>
        Friend Shared ReadOnly Property formatoSOL() As String
            Get
                Return ResourceManager.GetString("formatoSOL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a fotografias.
        '''</summary>
        Friend Shared ReadOnly Property fotografias() As String
            Get
                Return ResourceManager.GetString("fotografias", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gastos.
        '''</summary>
        Friend Shared ReadOnly Property gastos() As String
            Get
                Return ResourceManager.GetString("gastos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_correosFaltantes.
        '''</summary>
        Friend Shared ReadOnly Property gen_correosFaltantes() As String
            Get
                Return ResourceManager.GetString("gen_correosFaltantes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_detallesRegistroEnvio.
        '''</summary>
        Friend Shared ReadOnly Property gen_detallesRegistroEnvio() As String
            Get
                Return ResourceManager.GetString("gen_detallesRegistroEnvio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_enviandoCorreosInformativoEspera.
        '''</summary>
        Friend Shared ReadOnly Property gen_enviandoCorreosInformativoEspera() As String
            Get
                Return ResourceManager.GetString("gen_enviandoCorreosInformativoEspera", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_enviandoCorreosInformativoNo.
        '''</summary>
        Friend Shared ReadOnly Property gen_enviandoCorreosInformativoNo() As String
            Get
                Return ResourceManager.GetString("gen_enviandoCorreosInformativoNo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_enviandoCorreosInformativoSi.
        '''</summary>
        Friend Shared ReadOnly Property gen_enviandoCorreosInformativoSi() As String
            Get
                Return ResourceManager.GetString("gen_enviandoCorreosInformativoSi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_enviandoCorreosMasivos1.
        '''</summary>
        Friend Shared ReadOnly Property gen_enviandoCorreosMasivos1() As String
            Get
                Return ResourceManager.GetString("gen_enviandoCorreosMasivos1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_enviandoCorreosMasivos2.
        '''</summary>
        Friend Shared ReadOnly Property gen_enviandoCorreosMasivos2() As String
            Get
                Return ResourceManager.GetString("gen_enviandoCorreosMasivos2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_noEnviandoCorreosMasivos.
        '''</summary>
        Friend Shared ReadOnly Property gen_noEnviandoCorreosMasivos() As String
            Get
                Return ResourceManager.GetString("gen_noEnviandoCorreosMasivos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvioInicial.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvioInicial() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvioInicial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvioIntentos.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvioIntentos() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvioIntentos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_envioHuerfano.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_envioHuerfano() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_envioHuerfano", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorAplicacion.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorAplicacion() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorAplicacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorDestinatario.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorDestinatario() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorDestinatario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorDestinatarioNullVacio.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorDestinatarioNullVacio() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorDestinatarioNullVacio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorIdObjeto.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorIdObjeto() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorIdObjeto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorPlantilla.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorPlantilla() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorPlantilla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_errorServidor.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_errorServidor() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_errorServidor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_estadoEjecutando.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_estadoEjecutando() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_estadoEjecutando", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_estadoFinalizado.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_estadoFinalizado() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_estadoFinalizado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a gen_registroEnvio_superarLimiteReintentos.
        '''</summary>
        Friend Shared ReadOnly Property gen_registroEnvio_superarLimiteReintentos() As String
            Get
                Return ResourceManager.GetString("gen_registroEnvio_superarLimiteReintentos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a hilosConversacion.
        '''</summary>
        Friend Shared ReadOnly Property hilosConversacion() As String
            Get
                Return ResourceManager.GetString("hilosConversacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaEvento.
        '''</summary>
        Friend Shared ReadOnly Property horaEvento() As String
            Get
                Return ResourceManager.GetString("horaEvento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaFinNocturno.
        '''</summary>
        Friend Shared ReadOnly Property horaFinNocturno() As String
            Get
                Return ResourceManager.GetString("horaFinNocturno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaFinProgramacion.
        '''</summary>
        Friend Shared ReadOnly Property horaFinProgramacion() As String
            Get
                Return ResourceManager.GetString("horaFinProgramacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaInicioNocturno.
        '''</summary>
        Friend Shared ReadOnly Property horaInicioNocturno() As String
            Get
                Return ResourceManager.GetString("horaInicioNocturno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaInicioProgramacion.
        '''</summary>
        Friend Shared ReadOnly Property horaInicioProgramacion() As String
            Get
                Return ResourceManager.GetString("horaInicioProgramacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horaServidor.
        '''</summary>
        Friend Shared ReadOnly Property horaServidor() As String
            Get
                Return ResourceManager.GetString("horaServidor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horometro.
        '''</summary>
        Friend Shared ReadOnly Property horometro() As String
            Get
                Return ResourceManager.GetString("horometro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a horometroRegistrado.
        '''</summary>
        Friend Shared ReadOnly Property horometroRegistrado() As String
            Get
                Return ResourceManager.GetString("horometroRegistrado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a infobasica.
        '''</summary>
        Friend Shared ReadOnly Property infobasica() As String
            Get
                Return ResourceManager.GetString("infobasica", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a lbl_bloquearCamposOT.
        '''</summary>
        Friend Shared ReadOnly Property lbl_bloquearCamposOT() As String
            Get
                Return ResourceManager.GetString("lbl_bloquearCamposOT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a lbl_registrosEnCheckList.
        '''</summary>
        Friend Shared ReadOnly Property lbl_registrosEnCheckList() As String
            Get
                Return ResourceManager.GetString("lbl_registrosEnCheckList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a manejaAlmacen.
        '''</summary>
        Friend Shared ReadOnly Property manejaAlmacen() As String
            Get
                Return ResourceManager.GetString("manejaAlmacen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a mapeoregistro.
        '''</summary>
        Friend Shared ReadOnly Property mapeoregistro() As String
            Get
                Return ResourceManager.GetString("mapeoregistro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a margenCostoPlaneado.
        '''</summary>
        Friend Shared ReadOnly Property margenCostoPlaneado() As String
            Get
                Return ResourceManager.GetString("margenCostoPlaneado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a margenNoCalcular.
        '''</summary>
        Friend Shared ReadOnly Property margenNoCalcular() As String
            Get
                Return ResourceManager.GetString("margenNoCalcular", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a margenValorUnitario.
        '''</summary>
        Friend Shared ReadOnly Property margenValorUnitario() As String
            Get
                Return ResourceManager.GetString("margenValorUnitario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a maximoCosto.
        '''</summary>
        Friend Shared ReadOnly Property maximoCosto() As String
            Get
                Return ResourceManager.GetString("maximoCosto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a media.
        '''</summary>
        Friend Shared ReadOnly Property media() As String
            Get
                Return ResourceManager.GetString("media", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a mensual.
        '''</summary>
        Friend Shared ReadOnly Property mensual() As String
            Get
                Return ResourceManager.GetString("mensual", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a minutosSesion.
        '''</summary>
        Friend Shared ReadOnly Property minutosSesion() As String
            Get
                Return ResourceManager.GetString("minutosSesion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a misdatos.
        '''</summary>
        Friend Shared ReadOnly Property misdatos() As String
            Get
                Return ResourceManager.GetString("misdatos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a mostarRecomendaciones.
        '''</summary>
        Friend Shared ReadOnly Property mostarRecomendaciones() As String
            Get
                Return ResourceManager.GetString("mostarRecomendaciones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a mostrarComentarios.
        '''</summary>
        Friend Shared ReadOnly Property mostrarComentarios() As String
            Get
                Return ResourceManager.GetString("mostrarComentarios", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a motivoFestivo.
        '''</summary>
        Friend Shared ReadOnly Property motivoFestivo() As String
            Get
                Return ResourceManager.GetString("motivoFestivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a motivoCancelacionObligatorio.
        '''</summary>
        Friend Shared ReadOnly Property motivoCancelacionObligatorio() As String
            Get
                Return ResourceManager.GetString("motivoCancelacionObligatorio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a nivelXDefecto.
        '''</summary>
        Friend Shared ReadOnly Property nivelXDefecto() As String
            Get
                Return ResourceManager.GetString("nivelXDefecto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a nuevaProgramacion.
        '''</summary>
        Friend Shared ReadOnly Property nuevaProgramacion() As String
            Get
                Return ResourceManager.GetString("nuevaProgramacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a numRegistroTecnico.
        '''</summary>
        Friend Shared ReadOnly Property numRegistroTecnico() As String
            Get
                Return ResourceManager.GetString("numRegistroTecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a nunca.
        '''</summary>
        Friend Shared ReadOnly Property nunca() As String
            Get
                Return ResourceManager.GetString("nunca", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a obligatoriaClave.
        '''</summary>
        Friend Shared ReadOnly Property obligatoriaClave() As String
            Get
                Return ResourceManager.GetString("obligatoriaClave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ocultarBotones.
        '''</summary>
        Friend Shared ReadOnly Property ocultarBotones() As String
            Get
                Return ResourceManager.GetString("ocultarBotones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ordenCompra.
        '''</summary>
        Friend Shared ReadOnly Property ordenCompra() As String
            Get
                Return ResourceManager.GetString("ordenCompra", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ot.
        '''</summary>
        Friend Shared ReadOnly Property ot() As String
            Get
                Return ResourceManager.GetString("ot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a perfilTecnicoExterno.
        '''</summary>
        Friend Shared ReadOnly Property perfilTecnicoExterno() As String
            Get
                Return ResourceManager.GetString("perfilTecnicoExterno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a pop_unificarFamilia.
        '''</summary>
        Friend Shared ReadOnly Property pop_unificarFamilia() As String
            Get
                Return ResourceManager.GetString("pop_unificarFamilia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a pop_unificarZona.
        '''</summary>
        Friend Shared ReadOnly Property pop_unificarZona() As String
            Get
                Return ResourceManager.GetString("pop_unificarZona", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a porcentajeAdministracion.
        '''</summary>
        Friend Shared ReadOnly Property porcentajeAdministracion() As String
            Get
                Return ResourceManager.GetString("porcentajeAdministracion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a porcentajeImprevistos.
        '''</summary>
        Friend Shared ReadOnly Property porcentajeImprevistos() As String
            Get
                Return ResourceManager.GetString("porcentajeImprevistos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a porcentajeUtilidad.
        '''</summary>
        Friend Shared ReadOnly Property porcentajeUtilidad() As String
            Get
                Return ResourceManager.GetString("porcentajeUtilidad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a preferenciaDocumento.
        '''</summary>
        Friend Shared ReadOnly Property preferenciaDocumento() As String
            Get
                Return ResourceManager.GetString("preferenciaDocumento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a previsualizacion.
        '''</summary>
        Friend Shared ReadOnly Property previsualizacion() As String
            Get
                Return ResourceManager.GetString("previsualizacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a programacionesPendientes.
        '''</summary>
        Friend Shared ReadOnly Property programacionesPendientes() As String
            Get
                Return ResourceManager.GetString("programacionesPendientes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a prorrateo.
        '''</summary>
        Friend Shared ReadOnly Property prorrateo() As String
            Get
                Return ResourceManager.GetString("prorrateo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a puerto.
        '''</summary>
        Friend Shared ReadOnly Property puerto() As String
            Get
                Return ResourceManager.GetString("puerto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a recargoFestivo.
        '''</summary>
        Friend Shared ReadOnly Property recargoFestivo() As String
            Get
                Return ResourceManager.GetString("recargoFestivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a recargoNocturno.
        '''</summary>
        Friend Shared ReadOnly Property recargoNocturno() As String
            Get
                Return ResourceManager.GetString("recargoNocturno", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a recargoSabado.
        '''</summary>
        Friend Shared ReadOnly Property recargoSabado() As String
            Get
                Return ResourceManager.GetString("recargoSabado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a recomendaciones.
        '''</summary>
        Friend Shared ReadOnly Property recomendaciones() As String
            Get
                Return ResourceManager.GetString("recomendaciones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a registrosDrop.
        '''</summary>
        Friend Shared ReadOnly Property registrosDrop() As String
            Get
                Return ResourceManager.GetString("registrosDrop", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a rendirViewState.
        '''</summary>
        Friend Shared ReadOnly Property rendirViewState() As String
            Get
                Return ResourceManager.GetString("rendirViewState", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a reportesNumerados.
        '''</summary>
        Friend Shared ReadOnly Property reportesNumerados() As String
            Get
                Return ResourceManager.GetString("reportesNumerados", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a reporteTecnico.
        '''</summary>
        Friend Shared ReadOnly Property reporteTecnico() As String
            Get
                Return ResourceManager.GetString("reporteTecnico", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a reporteCorreo.
        '''</summary>
        Friend Shared ReadOnly Property reporteCorreo() As String
            Get
                Return ResourceManager.GetString("reporteCorreo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a repuestosInstalados.
        '''</summary>
        Friend Shared ReadOnly Property repuestosInstalados() As String
            Get
                Return ResourceManager.GetString("repuestosInstalados", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a repuestosPendientes.
        '''</summary>
        Friend Shared ReadOnly Property repuestosPendientes() As String
            Get
                Return ResourceManager.GetString("repuestosPendientes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a requisicion.
        '''</summary>
        Friend Shared ReadOnly Property requisicion() As String
            Get
                Return ResourceManager.GetString("requisicion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a reservarequalq.
        '''</summary>
        Friend Shared ReadOnly Property reservarequalq() As String
            Get
                Return ResourceManager.GetString("reservarequalq", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a salariominimo.
        '''</summary>
        Friend Shared ReadOnly Property salariominimo() As String
            Get
                Return ResourceManager.GetString("salariominimo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a salida.
        '''</summary>
        Friend Shared ReadOnly Property salida() As String
            Get
                Return ResourceManager.GetString("salida", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a seccionesreporte.
        '''</summary>
        Friend Shared ReadOnly Property seccionesreporte() As String
            Get
                Return ResourceManager.GetString("seccionesreporte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a seleccionarFestivos.
        '''</summary>
        Friend Shared ReadOnly Property seleccionarFestivos() As String
            Get
                Return ResourceManager.GetString("seleccionarFestivos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a semanal.
        '''</summary>
        Friend Shared ReadOnly Property semanal() As String
            Get
                Return ResourceManager.GetString("semanal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a servicioProspecto.
        '''</summary>
        Friend Shared ReadOnly Property servicioProspecto() As String
            Get
                Return ResourceManager.GetString("servicioProspecto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a servidor.
        '''</summary>
        Friend Shared ReadOnly Property servidor() As String
            Get
                Return ResourceManager.GetString("servidor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a sincronizacion.
        '''</summary>
        Friend Shared ReadOnly Property sincronizacion() As String
            Get
                Return ResourceManager.GetString("sincronizacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a solicitud.
        '''</summary>
        Friend Shared ReadOnly Property solicitud() As String
            Get
                Return ResourceManager.GetString("solicitud", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a subtipoPreliquidacionCliente.
        '''</summary>
        Friend Shared ReadOnly Property subtipoPreliquidacionCliente() As String
            Get
                Return ResourceManager.GetString("subtipoPreliquidacionCliente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a subtipoPreliquidacionDistribuidor.
        '''</summary>
        Friend Shared ReadOnly Property subtipoPreliquidacionDistribuidor() As String
            Get
                Return ResourceManager.GetString("subtipoPreliquidacionDistribuidor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a subtipoPreliquidacionFabricante.
        '''</summary>
        Friend Shared ReadOnly Property subtipoPreliquidacionFabricante() As String
            Get
                Return ResourceManager.GetString("subtipoPreliquidacionFabricante", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a sugeridos.
        '''</summary>
        Friend Shared ReadOnly Property sugeridos() As String
            Get
                Return ResourceManager.GetString("sugeridos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a sumaQuienPaga.
        '''</summary>
        Friend Shared ReadOnly Property sumaQuienPaga() As String
            Get
                Return ResourceManager.GetString("sumaQuienPaga", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a tareas.
        '''</summary>
        Friend Shared ReadOnly Property tareas() As String
            Get
                Return ResourceManager.GetString("tareas", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a tecnicos.
        '''</summary>
        Friend Shared ReadOnly Property tecnicos() As String
            Get
                Return ResourceManager.GetString("tecnicos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a textoAvisoCookies.
        '''</summary>
        Friend Shared ReadOnly Property textoAvisoCookies() As String
            Get
                Return ResourceManager.GetString("textoAvisoCookies", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a textoEnriquecido.
        '''</summary>
        Friend Shared ReadOnly Property textoEnriquecido() As String
            Get
                Return ResourceManager.GetString("textoEnriquecido", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a tiempos.
        '''</summary>
        Friend Shared ReadOnly Property tiempos() As String
            Get
                Return ResourceManager.GetString("tiempos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a traslado.
        '''</summary>
        Friend Shared ReadOnly Property traslado() As String
            Get
                Return ResourceManager.GetString("traslado", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a ultimoCosto.
        '''</summary>
        Friend Shared ReadOnly Property ultimoCosto() As String
            Get
                Return ResourceManager.GetString("ultimoCosto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a urlmvc.
        '''</summary>
        Friend Shared ReadOnly Property urlmvc() As String
            Get
                Return ResourceManager.GetString("urlmvc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a usarSoporteItem.
        '''</summary>
        Friend Shared ReadOnly Property usarSoporteItem() As String
            Get
                Return ResourceManager.GetString("usarSoporteItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a usarTaxonomia.
        '''</summary>
        Friend Shared ReadOnly Property usarTaxonomia() As String
            Get
                Return ResourceManager.GetString("usarTaxonomia", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a usuario.
        '''</summary>
        Friend Shared ReadOnly Property usuario() As String
            Get
                Return ResourceManager.GetString("usuario", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a validacionNit.
        '''</summary>
        Friend Shared ReadOnly Property validacionNit() As String
            Get
                Return ResourceManager.GetString("validacionNit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a validarCerrarOT.
        '''</summary>
        Friend Shared ReadOnly Property validarCerrarOT() As String
            Get
                Return ResourceManager.GetString("validarCerrarOT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a variables.
        '''</summary>
        Friend Shared ReadOnly Property variables() As String
            Get
                Return ResourceManager.GetString("variables", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a visitaProx.
        '''</summary>
        Friend Shared ReadOnly Property visitaProx() As String
            Get
                Return ResourceManager.GetString("visitaProx", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a vistaContrato.
        '''</summary>
        Friend Shared ReadOnly Property vistaContrato() As String
            Get
                Return ResourceManager.GetString("vistaContrato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a vistaPor.
        '''</summary>
        Friend Shared ReadOnly Property vistaPor() As String
            Get
                Return ResourceManager.GetString("vistaPor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a vistaVencida.
        '''</summary>
        Friend Shared ReadOnly Property vistaVencida() As String
            Get
                Return ResourceManager.GetString("vistaVencida", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
