    Public Enum enu_estadoFormulario
        [buscar] = 1
        [Busqueda] = 1
        [duplicar] = 3
        [Nuevo] = 0
        [Consulta] = 2
        [Edicion] = 0
        [buscando] = 1
        [insertar] = 0
        [Editar] = 0
        [Consultar] = 5
        [Duplicando] = 3
        [insercion] = 0
        [Creando] = 0
        [Consultando] = 2
        [crear] = 0
        [inicial] = 1
        [creacion] = 0
        [insertando] = 0
        [editando] = 0
        [soloLectura] = 2
        [ver] = 2
        [duplicado] = 3
        [inserta] = 0
        [Visualizar] = 2
        [Lectura] = 2
        [modificar] = 0
        [Vista] = 2
        [Inserccion] = 0
        [visualizacion] = 2
        [adicionando] = 0
        [Normal] = 0
        [bloqueado] = 2
        [inserting] = 0
        [MOSTRAR] = 2
        [Adicionar] = 0
        [duplicarRegistro] = 3
        [EnEdicion] = 0
        [leer] = 2
        [Nuevo_Registro] = 0
        [tradicional] = 0
        [creandoRegistro] = 0
        [duplicacion] = 3
        [guardado] = 1
        [navegacion] = 2
        [registro] = 3
        [duplica] = 3
        [EnEdicionDuplicar] = 3
        [filtro] = 1
        [registro_nuevo] = 0
        [Buscar_Registro] = 1
        [creado] = 0
        [deshabilitado] = 2
        [duplicandoRegistro] = 3
        [Duplicar_Registro] = 3
        [enlazar] = 2
        [Ingresar] = 0
        [Modificacion] = 2
        [Viendo] = 2
        [actualizacion] = 1
        [adicion] = 0
        [Buscado] = 2
        [copiar] = 3
        [crear_registro] = 0
        [Editar_Registro] = 0
        [eInserta] = 0
        [emergenteEditar] = 0
        [Enlazado] = 1
        [g] = 1
        [insert] = 0
        [NuevoRegistro] = 0
        [search] = 1
        [visualizando] = 2
        [_editar] = 0
        [Alta] = 0
        [Browse] = 1
        [bus] = 1
        [Busca] = 1
        [buscaAvanzado] = 0
        [busquedaAvanzada] = 1
        [Consultado] = 1
        [Copia] = 3
        [Copiando] = 3
        [CrearModificar] = 0
        [Create] = 0
        [Detalle] = 2
        [e_buscar] = 1
        [ed] = 0
        [Eliminar] = 2
        [enu_estadoFormulario_Insert] = 0
        [estado_editar] = 0
        [estadoFormulario_Inserta] = 0
        [FORMULARIOEDICION] = 0
        [frm_estado_busqueda] = 1
        [guardando] = 0
        [Guardar] = 0
        [lee] = 1
        [predeterminar] = 31
        [registroNuevo] = 0
        [seleccion] = 1
        [t_buscar] = 1
        [view] = 2
        [_bloquear] = 2
        [_duplicar] = 3
        [bloqueo] = 2
        [CARGAR] = 2
        [Clonando] = 3
        [co] = 2
        [Constulta] = 2
        [Consultar_Registro] = 2
        [ConsultarDetalle] = 2
        [ConsultaTodos] = 2
        [despliegue] = 2
        [diferido] = 3
        [dp] = 3
        [Dúplica] = 3
        [DuplicarInsertar] = 3
        [EdicionDuplicado] = 3
        [EdicionMultiple] = 3
        [Edita] = 2
        [editandoExistente] = 2
        [EditarDuplicar] = 3
        [eDuplica] = 3
        [eLista] = 2
        [EnBusqueda] = 1
        [Enlazando] = 2
        [enReposo] = 2
        [enu_estadoFormulario_Detail] = 2
        [EnVisualizacion] = 2
        [estado_visualizar] = 2
        [estadoFormulario_Consulta] = 2
        [FORMULARIODUPLICAR] = 3
        [FORMULARIOVISUALIZAR] = 2
        [Inicializando] = 2
        [InsercionXDuplicacion] = 3
        [lectura_escritura] = 0
        [leido] = 2
        [modoInsercionDuplicar] = 3
        [modoLectura] = 2
        [MostrarRegistro] = 2
        [Navegando] = 2
        [noEditable] = 2
        [nueva] = 3
        [NuevoMasivo] = 3
        [nuevoPorDuplicar] = 3
        [registrar] = 50
        [registro_eliminado] = 2
        [update] = 0
        [vacio] = 2
        [Ver_Detalle_Registro] = 2
        [verDetalle] = 2
        [verRegistro] = 2
        [visualizandoRegistro] = 2
        [_buscar] = 1
        [bu] = 1
        [buscando_registro] = 1
        [buscandoRegistro] = 1
        [busquedaEnFormulario] = 1
        [Crear_Nuevo] = 0
        [DuplicarCreacion] = 3
        [duplicarNuevo] = 3
        [e_nuevo] = 0
        [eBusca] = 1
        [enu_estadoFormulario_Find] = 1
        [estado_buscar] = 1
        [estadoFormulario_Busqueda] = 1
        [fnu_nuevo] = 0
        [FORMULARIOBUSQUEDA] = 1
        [frm_estado_creacion] = 0
        [i] = 0
        [Inactivo] = 59
        [modificando] = 0
        [modoBusqueda] = 1
        [nue] = 0
        [ParaBuscar] = 1
        [registrando] = 0
        [registro_busqueda] = 1
        [Relacionar] = 3
        [solo_lectura] = 2
        [t_insertar] = 0
        [activo] = 63
        [actualiza] = 0
        [borrar] = 64
        [completo] = 65
        [crearDuplicado] = 3
        [d] = 3
        [dup] = 3
        [Duplicate] = 3
        [e_duplicar] = 3
        [Edicion_Registro] = 1
        [EdicionComponentes] = 0
        [edit] = 0
        [elimina] = 68
        [enu_estadoFormulario_Update] = 0
        [estado] = 69
        [fnu_consultar] = 2
        [fnu_editar] = 0
        [forms_estado_nuevo] = 0
        [frm_estado_duplicar] = 3
        [insertarSoloLectura] = 0
        [Listar] = 70
        [modificando_temporal] = 3
        [ninguno] = 71
        [NoEnlazado] = 72
        [Nuevo_Duplicado] = 3
        [Original] = 0
        [parcial] = 74
        [read] = 2
        [registrandoCopia] = 3
        [registro_duplicado] = 3
        [Replicar] = 3
        [resultadoAsociado] = 78
        [t_duplicar] = 3
    End Enum

    Public Enum enu_config
        [moneda] = 1
        [bodegaPerdidos] = 2
        [detallealquilerliquidar] = 3
        [Horaevento] = 4
        [ots_tipoFlujo] = 5
        [verReservasAlquiler] = 6
        [aprobarAlCrearOT] = 7
        [arhivosEnBD] = 8
        [bloquearCamposOrdenServicio] = 9
        [campos_actividad] = 10
        [cantidadRegistrosDrop] = 11
        [caracterBusquedaMultiple] = 12
        [cargoTecnicoExterno] = 13
        [cerrarOT] = 14
        [cierreEvaluacion] = 15
        [cobroActividadHora] = 16
        [configuracionHorasPorDefecto] = 17
        [correoCertificado] = 18
        [correoCredenciales] = 19
        [correoPuerto] = 20
        [correoRemitente] = 21
        [correoServidor] = 22
        [cotizacion] = 23
        [crearcontactosuc] = 24
        [crearusuariocon] = 25
        [cuadrosViewState] = 26
        [decimalesCant] = 27
        [DiasExpiracion] = 28
        [dis_horaCambioDia] = 29
        [disponibilidadHoraFin] = 30
        [disponibilidadHoraInicio] = 31
        [doc_usar_recordatorios] = 32
        [documentosPreferencia] = 33
        [duracionProgramacion] = 34
        [efectuarAlquiler] = 35
        [exigeClave] = 36
        [exigeMayusculas] = 37
        [exigeNumeros] = 38
        [exigeSimbolos] = 39
        [ExpresionURL] = 40
        [formatoOT] = 41
        [formatoSOL] = 42
        [GuardarImagenesenCarpetasDiferentes] = 43
        [horaFinNocturno] = 44
        [horaFinProgramacion] = 45
        [horaInicioNocturno] = 46
        [horaInicioProgramacion] = 47
        [IdSubtipoDocumentoAlquiler] = 48
        [kionAndroidComentarios] = 49
        [kionAndroidRecomendaciones] = 50
        [LongitudMinima] = 51
        [nivelXDefecto] = 52
        [nombreVariables] = 53
        [numeroDecimales] = 54
        [numeroDecimalesFloat] = 55
        [perfilTecnicoExterno] = 56
        [preliquidacionConsolidadoCliente] = 57
        [preliquidacionConsolidadoDistribuidor] = 58
        [preliquidacionConsolidadoFabricante] = 59
        [administrarContactosXJerarquia] = 60
        [prf_archivos_items_cotizacion] = 61
        [prf_cot_costear_valor_ingreso] = 62
        [prf_cot_dias_alrm_fech_lim] = 63
        [prf_cot_por_adm] = 64
        [prf_cot_por_impre] = 65
        [prf_cot_por_util] = 66
        [prf_cot_validez] = 67
        [prf_crear_doc_attr_obligatorio] = 68
        [prf_doc_prl_detalle_pre_encabezado] = 69
        [prf_estrategia_costo] = 70
        [prf_facturar_todo_elemento] = 71
        [prf_maneja_almacen] = 72
        [PermitirServicioProspecto] = 73
        [prf_usar_clientes_asociados_documentos] = 74
        [prf_usar_devolucion_x_elemento] = 75
        [prf_usar_soporte_item] = 76
        [recargoFestivo] = 77
        [recargoNocturno] = 78
        [recargoSabado] = 79
        [registrosEnCheckList] = 80
        [reportesNumerados] = 81
        [salariominimo] = 82
        [seccionesReporte] = 83
        [sesionTiempo] = 84
        [sincronizacion_WS] = 85
        [textoEnriquecido] = 86
        [tiposCobroPreliquidaciones] = 87
        [urlPbi] = 88
        [usarControlTiempo] = 89
        [usarTaxonomia] = 90
        [validacionNIT] = 91
        [a_prorizar_repuestos_posalquiler] = 92
        [ActivarAlertas] = 93
        [alq_activarusodereservas] = 94
        [aplicacion_filtraOTs] = 95
        [calcular_margen_doc] = 96
        [CalidadRegistro] = 97
        [cantidadLineas_CargueOt_Actionview] = 98
        [CONF_TIPODOCCRE] = 99
        [config_Secciones_Reporte_Trabajo] = 100
        [Contratos] = 101
        [costeoGastos] = 102
        [decimales] = 103
        [defaultHoraOT] = 104
        [enlazarSugeridosOTOrigen] = 105
        [equiposPorTercerocomprador] = 106
        [formatoHoraReloj] = 107
        [horaFinLaboro] = 108
        [horaInicioLaboro] = 109
        [int_decimales] = 110
        [logotipoClientePrincipal] = 111
        [motivosCancelacionOTobligatorio] = 112
        [OCULTAR_CAMPOS_DOCUMENTO] = 113
        [ordenesTrabajo] = 114
        [ots] = 115
        [p_mostrardocumentoSinObjetoEnServicio] = 116
        [proxy] = 117
        [tempariosParaOts] = 118
        [textoMapearMime] = 119
        [tiempoejecucion] = 120
        [UsarHilosConversacion] = 121
        [a_equ_detalleAlquiler_dato_subtipoPreliquidaciones] = 122
        [actualizarVisitas] = 123
        [alq_ejecutardevolucion] = 124
        [bodegaFaltantes] = 125
        [cantidadDecimalesParaCalculos] = 126
        [caracterBusquedaAyuda] = 127
        [caracterBusquedas] = 128
        [cfg_maxRegistrosAutocomplete] = 129
        [cfg_motivoCancelacionObligatorio] = 130
        [cfg_viewStateServidor] = 131
        [config_vistacontrato] = 132
        [contratoVista] = 133
        [correoDestinoPanelControl] = 134
        [correoInformacion] = 135
        [cot_valor] = 136
        [CotClientesAsociados] = 137
        [crearDocumentoOtAS] = 138
        [dec_valorMonetario] = 139
        [DecimalesPrecios] = 140
        [defaultTmpOT] = 141
        [diasAlarmaContratos] = 142
        [diasDisponibles] = 143
        [dirPlantilla] = 144
        [doc_facturaTempario_usarCantidadCatalogoTempario] = 145
        [Doc_SubTipo_Doc] = 146
        [documentos] = 147
        [emailSamm] = 148
        [et_intercambio_expresionRegularNit] = 149
        [eventos] = 150
        [fechaLimite] = 151
        [formato_numeros] = 152
        [general] = 153
        [general_reporteOt] = 154
        [HoraCambioDia] = 155
        [horaDescargaInventario] = 156
        [horaInicioOperaciones] = 157
        [HorarioLaboralFinNormal] = 158
        [HorarioLaboralInicioNormal] = 159
        [intV_tipoCatalogoTempario_doc_item] = 160
        [Localizacion_Catagolo_bodega] = 161
        [manejoTextoAmplioOTS] = 162
        [Modulo_inventario] = 163
        [mostrarTaxonomia] = 164
        [num_decimales] = 165
        [numDecimales] = 166
        [numeroReporteTecnico] = 167
        [ordenServicio_preliquidaciones] = 168
        [ordenServicio_preliquidacionMaximo] = 169
        [ordenServicio_preliquidacionMinimo] = 170
        [ort_calcularNumReporteTecnico] = 171
        [ots_controlTextoEnriquecido] = 172
        [p_sesionVencida] = 173
        [ParametroRestricionEstadoEquipoAlquiler] = 174
        [parValidezPropuesta] = 175
        [pbi_urlGenerica] = 176
        [regexNit] = 177
        [rep_reportePbi] = 178
        [reporte_control_tiempo] = 179
        [reportes_numerados] = 180
        [reservarEquipoSinDisponibilidad] = 181
        [restaurarClaveSesion] = 182
        [rutaArchivos] = 183
        [seguridad] = 184
        [sitioTecnicoRT_defectoSeccionesOT] = 185
        [sitioTecnicoRT_usarCKEditor] = 186
        [ter_activarTraductoresContactos] = 187
        [tiempoEjecucionQueries] = 188
        [timesheet] = 189
        [tipoCargueArchivos] = 190
        [tomaFotoEnBD] = 191
        [txtPorDefecto] = 192
        [Urls_systemExternal] = 193
        [val_cotizacion] = 194
        [validarProgramacion] = 195
        [valorFechaActual] = 196
        [ver_fotos_publicas] = 197
    End Enum

    Public Enum enu_preferencias
        [GraficaOrd] = 0
        [CambiarPresentacion] = 1
        [tabReporteTecnicoActivo] = 2
        [ConsultaVisita] = 3
        [descargarpdf] = 4
        [IDsubTipoAlquiler] = 5
        [IDsubtipocot] = 6
        [IDsubTipoDocumentoOt] = 7
        [IDsubtipoentrada] = 8
        [IDsubtipointernoOrd] = 9
        [IDsubtipoOC] = 10
        [IDsubtiporequisicion] = 11
        [IDsubtiposalidas] = 12
        [IDsubtipoSol] = 13
        [IDsubtipotraslado] = 14
        [ordenamientoCalendario] = 15
        [suguerirHorometro] = 16
        [VerCerrados] = 17
        [aialto] = 18
        [aiancho] = 19
        [airef] = 20
        [CambiarVerProgramaciones] = 21
        [editarDrop] = 22
        [homeCodInventario] = 23
        [modoEdicion] = 24
        [Ott_campoTecnicoHome] = 25
        [pre_tercero_filtrovisualizado] = 26
        [redireccionNuevaOrden] = 27
        [reportarProgramacion] = 28
        [reporteUrlRedireccion] = 29
        [BusquedaAutomaticaVisitas] = 30
        [cronogramaOrd] = 31
        [mostrar_existencia] = 32
        [ordenarCalendario] = 33
        [PaginaInicio] = 34
        [PredCot] = 35
        [PredInfE] = 36
        [PredInfT] = 37
        [PredOC] = 38
        [PredOTI] = 39
        [PredPre] = 40
        [PredSol] = 41
        [PredVis] = 42
        [ultimoSubTipoDocOrdenServicio] = 43
        [default_contratosDoc_doc] = 44
        [default_facturaDoc_doc] = 45
        [default_memoDoc_doc] = 46
        [default_minutasDoc_doc] = 47
        [default_oCompraDoc_doc] = 48
        [default_otroDoc_doc] = 49
        [default_presDoc_doc] = 50
        [default_tareaDoc_doc] = 51
        [detalle] = 52
        [doc_contrato_subtipo] = 53
        [doc_cotizacion_subtipo] = 54
        [doc_cotizacion_subtipoPredeterminado] = 55
        [doc_cotizacioncc_subtipoPredeterminado] = 56
        [doc_documento_visita_subtipo] = 57
        [doc_email_subtipoPredeterminado] = 58
        [doc_factura_subtipoPredeterminado] = 59
        [doc_facturadecompras_subtipoPredeterminado] = 60
        [doc_garantia_subtipo] = 61
        [doc_generico_subtipo] = 62
        [doc_incidente_subtipo] = 63
        [doc_itinerario_subtipo] = 64
        [doc_oportunidadNegocio_subtipoPredeterminado] = 65
        [doc_ot_subtipo] = 66
        [doc_pedido_repuestos_subtipo] = 67
        [doc_pedidoventa_subtipoPredeterminado] = 68
        [doc_proyecto_subtipo] = 69
        [doc_subtipoDocumento] = 70
        [exportarReportesPDF] = 71
        [exportarTextoPDF] = 72
        [impresionPreferencial] = 73
        [imprimirPDF] = 74
        [modificadorHorometro] = 75
        [Modo_trabajo_rapido] = 76
        [MostrarHTMLPDF] = 77
        [Ott_noRegistrosHome] = 78
        [PredOTE] = 79
        [ReporteDesdePDF] = 80
        [usar_ImpresionPDF] = 81
        [UsarFirma] = 82
        [usarReportesPDFEnWindowsOpen] = 83
        [UsarVisorPDF] = 84
        [VisorReportes] = 85
        [calendario] = 86
        [cnt_cronogramaDetalleVisita] = 87
        [despacho_subtipoalquiler] = 88
        [doc_reporteTecnico_firmaDigital] = 89
        [EnviarRGdespuesdecrear] = 90
        [f_intPaginarGrillas] = 91
        [intV_mostrarIDEnCatalogo] = 92
        [nombre_control_actual] = 93
        [ort_usarAppReporteLegalizadoTecnico] = 94
        [ort_usarReporteLegalizadoTecnico] = 95
        [pdf] = 96
        [porDefectoAbrir_Documento_en] = 97
        [porDefectoMostrarServicioBloque] = 98
        [pre_dashboard_docs_codigos_todas_bodegas_todosLosSubDocumentos] = 99
        [pre_documento_filtro] = 100
        [pre_tipoPresentacionDashBoardColeccion] = 101
        [pref_flujoDocumento] = 102
        [pvImpresionConFirmasVirtuales] = 103
        [Registros_por_pagina] = 104
        [SammId_subtipoDocumentoContrato] = 105
        [seleccion_grupos_usuario] = 106
        [SeleccionarGrupo] = 107
        [ST_PRECARGA] = 108
        [str_buscarEncabezado] = 109
        [Subtipo_de_documento] = 110
        [SUBTIPO_DOCUMENTO_RECIENTE_GASTO] = 111
        [tabEnviarRG] = 112
        [tabs_seleccionadas] = 113
    End Enum

    ' Va en orden de valor: así Mono no lo reordena y Enum.GetName/ToString dan, por búsqueda binaria, el nombre que esté en la
    ' posición que toca; el de cada tipo con página (doc_documento_<nombre>.aspx) va en esa posición.
    Public Enum enu_tipoDocumento
        [sol] = 1
        [SolicitudServicio] = 1
        [rad] = 1
        [Solicitud_de_servicio] = 1
        [solOrden] = 1
        [solicitud] = 1
        [solicituddeservicio] = 1
        [ORD_TRA] = 2
        [OrdenTrabajo] = 2
        [ordendeTrabajo] = 2
        [orden_de_trabajo] = 2
        [ORD_SERV] = 2
        [ot] = 2
        [ordenServicio] = 2
        [OrdenTrabajoInterno] = 2
        [doc_OT] = 2
        [enu_7_ot] = 2
        [orden_trabajo] = 2
        [Ordenes_Servicio] = 2
        [OrdenTrabajoExterno] = 2
        [SOLPROD] = 3
        [DOCUMENTO_REQUISICION] = 3
        [requisicionDeCompra] = 3
        [solicitudDeRepuesto] = 3
        [enu_8_requisicion] = 3
        [requisicion] = 3
        [COT_COMP] = 4
        [cot] = 4
        [solReCotizacion] = 4
        [documento_cotizacion] = 4
        [COT_VENT] = 4
        [cotizacion] = 4
        [enu_4_cotizacion] = 4
        [entradaInventario] = 5
        [entradas] = 5
        [InventarioEntrada] = 5
        [recepcionEntrada] = 5
        [devolucion] = 5
        [entrada] = 5
        [DOCUMENTO_ENTRADA] = 5
        [ingresoEquipoReparacion] = 5
        [compras_inventario] = 5
        [dev] = 5
        [Entrada_de_inventario] = 5
        [Documento] = 5
        ' La entrada que recibe equipos: sus ítems de equipo piden seriales (la columna de seriales solo se ve en la entrada).
        ' Con ella el grupo 5 crece y los grupos 3 y 4 retroceden: requisicion, cotizacion y entrada bajan un puesto para
        ' seguir donde cae la búsqueda binaria.
        [intV_ordenServicioEjecucion] = 5
        [remision_salida] = 6
        [enu_6_ordenSalida] = 6
        [salidas] = 6
        [doc_remision] = 6
        [documentoSalida] = 6
        [salida] = 6
        [entregaRepuesto] = 6
        [Salida_de_inventario] = 6
        [COM] = 7
        [Orden_de_Compra] = 7
        [orden_compra] = 7
        [ordenCompra] = 7
        [ORD_COMP] = 7
        [enu_5_solicitudTraslado] = 8
        [traslado] = 8
        [doc_traslado] = 8
        [OrdenTraslado] = 8
        [AfliacionEquipoAlquiler] = 9
        [alquiler] = 9
        [sub_alquiler] = 9
        [AlquilerDeEquipo] = 9
        [ServicioAlquiler] = 9
        [SolicitudAlquiler] = 9
        [GastoCaja] = 11
        [gasto] = 11
        [Anticipos] = 11
        [doc_documento] = 12
        [Acta_de_reemplazos] = 14
        [Actas_de_cartera] = 15
        [contrato] = 16
        [fac_factura_proveedor] = 17
        [Preliquidacion] = 18
        [evento] = 19
        [Elaboracion] = 20
        [FacturaVenta] = 21
        [Implementacion] = 22
        [InformeTecnico] = 23
        [ORD_CONTT] = 24
        [Orden_de_venta] = 25
        [OrdenCliente] = 26
        [Prefactura] = 27
        [reforma] = 28
        [SOLDEV] = 29
        [VEN_DIR] = 30
        [Visita] = 31
        [AccionManto] = 32
        [aprobacion] = 33
        [doc_comentario] = 34
        [doc_inventario] = 35
        [doc_modulo_financiero] = 36
        [Informe] = 37
        [intV_ordenServicioPedido] = 38
        [L] = 39
        [M] = 40
        [N] = 41
        [Tempario] = 42
        [ter] = 43
    End Enum

    ''' <summary>
    ''' Tipos de atributo (equ_tipoAtributo) con los ids que comparan las pantallas: 2 numérico (pide unidad), 3 texto, 4 y 5
    ''' listas (5, la múltiple, fuera de la búsqueda por valor), 4, 5, 9 y 10 con opciones (9, las listas de la lista de chequeo).
    ''' Los nombres de cada pantalla para un mismo tipo comparten su id.
    ''' </summary>
    Public Enum enu_tipoAtributo
        [Fecha] = 1
        [texto] = 3
        [Lista] = 4
        [ListaMultiple] = 5
        [Hora] = 8
        [ListaDesignada] = 10
        [combo] = 7
        [Entero] = 2
        [ListaArchivo] = 9
        [Memo] = 6
        [Memo_Avanzado] = 11
        [Monetario] = 12
        [Numero] = 2
        [radiobutton] = 14
        [abierto] = 15
        [Archivo] = 16
        [documento] = 17
        [Drop] = 18
        [fotografia] = 19
        [ImagenPostData] = 20
        [ListaConTextoMultiple] = 21
        [numerico] = 2
        [opcionAtributo] = 23
        [SimpleTexto] = 24
        [area] = 25
        [checkbox] = 26
        [EpocaPoliniza] = 27
        [fecha_hora] = 28
        [lista_desplegableDatos] = 29
        [lista_desplegablePrueba] = 30
        [Lista_Multiple_Afirmaciones] = 31
        [listaCheck] = 5
        [ListaConTexto] = 33
        [listaControlada] = 34
        [Listado] = 35
        [moneda] = 36
        [Multiple] = 37
        [opcion] = 9
        [personaDocente] = 39
        [personalAdministrativo] = 40
        [SencibleTexto] = 41
        [SencibleTextoCalculado] = 42
        [texto_largo] = 43
        [texto_sugerido] = 44
        [TextoLargo] = 45
        [tools_consultaBaseDatos] = 46
    End Enum

    Public Enum enu_seccionesReporte
        [Diagnostico] = 1
        [fallas] = 2
        [horometro] = 3
        [Chequeo] = 4
        [Compromisos] = 5
        [Estado] = 6
        [Evaluacion] = 7
        [Gastos] = 8
        [informacionBasica] = 9
        [Recomendaciones] = 10
        [Sugeridos] = 11
        [taller_chequeo] = 12
        [taller_tiempos] = 13
        [Tareas] = 14
        [Tecnicos] = 15
        [Tiempos] = 16
        [Variables] = 17
        [AdiconarTarea] = 18
        [CanalServicio] = 19
        [codigo] = 20
        [Comentario] = 21
        [documentacion] = 22
        [encabezado] = 23
        [encuesta] = 24
        [Encuesta360] = 25
        [EstadoEquipo] = 26
        [gastosTaller] = 27
        [Informacion_General] = 28
        [MedioSolicitud] = 29
        [productoSugeridos] = 30
        [respuestasEncuesta] = 31
        [VariablesAdicionales] = 32
    End Enum

    Public Enum enu_tipoFuncionalidad
        [TAB] = 3
        [Formulario] = 3
        [Control] = 3
        [SECCION] = 1
        [Menu_Clases_equipos] = 6
        [comando] = 5
        [Funcionalidad] = 2
        [ReporteTecnico] = 4
        [Tabla] = 3
        [comandoFormulario] = 5
        [form] = 3
        [Forma] = 3
        [formularioListaSeccion] = 3
        [formularioSeccion] = 1
        [Grupo_de_tabuladores] = 1
        [secc] = 1
        [tabs] = 3
        [Tabulador] = 3
        [VISTA] = 1
        [vistas] = 1
    End Enum

    Public Enum enu_tipoCatalogo
        [EQUIPO] = 1
        [Equipos] = 1
        [repuesto] = 2
        [Repuestos] = 2
        [SERVICIOS] = 3
        [actividad] = 3
        [a_Servicios] = 3
        [Actividades] = 3
        [TEMPARIO] = 4
        [Productos] = 5
        [Producto] = 5
        [Otros] = 6
        [catalogo_otro] = 6
        [Otro] = 6
        [adicional] = 7
    End Enum

    Public Enum enu_campos
        [cargo] = 1
        [codigo] = 2
        [contacto] = 3
        [departamendo_solicitud] = 4
        [direccion] = 5
        [email] = 6
        [fax] = 7
        [fecha_sugerida] = 8
        [medio_solicitud] = 9
        [proveedor] = 10
        [telefono] = 11
        [usuarioAsignado] = 12
        [zona] = 13
    End Enum

    Public Enum enu_camposSOLN
        [cargo] = 1
        [Contactos] = 2
        [direccion] = 3
        [documentoCodigo] = 4
        [email] = 5
        [fax] = 6
        [fecha_fecha_fh] = 7
        [id_departamentosolicitud] = 8
        [id_mediosolicitud] = 9
        [id_usuarioasignado] = 10
        [id_zona] = 11
        [proveedor] = 12
        [telefono] = 13
    End Enum

    Public Enum enu_gen_config
        [Cargo_Ocultar] = 4
        [Cod_Zona_Ocultar] = 11
        [Comp_Servicio_Ocultar] = 2
        [Contacto_Ocultar] = 3
        [Depto_Ocultar] = 9
        [Direccion_Ocultar] = 5
        [email_Ocultar] = 8
        [EnTaller_Ocultar] = 13
        [estado_Ocultar] = 0
        [Fax_Ocultar] = 7
        [Fecha_Sugerida_Ocultar] = 1
        [Recla_Fabrica] = 12
        [Telefono_Ocultar] = 6
    End Enum

    Public Enum enu_detalleVisitaCronogramaLight
        [categoria_equipo] = 1
        [contrato] = 2
        [equipo] = 3
        [equipo_direccion] = 4
        [equipo_serial] = 5
        [equipo_telefono] = 6
        [horometro] = 7
        [horometroEsperado] = 8
        [sucursal] = 9
        [tempario] = 10
        [tercero_nombrecorto] = 11
        [zona] = 12
    End Enum

    Public Enum enu_periodoAlquiler
        [a_horas] = 1
        [horas] = 1
        [hora] = 1
        [diario] = 2
        [Día] = 2
        [Dia] = 2
        [mes] = 3
        [mensual] = 3
        [Quincena] = 4
        [bimestre] = 5
        [Año] = 6
        [MesFijo] = 7
    End Enum

    Public Enum enu_tabsReporte
        [fallas] = 1
        [tiempos] = 2
        [reportar] = 3
        [gasto] = 4
        [instalacion] = 5
        [nuevoreporte] = 6
        [regular] = 7
        [retiro] = 8
        [suspension] = 9
        [tecnico] = 10
        [torre] = 11
        [variables] = 12
    End Enum

    Public Enum enu_homeCronograma
        [cliente] = 1
        [cntHorometro] = 2
        [codigoCatalogoEquipo] = 3
        [contrato] = 4
        [equipo] = 5
        [horometroEsperado] = 6
        [serie] = 7
        [sucursal] = 8
        [telefono] = 9
        [tempario] = 10
        [ubicacion] = 11
        [zona] = 12
    End Enum

    Public Enum enu_estadosAlquiler
        [Despachado] = 1
        [Alquilado] = 2
        [Activo] = 3
        [Devuelto] = 4
        [cerrado] = 5
        [disponible] = 6
        [Verde] = 7
        [Amarillo] = 8
        [Anulado_Verde] = 9
        [fechafunere] = 10
        [pendiente] = 11
    End Enum

    Public Enum enu_claveConfiguracion
        [minutosConsumidos] = 1
        [minutosDisponibles] = 2
        [defaultByMethod] = 3
        [modulos] = 4
        [num_empresas] = 5
        [res_maximoDocumentosMes] = 6
        [res_MaximoNumeroEquiposConcurrentes] = 7
        [res_MaximoNumeroMinutosConcurrencia] = 8
        [res_MaximoNumeroSucursales] = 9
        [res_MaximoNumeroUsuarios] = 10
        [res_Modulos_habilitados_por_licencia] = 11
    End Enum

    Public Enum enu_estadoEquipo
        [Alquilado] = 1
        [Reservado] = 2
        [Disponible] = 3
        [enBodega] = 4
        [EnMontaje] = 5
        [EnSoporte] = 6
        [equipoEnAlquiler] = 7
        [equipoEnSoporte] = 8
        [EquiposNuevosConstruction] = 9
        [Nuevo] = 10
        [Prestado] = 11
    End Enum

    Public Enum enu_opcionesSolicitud
        [cargo] = 3
        [contacto] = 2
        [correo] = 7
        [Departamento] = 8
        [direccion] = 4
        [documento] = 0
        [fax] = 6
        [fechaSugerida] = 1
        [medioSolicitud] = 9
        [telefono] = 5
        [zona] = 11
    End Enum

    Public Enum enu_tipoProgramacion
        [programado] = 3
        [reportadas] = 6
        [no_disponible] = 2
        [ot] = 3
        [disponible] = 1
        [PRO] = 6
        [Reagendado] = 7
        [Reporte] = 6
        [Individual] = 9
        [trabajoEnSitio] = 6
    End Enum

    Public Enum enu_tipoTraza
        [Facturacion] = 11
        [trazaHorometroAlquiler] = 12
        [OT_Modificado_reporte] = 13
        [alquiler] = 14
        [CreacionEquipo] = 15
        [Overhall] = 16
        [ReporteTecnico] = 17
        [Automatico] = 18
        [evento] = 19
        [horometroAction] = 5
    End Enum

    Public Enum enu_subTipoDocumento
        [Requisicion_de_compra] = 3
        [ALQ_Ent_por_devolucionAlquiler] = 12
        [alquilerEquipo] = 9
        [CXC] = 13
        [enu_7_CotizacionComun] = 4
        [ot] = 2
        [salida_alquiler] = 14
        [enu_15_OSPrimario] = 15
        [Gasto] = 11
        [OrdenTrabajoExterno] = 16
    End Enum

    Public Enum enu_programacionHome
        [cliente] = 1
        [contacto] = 2
        [direccion] = 3
        [equipo] = 4
        [estado] = 5
        [ot] = 6
        [serie] = 7
        [servicio] = 8
        [sucursal] = 9
        [zona] = 10
    End Enum

    Public Enum enu_tipoTrazabilidad
        [cambioPuestaOperacion] = 1
        [Entrada] = 2
        [EquipoRelacion] = 3
        [finturno] = 4
        [horometro] = 5
        [inicioturno] = 6
        [instalación] = 7
        [labordiaria] = 8
        [subidaALQ] = 9
        [TRAZABILIDAD_COMPONENTE_DE_EQUIPO] = 10
    End Enum

    Public Enum enu_camposCMM
        [catalogo] = 1
        [EquipoCodigo] = 2
        [id_familia] = 3
        [id_marca] = 4
        [numero_serie] = 5
        [referenciaModelo] = 6
        [version] = 7
        [zona] = 8
    End Enum

    Public Enum enu_grupo
        [movequipos] = 1
        [repuesto] = 2
        [equipo] = 3
        [movrepuestos] = 4
        [tarifas] = 5
        [adicional] = 6
        [evento] = 7
    End Enum

    Public Enum enu_tipoConsulta
        [ACTUALIZAR] = 1
        [filtro] = 2
        [INSERTAR] = 3
        [NO_Reemplazar_Comillas_Simples] = 4
        [select] = 5
        [VISUALIZAR] = 6
        [Contains] = 7
    End Enum

    Public Enum enu_tipoCampoReporte
        [Fecha] = 1
        [Lista] = 2
        [Texto] = 3
        [Bit] = 4
        [FechaHora] = 5
        [MultipleSeleccion] = 6
        [Numero] = 7
    End Enum

    Public Enum enu_tipoCampo
        [Fecha] = 1
        [Atributo] = 2
        [DropDownList] = 3
        [Entero] = 4
        [TextBox] = 5
        [Decimal2] = 6
    End Enum

    Public Enum enu_ordenamiento
        [alfabetico] = 1
        [cargo] = 2
        [porAgendamiento] = 3
        [ordenamientoCicloSemanal] = 4
        [ordenamientoTempario] = 5
        [ordenamientoVisita] = 6
    End Enum

    Public Enum enu_cmm_procedimiento
        [COMERCIAL] = 1
        [completo] = 2
        [e_actualizacion] = 3
        [EnService] = 4
        [Equipo] = 5
        [Notificacion] = 6
    End Enum

    Public Enum enu_tiposFuncionalidad
        [FORMAS] = 3
        [FORMULARIO] = 3
        [frm] = 3
        [PESTAÑAS] = 1
        [SECCION] = 1
        [tab] = 1
    End Enum

    Public Enum enu_opcionafiliacionALQ
        [Opcion2] = 1
        [Opcion3] = 2
        [Opcion1] = 3
        [CRE] = 4
        [COT] = 5
    End Enum

    Public Enum enu_ordenDetalle
        [AutomaticoAscendente] = 1
        [AutomaticoDescendente] = 2
        [Manual] = 3
        [Ninguno] = 4
        [NoAplicaOrden] = 5
    End Enum

    Public Enum enu_replicarComentario
        [comentariosEnDocumento] = 1
        [comentariosSobreMaterial] = 2
        [comentariosSobreSolicitud] = 3
        [ninguno] = 4
        [todosLosComentarios] = 5
    End Enum

    Public Enum enu_campoTecnico
        [ci] = 1
        [solicita] = 2
        [tecnico] = 3
        [ccosto] = 4
        [fecha] = 5
    End Enum

    Public Enum enu_calcularMargen
        [ANTES_DE_IVA] = 1
        [DESPUES_IVA] = 2
        [Calcular] = 3
        [Calcular2] = 4
        [ninguna] = 5
    End Enum

    Public Enum enu_filtrosServcio
        [cliente] = 1
        [equipo] = 2
        [fechaHora] = 3
        [numeroOt] = 4
        [sucursal] = 5
    End Enum

    Public Enum enu_replicarItems
        [xActividadesEjecucion] = 1
        [xActividadesEjecucionPlanItems] = 2
        [xActividadesPlan] = 3
        [xActividadesPlanItemsEjecucion] = 4
    End Enum

    Public Enum enu_metaDatoCampo
        [control_Fecha] = 1
        [control_DropDownList] = 2
        [control_Logico] = 3
        [control_TextBox] = 4
    End Enum

    Public Enum enu_estadosCronogramaEstatico
        [documentoAbierto] = 1
        [documentoCerrado] = 2
        [proyectada] = 3
        [retraso] = 4
    End Enum

    Public Enum enu_programacionCalendario
        [disponibles] = 1
        [noDisponibles] = 2
        [programadas] = 3
        [reportadas] = 4
    End Enum

    Public Enum enu_tipoTarifa
        [Hora] = 1
        [Produccion] = 2
        [Tarifafunerario] = 3
        [tarifahora] = 4
    End Enum

    Public Enum enu_modulo
        [general] = 1
        [seguridad] = 2
        [documentos] = 3
    End Enum

    Public Enum enu_reportesNumerados
        [obligatorio] = 1
        [deshabilitado] = 2
        [automatico] = 3
    End Enum

    Public Enum enu_reportes_nativos
        [repTecnico] = 1
        [reporte_generacion_cookie] = 2
        [reporte_directo] = 3
    End Enum

    Public Enum enu_archivosRecursos
        [res_metadata] = 1
        [res_mensajes] = 2
        [res_etiquetas_doc] = 3
    End Enum

    Public Enum enu_estadoContrato
        [_generarEstrategia] = 1
        [_generarDetalle] = 2
        [_buscarEquipos] = 3
    End Enum

    Public Enum enu_documentoTipo
        [cotizacion] = 4
        [ordenTrabajo] = 2
        [solicitud] = 1
    End Enum

    ''' <summary>Módulos de gen_config (columna modulo); el nombre del miembro es el valor de la columna.</summary>
    Public Enum modulos
        [ots] = 1
    End Enum

    ''' <summary>Tarifa por eventos de alq_tipotarifa (9); los tipos de enu_tipoTarifa se liquidan en el grupo de equipos.</summary>
    Public Enum enu_tarifaAlquiler
        [Eventos] = 9
    End Enum

    Public Enum enu_diaHabil
        [Anterior] = 1
        [Siguiente] = 2
        [SinEscogencia] = 3
    End Enum

    Public Enum enu_RSA
        [d] = 1
        [e] = 2
        [m] = 3
    End Enum

    Public Enum enu_tipoPreliquidacion
        [Cliente] = 1
        [Distribuidor] = 2
        [Otro] = 3
    End Enum

    Public Enum enu_doc_documento_campos_asignacion
        [fecha_sugerida] = 1
        [id_coordinador] = 2
        [id_departamento_solicitud] = 3
    End Enum

    Public Enum enu_subTipoCatalogo
        [Motor] = 1
        [Repuesto] = 2
        [taxonomia] = 4
        [activoFijo] = 3
    End Enum

    Public Enum enu_vistaContrato
        [condiciones] = 1
        [tiempo_de_respuesta] = 2
        [tipo_de_contrato] = 3
    End Enum

    Public Enum enu_tipodevolucion
        [ByAlquiler] = 1
        [ByComodatoinicial] = 2
    End Enum

    Public Enum enu_flujo
        [act] = 1
        [rep] = 2
    End Enum

    Public Enum enu_estadoDetalleDocumento
        [Reservado] = 0
        [Activo] = 3
    End Enum

    Public Enum enu_logs
        [res_etiquetas_seg] = 1
        [res_mensajes] = 2
    End Enum

    Public Enum enu_validacionLogica
        [NO] = 1
        [SI] = 2
    End Enum

    Public Enum enu_estadosDocumento
        [CUR] = 1
        [NUE] = 2
    End Enum

    Public Enum enu_tipoControl
        [motivoobligatorio] = 1
        [obsevarcionesobligatorio] = 2
    End Enum

    Public Enum enu_permisosItemDocumento
        [editarValorUnitario] = 1
        [Ver] = 2
    End Enum

    Public Enum enu_sesionOK
        [sesion_ok] = 1
        [Fallido] = 2
    End Enum

    Public Enum enu_usuario
        [Administrador] = 1
        [Soporte] = 2
    End Enum

    Public Enum enu_EstadoAlquiler
        [Alquilado] = 2
        [Alquiler] = 2
    End Enum

    Public Enum enu_estadoRegistro
        [Inactivo] = 1
        [Navegacion] = 2
    End Enum

    Public Enum enu_estrategias
        [Capacidad] = 1
        [Hora] = 2
    End Enum

    Public Enum enu_frecuenciaGeneracion
        [Mensual] = 1
        [Semanas] = 2
    End Enum

    Public Enum enu_funcionalidad
        [Formulario] = 3
        [Pestaña] = 1
    End Enum

    Public Enum enu_guiTipoFuncionalidad
        [facaControles] = 1
        [Forms] = 3
    End Enum

    Public Enum enu_homeCodInventario
        [cat_catalogo_catalogo_codigo] = 1
        [cat_catalogo_codigoinventario] = 2
    End Enum

    Public Enum enu_listaHorario
        [cruce] = 1
        [disponibilidad] = 2
    End Enum

    Public Enum enu_multiempresa
        [multiempresa] = 1
        [nombre] = 2
    End Enum

    Public Enum enu_reporteUrlRedireccion
        [clasica] = 1
        [nueva] = 2
    End Enum

    Public Enum enu_tipoCampoDetalleBloquehome
        [parametrosBusqueda] = 1
        [tabla] = 2
    End Enum

    Public Enum enu_tipoCodigoFuncionalidad
        [FORMULARIO] = 3
        [VIEW] = 1
    End Enum

    Public Enum enu_tipoFalla
        [causa] = 1
        [falla] = 2
    End Enum

    Public Enum enu_tipoTrazabilidadOT
        [Instalacion] = 7
        [Traslado] = 21
    End Enum

    Public Enum enu_tiposFuncionalidades
        [Tab] = 1
    End Enum

    Public Enum enu_estadoTercero
        [activo] = 1
    End Enum

    Public Enum enu_tipoServicio
        [OT] = 2
    End Enum

    Public Enum enu_trazabilidadTipo
        [cruceEventos] = 20
    End Enum

    Public Enum enu_archivosAdjuntosAPP
        [Ninguno] = 1
        [none] = 0
        [ot] = 2
        [reporteTecnico] = 3
    End Enum

    Public Enum enu_camposSolicitud
        [equipo] = 1
    End Enum

    Public Enum enu_cat_tipoCatalogo
        [TEMPARIO] = 4
    End Enum

    Public Enum enu_empresa
        [matriz] = 1
    End Enum

    Public Enum enu_estadoEmov
        [Cerrado] = 1
    End Enum

    Public Enum enu_etiquetas_doc
        [crearOt] = 1
    End Enum

    Public Enum enu_mensajes
        [gastoLegalizado] = 1
    End Enum

    Public Enum enu_tiposDocumento
        [Informes] = 11
    End Enum

    Public Enum enu_actualizaDocumentosPadre
        [Actualizarlos] = 1
    End Enum

    Public Enum enu_docTipo
        [cotizacion] = 4
    End Enum

    Public Enum enu_documento_tipo
        [ORT] = 2
    End Enum

    Public Enum enu_equ_equipo_campos
        [Horometro] = 1
    End Enum

    Public Enum enu_estadoDetalleAlquiler
        [activo] = 3
    End Enum

    Public Enum enu_estrategia
        [Automatico] = 1
    End Enum

    Public Enum enu_estrategiaVisita
        [DiaFijoMes] = 1
    End Enum

    Public Enum enu_firma
        [firma_tecnico] = 1
    End Enum

    Public Enum enu_gui_tipoFuncionalidad
        [campoTexto] = 7
    End Enum

    Public Enum enu_json
        [res_metadata] = 1
    End Enum

    Public Enum enu_moneda
        [NoPeso] = 1
    End Enum

    Public Enum enu_roles
        [root] = 1
    End Enum

    Public Enum enu_seg_usuario
        [usuario] = 1
    End Enum

    Public Enum enu_subTipoCatalago
        [Equipo] = 1
    End Enum

    Public Enum enu_subtipoDocumento_rad
        [componente] = 1
    End Enum

    Public Enum enu_tareasProgramacion
        [programacionOT] = 1
    End Enum

    Public Enum enu_tipo_documento
        [vlq] = 1
    End Enum

    Public Enum enu_tipoCatalogoEquipo
        [Equipo] = 1
    End Enum

    Public Enum enu_tipoDocumento_prefijo
        [Ordentrabajo] = 2
    End Enum

    Public Enum enu_tipoDocumentoEquipos
        [PreFactura] = 27
    End Enum

    Public Enum enu_tipoGasto
        [otroGasto] = 1
    End Enum

    Public Enum enu_tipoHistoria
        [cierreOrdenTrabajo] = 1
    End Enum

    Public Enum enu_tipoMovimientoALQ
        [Devolucion] = 1
    End Enum

    Public Enum enu_tipoServicioOrden
        [reparacion] = 1
    End Enum

    Public Enum enu_typeReportService
        [viewer] = 1
    End Enum

    Public Enum enu_useType
        [Administrador] = 1
    End Enum

    Public Enum enu_usuarioLicencia
        [activo] = 1
    End Enum

    ''' <summary>
    ''' Casos de la regla de envío de correo: la pantalla de la regla los numera desde 1 en este orden y guarda el número al
    ''' frente del código ("4_plantilla"), que es lo que buscan quienes envían (4, 5, 6, 7 y 9). 2, 3 y 8 no los busca nadie.
    ''' </summary>
    Public Enum enu_casoEnvioCorreo
        ninguno = 1
        sinUso2 = 2
        sinUso3 = 3
        estadoDocumento = 4
        reporteTecnico = 5
        visitas = 6
        alquileres = 7
        sinUso8 = 8
        reporteTecnicoMovil = 9
    End Enum

    Public Enum enu_dia
        ninguno = 0
    End Enum

    Public Enum enu_eventoTipo
        ninguno = 0
    End Enum

    Public Enum enu_Fechames
        ninguno = 0
    End Enum

    Public Enum enu_frecuencia
        ninguno = 0
    End Enum

    Public Enum enu_recordatorio
        ninguno = 0
    End Enum

    Public Enum enu_seccionVariable
        ninguno = 0
    End Enum

    Public Enum enu_tipoCobro
        ninguno = 0
    End Enum

