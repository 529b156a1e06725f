Option Strict On
Option Explicit On

Imports System

Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_doc
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_doc", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        
        Friend Shared ReadOnly Property aplazar() As String
            Get
                Return ResourceManager.GetString("aplazar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property aplicarGarantia() As String
            Get
                Return ResourceManager.GetString("aplicarGarantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property archivosAdjuntos() As String
            Get
                Return ResourceManager.GetString("archivosAdjuntos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property archivosAdjuntosAPP_none() As String
            Get
                Return ResourceManager.GetString("archivosAdjuntosAPP_none", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property archivosAdjuntosAPP_ot() As String
            Get
                Return ResourceManager.GetString("archivosAdjuntosAPP_ot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property archivosAdjuntosAPP_reporteTecnico() As String
            Get
                Return ResourceManager.GetString("archivosAdjuntosAPP_reporteTecnico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property archivositemscot() As String
            Get
                Return ResourceManager.GetString("archivositemscot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property atributossubtipoDocumento() As String
            Get
                Return ResourceManager.GetString("atributossubtipoDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property avance() As String
            Get
                Return ResourceManager.GetString("avance", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property bodegasDif() As String
            Get
                Return ResourceManager.GetString("bodegasDif", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property buscarItem() As String
            Get
                Return ResourceManager.GetString("buscarItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambiarEnTodos() As String
            Get
                Return ResourceManager.GetString("cambiarEnTodos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambiarEstado() As String
            Get
                Return ResourceManager.GetString("cambiarEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelaPadre() As String
            Get
                Return ResourceManager.GetString("cancelaPadre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelarAlqEquiposReservados() As String
            Get
                Return ResourceManager.GetString("cancelarAlqEquiposReservados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelarDocumentoHijos() As String
            Get
                Return ResourceManager.GetString("cancelarDocumentoHijos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadesNegativas() As String
            Get
                Return ResourceManager.GetString("cantidadesNegativas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadOt() As String
            Get
                Return ResourceManager.GetString("cantidadOt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadOts() As String
            Get
                Return ResourceManager.GetString("cantidadOts", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccnuevodocumento() As String
            Get
                Return ResourceManager.GetString("ccnuevodocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ccrelevante() As String
            Get
                Return ResourceManager.GetString("ccrelevante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cerrar() As String
            Get
                Return ResourceManager.GetString("cerrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cerrarsol() As String
            Get
                Return ResourceManager.GetString("cerrarsol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cierreMasivoPreliquidacion() As String
            Get
                Return ResourceManager.GetString("cierreMasivoPreliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmnuevodocumento() As String
            Get
                Return ResourceManager.GetString("cmnuevodocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cmrelevante() As String
            Get
                Return ResourceManager.GetString("cmrelevante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cnada() As String
            Get
                Return ResourceManager.GetString("cnada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property combinarBusquedaFormulario() As String
            Get
                Return ResourceManager.GetString("combinarBusquedaFormulario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comentariosPadre() As String
            Get
                Return ResourceManager.GetString("comentariosPadre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comentariosPendientes() As String
            Get
                Return ResourceManager.GetString("comentariosPendientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comprador() As String
            Get
                Return ResourceManager.GetString("comprador", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property configurarEstados() As String
            Get
                Return ResourceManager.GetString("configurarEstados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property consecutivoInvalido() As String
            Get
                Return ResourceManager.GetString("consecutivoInvalido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property copiarValores() As String
            Get
                Return ResourceManager.GetString("copiarValores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cotizacionAprobada() As String
            Get
                Return ResourceManager.GetString("cotizacionAprobada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property creadadesol() As String
            Get
                Return ResourceManager.GetString("creadadesol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearOt() As String
            Get
                Return ResourceManager.GetString("crearOt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearOtAlq() As String
            Get
                Return ResourceManager.GetString("crearOtAlq", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearotdesdeAlq() As String
            Get
                Return ResourceManager.GetString("crearotdesdeAlq", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearots() As String
            Get
                Return ResourceManager.GetString("crearots", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearotsdesdeAlq() As String
            Get
                Return ResourceManager.GetString("crearotsdesdeAlq", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearRecordatorio() As String
            Get
                Return ResourceManager.GetString("crearRecordatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property datosOT() As String
            Get
                Return ResourceManager.GetString("datosOT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property desasociarAlquiler() As String
            Get
                Return ResourceManager.GetString("desasociarAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property desasociarVisita() As String
            Get
                Return ResourceManager.GetString("desasociarVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descartarComentarios() As String
            Get
                Return ResourceManager.GetString("descartarComentarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descartarDocumentos() As String
            Get
                Return ResourceManager.GetString("descartarDocumentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property diaAnterior() As String
            Get
                Return ResourceManager.GetString("diaAnterior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property docHermanas() As String
            Get
                Return ResourceManager.GetString("docHermanas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentoNoPuedeCerrar() As String
            Get
                Return ResourceManager.GetString("documentoNoPuedeCerrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentosAfectados() As String
            Get
                Return ResourceManager.GetString("documentosAfectados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentosAnteriores() As String
            Get
                Return ResourceManager.GetString("documentosAnteriores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentosPendientes() As String
            Get
                Return ResourceManager.GetString("documentosPendientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentoSugerido_() As String
            Get
                Return ResourceManager.GetString("documentoSugerido_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentoSugerido_asuntoCrearDoc() As String
            Get
                Return ResourceManager.GetString("documentoSugerido_asuntoCrearDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentoSugerido_documentoCreado() As String
            Get
                Return ResourceManager.GetString("documentoSugerido_documentoCreado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property documentoSugerido_motivoCrearDoc() As String
            Get
                Return ResourceManager.GetString("documentoSugerido_motivoCrearDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_comentario_com() As String
            Get
                Return ResourceManager.GetString("doc_comentario_com", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_comentario_fech() As String
            Get
                Return ResourceManager.GetString("doc_comentario_fech", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_comentario_res() As String
            Get
                Return ResourceManager.GetString("doc_comentario_res", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_comentario_usuario() As String
            Get
                Return ResourceManager.GetString("doc_comentario_usuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editaItemsHijosDe() As String
            Get
                Return ResourceManager.GetString("editaItemsHijosDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarTempario() As String
            Get
                Return ResourceManager.GetString("editarTempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarTodosLosItems() As String
            Get
                Return ResourceManager.GetString("editarTodosLosItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarVariables() As String
            Get
                Return ResourceManager.GetString("editarVariables", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ejecutarprocedimiento() As String
            Get
                Return ResourceManager.GetString("ejecutarprocedimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementoNoAfectaInventario() As String
            Get
                Return ResourceManager.GetString("elementoNoAfectaInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosDe() As String
            Get
                Return ResourceManager.GetString("elementosDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes() As String
            Get
                Return ResourceManager.GetString("elementosPendientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_nohaysugeridos() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_nohaysugeridos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_tituloAgregar() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_tituloAgregar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_tituloEliminar() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_tituloEliminar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_tooltipAgregar() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_tooltipAgregar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_tooltipAgregarNuevoDoc() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_tooltipAgregarNuevoDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosPendientes_tooltipEliminar() As String
            Get
                Return ResourceManager.GetString("elementosPendientes_tooltipEliminar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property encuestaNoModificar() As String
            Get
                Return ResourceManager.GetString("encuestaNoModificar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipos() As String
            Get
                Return ResourceManager.GetString("equipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estadoAnterior() As String
            Get
                Return ResourceManager.GetString("estadoAnterior", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estadoNoEncontrado() As String
            Get
                Return ResourceManager.GetString("estadoNoEncontrado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estadoPermisos() As String
            Get
                Return ResourceManager.GetString("estadoPermisos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estaHora() As String
            Get
                Return ResourceManager.GetString("estaHora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estaSemana() As String
            Get
                Return ResourceManager.GetString("estaSemana", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property esteAno() As String
            Get
                Return ResourceManager.GetString("esteAno", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property esteDia() As String
            Get
                Return ResourceManager.GetString("esteDia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property esteMes() As String
            Get
                Return ResourceManager.GetString("esteMes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property factura() As String
            Get
                Return ResourceManager.GetString("factura", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property factura_fecha() As String
            Get
                Return ResourceManager.GetString("factura_fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property factura_monto() As String
            Get
                Return ResourceManager.GetString("factura_monto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property factura_numero() As String
            Get
                Return ResourceManager.GetString("factura_numero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaaRecordar() As String
            Get
                Return ResourceManager.GetString("fechaaRecordar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaCopia() As String
            Get
                Return ResourceManager.GetString("fechaCopia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaCreacion() As String
            Get
                Return ResourceManager.GetString("fechaCreacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaDevolucion() As String
            Get
                Return ResourceManager.GetString("fechaDevolucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaRecordar() As String
            Get
                Return ResourceManager.GetString("fechaRecordar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaRecordatorio() As String
            Get
                Return ResourceManager.GetString("fechaRecordatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaRecordatorioMenor() As String
            Get
                Return ResourceManager.GetString("fechaRecordatorioMenor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaUsuarioObligatorios() As String
            Get
                Return ResourceManager.GetString("fechaUsuarioObligatorios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ffin() As String
            Get
                Return ResourceManager.GetString("ffin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property filtroVariablesfecha() As String
            Get
                Return ResourceManager.GetString("filtroVariablesfecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property formatosImpresion() As String
            Get
                Return ResourceManager.GetString("formatosImpresion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property genealogiaAscendenteItemDocumento() As String
            Get
                Return ResourceManager.GetString("genealogiaAscendenteItemDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property genealogiaDescendenteItemDocumento() As String
            Get
                Return ResourceManager.GetString("genealogiaDescendenteItemDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property generarEjecutado() As String
            Get
                Return ResourceManager.GetString("generarEjecutado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property generarPlaneado() As String
            Get
                Return ResourceManager.GetString("generarPlaneado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property generarPreliquidacion() As String
            Get
                Return ResourceManager.GetString("generarPreliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property guardarComentario() As String
            Get
                Return ResourceManager.GetString("guardarComentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property historialComentario() As String
            Get
                Return ResourceManager.GetString("historialComentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horas() As String
            Get
                Return ResourceManager.GetString("horas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometroAsociado() As String
            Get
                Return ResourceManager.GetString("horometroAsociado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horometroSol() As String
            Get
                Return ResourceManager.GetString("horometroSol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property informacionAlquiler() As String
            Get
                Return ResourceManager.GetString("informacionAlquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property informacionComercial() As String
            Get
                Return ResourceManager.GetString("informacionComercial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property informacionInventario() As String
            Get
                Return ResourceManager.GetString("informacionInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property informacionServicio() As String
            Get
                Return ResourceManager.GetString("informacionServicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property itemDeReorden() As String
            Get
                Return ResourceManager.GetString("itemDeReorden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lbl_tareaAgregar() As String
            Get
                Return ResourceManager.GetString("lbl_tareaAgregar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lbl_tareaCatalogosPlaneados() As String
            Get
                Return ResourceManager.GetString("lbl_tareaCatalogosPlaneados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lbl_tareaNombre() As String
            Get
                Return ResourceManager.GetString("lbl_tareaNombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lbl_tareaPorcentajeAvance() As String
            Get
                Return ResourceManager.GetString("lbl_tareaPorcentajeAvance", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mostrarExistenciasEnBodega() As String
            Get
                Return ResourceManager.GetString("mostrarExistenciasEnBodega", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mostrarExixtenciasEnDocumentos() As String
            Get
                Return ResourceManager.GetString("mostrarExixtenciasEnDocumentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mostrarTemparios() As String
            Get
                Return ResourceManager.GetString("mostrarTemparios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mostrarUltimosRepuestos() As String
            Get
                Return ResourceManager.GetString("mostrarUltimosRepuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property moverA() As String
            Get
                Return ResourceManager.GetString("moverA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noAprobarCotizacionesMasivamente() As String
            Get
                Return ResourceManager.GetString("noAprobarCotizacionesMasivamente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noEliminaXelementoEjecutado() As String
            Get
                Return ResourceManager.GetString("noEliminaXelementoEjecutado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nombreUsuario() As String
            Get
                Return ResourceManager.GetString("nombreUsuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noReordenRepuestos() As String
            Get
                Return ResourceManager.GetString("noReordenRepuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numeroRecordatorios() As String
            Get
                Return ResourceManager.GetString("numeroRecordatorios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numeroRespuestas() As String
            Get
                Return ResourceManager.GetString("numeroRespuestas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property observaciones() As String
            Get
                Return ResourceManager.GetString("observaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ort_reporteTecnicoCodigo() As String
            Get
                Return ResourceManager.GetString("ort_reporteTecnicoCodigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ort_reporteTecnicoNumero() As String
            Get
                Return ResourceManager.GetString("ort_reporteTecnicoNumero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otNoPuedeCerrar() As String
            Get
                Return ResourceManager.GetString("otNoPuedeCerrar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otrosAnos() As String
            Get
                Return ResourceManager.GetString("otrosAnos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otsGarantia() As String
            Get
                Return ResourceManager.GetString("otsGarantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OTsinEquipo() As String
            Get
                Return ResourceManager.GetString("OTsinEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otSinGarantia() As String
            Get
                Return ResourceManager.GetString("otSinGarantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pasarDocumentoAEstado() As String
            Get
                Return ResourceManager.GetString("pasarDocumentoAEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pendienteRes() As String
            Get
                Return ResourceManager.GetString("pendienteRes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PendienteRespuesta() As String
            Get
                Return ResourceManager.GetString("PendienteRespuesta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_detalle() As String
            Get
                Return ResourceManager.GetString("ph_detalle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_fecha() As String
            Get
                Return ResourceManager.GetString("ph_fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_fin() As String
            Get
                Return ResourceManager.GetString("ph_fin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_formatoFecha() As String
            Get
                Return ResourceManager.GetString("ph_formatoFecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_formatoHora() As String
            Get
                Return ResourceManager.GetString("ph_formatoHora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_horaFin() As String
            Get
                Return ResourceManager.GetString("ph_horaFin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_horaInicio() As String
            Get
                Return ResourceManager.GetString("ph_horaInicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ph_inicio() As String
            Get
                Return ResourceManager.GetString("ph_inicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_afiliarEquipos() As String
            Get
                Return ResourceManager.GetString("pop_afiliarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_agregarItemDocumento() As String
            Get
                Return ResourceManager.GetString("pop_agregarItemDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_agregarItemsdeDocumento() As String
            Get
                Return ResourceManager.GetString("pop_agregarItemsdeDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_agregarRepuestosContrato() As String
            Get
                Return ResourceManager.GetString("pop_agregarRepuestosContrato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_agregarTempario() As String
            Get
                Return ResourceManager.GetString("pop_agregarTempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_aplicarvariositems() As String
            Get
                Return ResourceManager.GetString("pop_aplicarvariositems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_aprobarCotizacion() As String
            Get
                Return ResourceManager.GetString("pop_aprobarCotizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_asignaTempario() As String
            Get
                Return ResourceManager.GetString("pop_asignaTempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarXatributos() As String
            Get
                Return ResourceManager.GetString("pop_buscarXatributos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarXcatalogo() As String
            Get
                Return ResourceManager.GetString("pop_buscarXcatalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_buscarXEquipo() As String
            Get
                Return ResourceManager.GetString("pop_buscarXEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_busquedaOt() As String
            Get
                Return ResourceManager.GetString("pop_busquedaOt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_cambiarEstado() As String
            Get
                Return ResourceManager.GetString("pop_cambiarEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_cerrarot() As String
            Get
                Return ResourceManager.GetString("pop_cerrarot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_cerrarOTFabricante() As String
            Get
                Return ResourceManager.GetString("pop_cerrarOTFabricante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_CerrarOTOtro() As String
            Get
                Return ResourceManager.GetString("pop_CerrarOTOtro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_cerrarOTProveedor() As String
            Get
                Return ResourceManager.GetString("pop_cerrarOTProveedor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_CerrarOTQuienPaga() As String
            Get
                Return ResourceManager.GetString("pop_CerrarOTQuienPaga", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_componente() As String
            Get
                Return ResourceManager.GetString("pop_componente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_copiarCotizacion() As String
            Get
                Return ResourceManager.GetString("pop_copiarCotizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_devolucion() As String
            Get
                Return ResourceManager.GetString("pop_devolucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_devolverEquipos() As String
            Get
                Return ResourceManager.GetString("pop_devolverEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_editarItemDocumento() As String
            Get
                Return ResourceManager.GetString("pop_editarItemDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_entregarRequisicion() As String
            Get
                Return ResourceManager.GetString("pop_entregarRequisicion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_equiposPreventivo() As String
            Get
                Return ResourceManager.GetString("pop_equiposPreventivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_estadoPerfiles() As String
            Get
                Return ResourceManager.GetString("pop_estadoPerfiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_facturarPreliquidacion() As String
            Get
                Return ResourceManager.GetString("pop_facturarPreliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_fechaGarantia() As String
            Get
                Return ResourceManager.GetString("pop_fechaGarantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_gastos_relacionados() As String
            Get
                Return ResourceManager.GetString("pop_gastos_relacionados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_genealogiaItemDocumento() As String
            Get
                Return ResourceManager.GetString("pop_genealogiaItemDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_moverEquipo() As String
            Get
                Return ResourceManager.GetString("pop_moverEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_overhall() As String
            Get
                Return ResourceManager.GetString("pop_overhall", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_programacionTecnicos() As String
            Get
                Return ResourceManager.GetString("pop_programacionTecnicos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_recibirOC() As String
            Get
                Return ResourceManager.GetString("pop_recibirOC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_recostear() As String
            Get
                Return ResourceManager.GetString("pop_recostear", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_reorden() As String
            Get
                Return ResourceManager.GetString("pop_reorden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_reportarSol() As String
            Get
                Return ResourceManager.GetString("pop_reportarSol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_reporteMasivo() As String
            Get
                Return ResourceManager.GetString("pop_reporteMasivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_solTel() As String
            Get
                Return ResourceManager.GetString("pop_solTel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_soporte() As String
            Get
                Return ResourceManager.GetString("pop_soporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_verHistorial() As String
            Get
                Return ResourceManager.GetString("pop_verHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pqunaxtodo() As String
            Get
                Return ResourceManager.GetString("pqunaxtodo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pqxcliente() As String
            Get
                Return ResourceManager.GetString("pqxcliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property preliquidacion() As String
            Get
                Return ResourceManager.GetString("preliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property procedimientoejecucion() As String
            Get
                Return ResourceManager.GetString("procedimientoejecucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property proximos() As String
            Get
                Return ResourceManager.GetString("proximos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property proximoVencer() As String
            Get
                Return ResourceManager.GetString("proximoVencer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property quienPaga_ItemXItem() As String
            Get
                Return ResourceManager.GetString("quienPaga_ItemXItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property quienPaga_Porcentaje() As String
            Get
                Return ResourceManager.GetString("quienPaga_Porcentaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property quienPaga_totales() As String
            Get
                Return ResourceManager.GetString("quienPaga_totales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property quienPaga_valor() As String
            Get
                Return ResourceManager.GetString("quienPaga_valor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property rangoDescuentoInvalido() As String
            Get
                Return ResourceManager.GetString("rangoDescuentoInvalido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recalcularValores() As String
            Get
                Return ResourceManager.GetString("recalcularValores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordadoPara() As String
            Get
                Return ResourceManager.GetString("recordadoPara", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RecordarPara() As String
            Get
                Return ResourceManager.GetString("RecordarPara", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordatorios() As String
            Get
                Return ResourceManager.GetString("recordatorios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property relacionadosdoc() As String
            Get
                Return ResourceManager.GetString("relacionadosdoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property relacionadosnodoc() As String
            Get
                Return ResourceManager.GetString("relacionadosnodoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property relevante() As String
            Get
                Return ResourceManager.GetString("relevante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reportaractividad() As String
            Get
                Return ResourceManager.GetString("reportaractividad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reporte() As String
            Get
                Return ResourceManager.GetString("reporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuestos() As String
            Get
                Return ResourceManager.GetString("repuestos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property responderComentario() As String
            Get
                Return ResourceManager.GetString("responderComentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccionarRecordar() As String
            Get
                Return ResourceManager.GetString("seleccionarRecordar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccionetrm() As String
            Get
                Return ResourceManager.GetString("seleccionetrm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property siguienteDocumento() As String
            Get
                Return ResourceManager.GetString("siguienteDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sinots() As String
            Get
                Return ResourceManager.GetString("sinots", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property subdochijositems() As String
            Get
                Return ResourceManager.GetString("subdochijositems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property subdocumentos() As String
            Get
                Return ResourceManager.GetString("subdocumentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tempariosDe() As String
            Get
                Return ResourceManager.GetString("tempariosDe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usarRecordatorios() As String
            Get
                Return ResourceManager.GetString("usarRecordatorios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuarioCreo() As String
            Get
                Return ResourceManager.GetString("usuarioCreo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property vecesAplazado() As String
            Get
                Return ResourceManager.GetString("vecesAplazado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property vencidos() As String
            Get
                Return ResourceManager.GetString("vencidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property vercerrados() As String
            Get
                Return ResourceManager.GetString("vercerrados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verHistorial() As String
            Get
                Return ResourceManager.GetString("verHistorial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verots() As String
            Get
                Return ResourceManager.GetString("verots", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sinOpcion() As String
            Get
                Return ResourceManager.GetString("sinOpcion", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
