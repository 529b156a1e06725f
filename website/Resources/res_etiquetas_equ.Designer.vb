Option Strict On
Option Explicit On


Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_equ
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_equ", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        
        Friend Shared ReadOnly Property actualizar() As String
            Get
                Return ResourceManager.GetString("actualizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property advertenciaMovimiento() As String
            Get
                Return ResourceManager.GetString("advertenciaMovimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property afectaProyeccion() As String
            Get
                Return ResourceManager.GetString("afectaProyeccion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property agregarComponente() As String
            Get
                Return ResourceManager.GetString("agregarComponente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property agregarEquipos() As String
            Get
                Return ResourceManager.GetString("agregarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alqAlquiler() As String
            Get
                Return ResourceManager.GetString("alqAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alqDesde() As String
            Get
                Return ResourceManager.GetString("alqDesde", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alqHasta() As String
            Get
                Return ResourceManager.GetString("alqHasta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alquilado() As String
            Get
                Return ResourceManager.GetString("alquilado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property atendidos() As String
            Get
                Return ResourceManager.GetString("atendidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property autoGenCMM() As String
            Get
                Return ResourceManager.GetString("autoGenCMM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property buscarEquipos() As String
            Get
                Return ResourceManager.GetString("buscarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property calcularParciales() As String
            Get
                Return ResourceManager.GetString("calcularParciales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property calcularTotales() As String
            Get
                Return ResourceManager.GetString("calcularTotales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causa() As String
            Get
                Return ResourceManager.GetString("causa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causaAyuda() As String
            Get
                Return ResourceManager.GetString("causaAyuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causaCodigo() As String
            Get
                Return ResourceManager.GetString("causaCodigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causaCodigoAyuda() As String
            Get
                Return ResourceManager.GetString("causaCodigoAyuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causaPadre() As String
            Get
                Return ResourceManager.GetString("causaPadre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property causaPadreAyuda() As String
            Get
                Return ResourceManager.GetString("causaPadreAyuda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmmgeneral() As String
            Get
                Return ResourceManager.GetString("cmmgeneral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmm_aplicarEquCatalogo() As String
            Get
                Return ResourceManager.GetString("cmm_aplicarEquCatalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmm_aplicarTodosEquipos() As String
            Get
                Return ResourceManager.GetString("cmm_aplicarTodosEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmm_aplicarUnEquipo() As String
            Get
                Return ResourceManager.GetString("cmm_aplicarUnEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property componentes() As String
            Get
                Return ResourceManager.GetString("componentes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearOT() As String
            Get
                Return ResourceManager.GetString("crearOT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearOtporEquipo() As String
            Get
                Return ResourceManager.GetString("crearOtporEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearRS() As String
            Get
                Return ResourceManager.GetString("crearRS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property datosFactura() As String
            Get
                Return ResourceManager.GetString("datosFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property devuelto() As String
            Get
                Return ResourceManager.GetString("devuelto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_documentoArchivo() As String
            Get
                Return ResourceManager.GetString("doc_documentoArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_fecha() As String
            Get
                Return ResourceManager.GetString("doc_fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_fechaArchivo() As String
            Get
                Return ResourceManager.GetString("doc_fechaArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_prefijo_numero() As String
            Get
                Return ResourceManager.GetString("doc_prefijo_numero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarUltimoHorometro() As String
            Get
                Return ResourceManager.GetString("editarUltimoHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ejecutarAlquiler() As String
            Get
                Return ResourceManager.GetString("ejecutarAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ejecutarDevolucion() As String
            Get
                Return ResourceManager.GetString("ejecutarDevolucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPreliquidacion() As String
            Get
                Return ResourceManager.GetString("elementosPreliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property enAlquiler() As String
            Get
                Return ResourceManager.GetString("enAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property enComponente() As String
            Get
                Return ResourceManager.GetString("enComponente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoAlquiler() As String
            Get
                Return ResourceManager.GetString("equipoAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoEnAlquiler() As String
            Get
                Return ResourceManager.GetString("equipoEnAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoEnMontaje() As String
            Get
                Return ResourceManager.GetString("equipoEnMontaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoEnPrestamo() As String
            Get
                Return ResourceManager.GetString("equipoEnPrestamo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoEnSoporte() As String
            Get
                Return ResourceManager.GetString("equipoEnSoporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoMontado() As String
            Get
                Return ResourceManager.GetString("equipoMontado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoNoMontable() As String
            Get
                Return ResourceManager.GetString("equipoNoMontable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipoNoPrestamo() As String
            Get
                Return ResourceManager.GetString("equipoNoPrestamo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposAlquiler() As String
            Get
                Return ResourceManager.GetString("equiposAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposCliente() As String
            Get
                Return ResourceManager.GetString("equiposCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposDevueltos() As String
            Get
                Return ResourceManager.GetString("equiposDevueltos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposEnAlquiler() As String
            Get
                Return ResourceManager.GetString("equiposEnAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposPerdidos() As String
            Get
                Return ResourceManager.GetString("equiposPerdidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposReservados() As String
            Get
                Return ResourceManager.GetString("equiposReservados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipo_horasInstalacion() As String
            Get
                Return ResourceManager.GetString("equipo_horasInstalacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ_alquiler_mesanticipado() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_mesanticipado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ_alquiler_mesvencido() As String
            Get
                Return ResourceManager.GetString("equ_alquiler_mesvencido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estado() As String
            Get
                Return ResourceManager.GetString("estado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property facturados() As String
            Get
                Return ResourceManager.GetString("facturados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaDevolucion() As String
            Get
                Return ResourceManager.GetString("fechaDevolucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaEsperadaTrabajo() As String
            Get
                Return ResourceManager.GetString("fechaEsperadaTrabajo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaFactura() As String
            Get
                Return ResourceManager.GetString("fechaFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaFacturaActual() As String
            Get
                Return ResourceManager.GetString("fechaFacturaActual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaFacturaAnterior() As String
            Get
                Return ResourceManager.GetString("fechaFacturaAnterior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaInvalida_compromiso() As String
            Get
                Return ResourceManager.GetString("fechaInvalida_compromiso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaInvalida_devolucion() As String
            Get
                Return ResourceManager.GetString("fechaInvalida_devolucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaInvalida_devolucion_futuro() As String
            Get
                Return ResourceManager.GetString("fechaInvalida_devolucion_futuro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaPrestamo_NoValida() As String
            Get
                Return ResourceManager.GetString("fechaPrestamo_NoValida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaPuestaMarcaInferior() As String
            Get
                Return ResourceManager.GetString("fechaPuestaMarcaInferior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechasFuturas() As String
            Get
                Return ResourceManager.GetString("fechasFuturas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaSoporte() As String
            Get
                Return ResourceManager.GetString("fechaSoporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaTomaDatos() As String
            Get
                Return ResourceManager.GetString("fechaTomaDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FechaUltimaMenor() As String
            Get
                Return ResourceManager.GetString("FechaUltimaMenor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property herramienta() As String
            Get
                Return ResourceManager.GetString("herramienta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horasTotales() As String
            Get
                Return ResourceManager.GetString("horasTotales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometroacumulado() As String
            Get
                Return ResourceManager.GetString("horometroacumulado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometroEsperadoTrabajo() As String
            Get
                Return ResourceManager.GetString("horometroEsperadoTrabajo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometroNoEliminable() As String
            Get
                Return ResourceManager.GetString("horometroNoEliminable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometrosSemana() As String
            Get
                Return ResourceManager.GetString("horometrosSemana", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importarExcel() As String
            Get
                Return ResourceManager.GetString("importarExcel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property imprimirEntrada() As String
            Get
                Return ResourceManager.GetString("imprimirEntrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property inicioPago() As String
            Get
                Return ResourceManager.GetString("inicioPago", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mayorqueCero() As String
            Get
                Return ResourceManager.GetString("mayorqueCero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mesCalendario() As String
            Get
                Return ResourceManager.GetString("mesCalendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property montarOtro() As String
            Get
                Return ResourceManager.GetString("montarOtro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noDesmontarNoesComponente() As String
            Get
                Return ResourceManager.GetString("noDesmontarNoesComponente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noDesmontarNoestaMontado() As String
            Get
                Return ResourceManager.GetString("noDesmontarNoestaMontado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noFacturados() As String
            Get
                Return ResourceManager.GetString("noFacturados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noSerializados() As String
            Get
                Return ResourceManager.GetString("noSerializados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nuevoHorometro() As String
            Get
                Return ResourceManager.GetString("nuevoHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nuevoOverhaul() As String
            Get
                Return ResourceManager.GetString("nuevoOverhaul", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numEquipos() As String
            Get
                Return ResourceManager.GetString("numEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numeroPagos() As String
            Get
                Return ResourceManager.GetString("numeroPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numFactura() As String
            Get
                Return ResourceManager.GetString("numFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pendientes() As String
            Get
                Return ResourceManager.GetString("pendientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property periodo() As String
            Get
                Return ResourceManager.GetString("periodo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property periodoAlquiler() As String
            Get
                Return ResourceManager.GetString("periodoAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pestadoDevuelto() As String
            Get
                Return ResourceManager.GetString("pestadoDevuelto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_afiliarEquipos() As String
            Get
                Return ResourceManager.GetString("pop_afiliarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarPrestamos() As String
            Get
                Return ResourceManager.GetString("pop_buscarPrestamos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarXatributos() As String
            Get
                Return ResourceManager.GetString("pop_buscarXatributos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarXEquipo() As String
            Get
                Return ResourceManager.GetString("pop_buscarXEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_correoFabricante() As String
            Get
                Return ResourceManager.GetString("pop_correoFabricante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_crearMvto() As String
            Get
                Return ResourceManager.GetString("pop_crearMvto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_desmontarEquipo() As String
            Get
                Return ResourceManager.GetString("pop_desmontarEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_detallarPagos() As String
            Get
                Return ResourceManager.GetString("pop_detallarPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_devolver() As String
            Get
                Return ResourceManager.GetString("pop_devolver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_devolverEquipos() As String
            Get
                Return ResourceManager.GetString("pop_devolverEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_duplicar() As String
            Get
                Return ResourceManager.GetString("pop_duplicar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_editaTrazaMvto() As String
            Get
                Return ResourceManager.GetString("pop_editaTrazaMvto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_estadoEquipo() As String
            Get
                Return ResourceManager.GetString("pop_estadoEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_futurasDevoluciones() As String
            Get
                Return ResourceManager.GetString("pop_futurasDevoluciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_generarOts() As String
            Get
                Return ResourceManager.GetString("pop_generarOts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_generarPagos() As String
            Get
                Return ResourceManager.GetString("pop_generarPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_habilitarAfiliar() As String
            Get
                Return ResourceManager.GetString("pop_habilitarAfiliar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_montarEquipo() As String
            Get
                Return ResourceManager.GetString("pop_montarEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_orden_cmm() As String
            Get
                Return ResourceManager.GetString("pop_orden_cmm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_prestar() As String
            Get
                Return ResourceManager.GetString("pop_prestar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_proyectarPagos() As String
            Get
                Return ResourceManager.GetString("pop_proyectarPagos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_registrarParametros() As String
            Get
                Return ResourceManager.GetString("pop_registrarParametros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_soporte() As String
            Get
                Return ResourceManager.GetString("pop_soporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_unificarEquipos() As String
            Get
                Return ResourceManager.GetString("pop_unificarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property prestado() As String
            Get
                Return ResourceManager.GetString("prestado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property prestar() As String
            Get
                Return ResourceManager.GetString("prestar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reiniciarHorometro() As String
            Get
                Return ResourceManager.GetString("reiniciarHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reparacionMayor() As String
            Get
                Return ResourceManager.GetString("reparacionMayor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuestoAlquiler() As String
            Get
                Return ResourceManager.GetString("repuestoAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reservado() As String
            Get
                Return ResourceManager.GetString("reservado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property respuestos() As String
            Get
                Return ResourceManager.GetString("respuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneEstado() As String
            Get
                Return ResourceManager.GetString("seleccioneEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property setearOverhallHijos() As String
            Get
                Return ResourceManager.GetString("setearOverhallHijos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sinTrazabilidad() As String
            Get
                Return ResourceManager.GetString("sinTrazabilidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property solicitado() As String
            Get
                Return ResourceManager.GetString("solicitado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tecnicoTomaDatos() As String
            Get
                Return ResourceManager.GetString("tecnicoTomaDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property todos() As String
            Get
                Return ResourceManager.GetString("todos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property unidadesEspeciales() As String
            Get
                Return ResourceManager.GetString("unidadesEspeciales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valorFactura() As String
            Get
                Return ResourceManager.GetString("valorFactura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valorInvalido() As String
            Get
                Return ResourceManager.GetString("valorInvalido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verDetalleNoSer() As String
            Get
                Return ResourceManager.GetString("verDetalleNoSer", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
