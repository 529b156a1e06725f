Namespace Resources
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property actividadDuracion() As String
            Get
                Return ResourceManager.GetString("actividadDuracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property actividadOrden() As String
            Get
                Return ResourceManager.GetString("actividadOrden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property actualizacion() As String
            Get
                Return ResourceManager.GetString("actualizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property actualizacionCreacion() As String
            Get
                Return ResourceManager.GetString("actualizacionCreacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property adicional() As String
            Get
                Return ResourceManager.GetString("adicional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property adicionartarifas() As String
            Get
                Return ResourceManager.GetString("adicionartarifas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property afiliacion() As String
            Get
                Return ResourceManager.GetString("afiliacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property afiliar() As String
            Get
                Return ResourceManager.GetString("afiliar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property afiliarentregar() As String
            Get
                Return ResourceManager.GetString("afiliarentregar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property afiliarEquipos() As String
            Get
                Return ResourceManager.GetString("afiliarEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property agregarEn() As String
            Get
                Return ResourceManager.GetString("agregarEn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alfabetoAsc() As String
            Get
                Return ResourceManager.GetString("alfabetoAsc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alfabetoDesc() As String
            Get
                Return ResourceManager.GetString("alfabetoDesc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alturaReporte() As String
            Get
                Return ResourceManager.GetString("alturaReporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property antDia() As String
            Get
                Return ResourceManager.GetString("antDia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property aplicarTodos() As String
            Get
                Return ResourceManager.GetString("aplicarTodos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asignarContratoExistente() As String
            Get
                Return ResourceManager.GetString("asignarContratoExistente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asigneColumnas() As String
            Get
                Return ResourceManager.GetString("asigneColumnas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asociar() As String
            Get
                Return ResourceManager.GetString("asociar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asociarDoc() As String
            Get
                Return ResourceManager.GetString("asociarDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asunto() As String
            Get
                Return ResourceManager.GetString("asunto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Atributo() As String
            Get
                Return ResourceManager.GetString("Atributo_Atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Codigo() As String
            Get
                Return ResourceManager.GetString("Atributo_Codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Orden() As String
            Get
                Return ResourceManager.GetString("Atributo_Orden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_TipoAtributo() As String
            Get
                Return ResourceManager.GetString("Atributo_TipoAtributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property automaticas() As String
            Get
                Return ResourceManager.GetString("automaticas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ayudaMenu() As String
            Get
                Return ResourceManager.GetString("ayudaMenu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ayudaMenuTexto() As String
            Get
                Return ResourceManager.GetString("ayudaMenuTexto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property bhome() As String
            Get
                Return ResourceManager.GetString("bhome", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property bloquearCamposOt() As String
            Get
                Return ResourceManager.GetString("bloquearCamposOt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property buscar() As String
            Get
                Return ResourceManager.GetString("buscar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property buscarSistema() As String
            Get
                Return ResourceManager.GetString("buscarSistema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property busquedaMuchosRegistros() As String
            Get
                Return ResourceManager.GetString("busquedaMuchosRegistros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambioCerrarSes() As String
            Get
                Return ResourceManager.GetString("cambioCerrarSes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambioEstado() As String
            Get
                Return ResourceManager.GetString("cambioEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambioMenu() As String
            Get
                Return ResourceManager.GetString("cambioMenu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelar() As String
            Get
                Return ResourceManager.GetString("cancelar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadAsc() As String
            Get
                Return ResourceManager.GetString("cantidadAsc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadDesc() As String
            Get
                Return ResourceManager.GetString("cantidadDesc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidadSeleccionados() As String
            Get
                Return ResourceManager.GetString("cantidadSeleccionados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cargueImagenError() As String
            Get
                Return ResourceManager.GetString("cargueImagenError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cargueImagenErrorExistencia() As String
            Get
                Return ResourceManager.GetString("cargueImagenErrorExistencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cargueImagenExito() As String
            Get
                Return ResourceManager.GetString("cargueImagenExito", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat() As String
            Get
                Return ResourceManager.GetString("cat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CC() As String
            Get
                Return ResourceManager.GetString("CC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cliente() As String
            Get
                Return ResourceManager.GetString("cliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cnt() As String
            Get
                Return ResourceManager.GetString("cnt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property codigo() As String
            Get
                Return ResourceManager.GetString("codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property codigoUnico() As String
            Get
                Return ResourceManager.GetString("codigoUnico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property colorMenuRecientes() As String
            Get
                Return ResourceManager.GetString("colorMenuRecientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comentarioRespuesta() As String
            Get
                Return ResourceManager.GetString("comentarioRespuesta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ComentariosPrincipalesGrilla() As String
            Get
                Return ResourceManager.GetString("ComentariosPrincipalesGrilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property condiciones() As String
            Get
                Return ResourceManager.GetString("condiciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property configuracion() As String
            Get
                Return ResourceManager.GetString("configuracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConfirmarDatos() As String
            Get
                Return ResourceManager.GetString("ConfirmarDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property consulta_solicitud() As String
            Get
                Return ResourceManager.GetString("consulta_solicitud", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property contiene() As String
            Get
                Return ResourceManager.GetString("contiene", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property convenciones() As String
            Get
                Return ResourceManager.GetString("convenciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cotAprobada() As String
            Get
                Return ResourceManager.GetString("cotAprobada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property creacion() As String
            Get
                Return ResourceManager.GetString("creacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property crearSolicitud() As String
            Get
                Return ResourceManager.GetString("crearSolicitud", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property datosAdUsu() As String
            Get
                Return ResourceManager.GetString("datosAdUsu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property de() As String
            Get
                Return ResourceManager.GetString("de", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property desasociar() As String
            Get
                Return ResourceManager.GetString("desasociar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property desasociarDoc() As String
            Get
                Return ResourceManager.GetString("desasociarDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descargarpdf() As String
            Get
                Return ResourceManager.GetString("descargarpdf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descarguePlantilla() As String
            Get
                Return ResourceManager.GetString("descarguePlantilla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descargueSammWeb() As String
            Get
                Return ResourceManager.GetString("descargueSammWeb", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descripcion() As String
            Get
                Return ResourceManager.GetString("descripcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property despuesReporteTecnico() As String
            Get
                Return ResourceManager.GetString("despuesReporteTecnico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property detalle() As String
            Get
                Return ResourceManager.GetString("detalle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property diaCalendario() As String
            Get
                Return ResourceManager.GetString("diaCalendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property dias() As String
            Get
                Return ResourceManager.GetString("dias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property dis() As String
            Get
                Return ResourceManager.GetString("dis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc() As String
            Get
                Return ResourceManager.GetString("doc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_documentocomentario_comentario() As String
            Get
                Return ResourceManager.GetString("doc_documentocomentario_comentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_documentocomentario_documentocomentario() As String
            Get
                Return ResourceManager.GetString("doc_documentocomentario_documentocomentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_documento_fecha_fh() As String
            Get
                Return ResourceManager.GetString("doc_documento_fecha_fh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property domingo() As String
            Get
                Return ResourceManager.GetString("domingo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property duracionSugeridaProgramacion() As String
            Get
                Return ResourceManager.GetString("duracionSugeridaProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property edicionDesdePestana() As String
            Get
                Return ResourceManager.GetString("edicionDesdePestana", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarColumnas() As String
            Get
                Return ResourceManager.GetString("editarColumnas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property editarExistencia() As String
            Get
                Return ResourceManager.GetString("editarExistencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elegirColumnas() As String
            Get
                Return ResourceManager.GetString("elegirColumnas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosAdicional() As String
            Get
                Return ResourceManager.GetString("elementosAdicional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property elementosCot() As String
            Get
                Return ResourceManager.GetString("elementosCot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property eliminacionExitoso() As String
            Get
                Return ResourceManager.GetString("eliminacionExitoso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property eliminacionFallido() As String
            Get
                Return ResourceManager.GetString("eliminacionFallido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property eliminarOrigen() As String
            Get
                Return ResourceManager.GetString("eliminarOrigen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property entregar() As String
            Get
                Return ResourceManager.GetString("entregar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ() As String
            Get
                Return ResourceManager.GetString("equ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipo() As String
            Get
                Return ResourceManager.GetString("equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposdisponibles() As String
            Get
                Return ResourceManager.GetString("equiposdisponibles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equiposTercero() As String
            Get
                Return ResourceManager.GetString("equiposTercero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipos_afiliados() As String
            Get
                Return ResourceManager.GetString("equipos_afiliados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equipos_desafiliados() As String
            Get
                Return ResourceManager.GetString("equipos_desafiliados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ_alquilado() As String
            Get
                Return ResourceManager.GetString("equ_alquilado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ_devuelto() As String
            Get
                Return ResourceManager.GetString("equ_devuelto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property errorDoc() As String
            Get
                Return ResourceManager.GetString("errorDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property errorSubtipoDocumento() As String
            Get
                Return ResourceManager.GetString("errorSubtipoDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property evento() As String
            Get
                Return ResourceManager.GetString("evento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property exportar() As String
            Get
                Return ResourceManager.GetString("exportar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fecha() As String
            Get
                Return ResourceManager.GetString("fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaFinProgramacion() As String
            Get
                Return ResourceManager.GetString("fechaFinProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaFirma() As String
            Get
                Return ResourceManager.GetString("fechaFirma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaHorometro() As String
            Get
                Return ResourceManager.GetString("fechaHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaInicioProgramacion() As String
            Get
                Return ResourceManager.GetString("fechaInicioProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaNueva() As String
            Get
                Return ResourceManager.GetString("fechaNueva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaVencimientoDetalleVersion() As String
            Get
                Return ResourceManager.GetString("fechaVencimientoDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fecha_fin() As String
            Get
                Return ResourceManager.GetString("Fecha_fin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property femenino() As String
            Get
                Return ResourceManager.GetString("femenino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property filtroAsociarCliente() As String
            Get
                Return ResourceManager.GetString("filtroAsociarCliente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property filtroAsociarEquipo() As String
            Get
                Return ResourceManager.GetString("filtroAsociarEquipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property filtroAsociarSucursal() As String
            Get
                Return ResourceManager.GetString("filtroAsociarSucursal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property finalizaComen() As String
            Get
                Return ResourceManager.GetString("finalizaComen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property finalizarComentarios() As String
            Get
                Return ResourceManager.GetString("finalizarComentarios", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property garantia() As String
            Get
                Return ResourceManager.GetString("garantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gas() As String
            Get
                Return ResourceManager.GetString("gas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gen() As String
            Get
                Return ResourceManager.GetString("gen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property generarPreliquidacion() As String
            Get
                Return ResourceManager.GetString("generarPreliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gestionarSesiones() As String
            Get
                Return ResourceManager.GetString("gestionarSesiones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property grafica() As String
            Get
                Return ResourceManager.GetString("grafica", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property graficosconpie() As String
            Get
                Return ResourceManager.GetString("graficosconpie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property graficossinpie() As String
            Get
                Return ResourceManager.GetString("graficossinpie", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property gui() As String
            Get
                Return ResourceManager.GetString("gui", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property habilitarCamposOt() As String
            Get
                Return ResourceManager.GetString("habilitarCamposOt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property home() As String
            Get
                Return ResourceManager.GetString("home", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeAccesos() As String
            Get
                Return ResourceManager.GetString("homeAccesos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeAnchocalendario() As String
            Get
                Return ResourceManager.GetString("homeAnchocalendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeAutofoco() As String
            Get
                Return ResourceManager.GetString("homeAutofoco", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeCalendario() As String
            Get
                Return ResourceManager.GetString("homeCalendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeOrdenCalendario() As String
            Get
                Return ResourceManager.GetString("homeOrdenCalendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeRegshorizontal() As String
            Get
                Return ResourceManager.GetString("homeRegshorizontal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeRegsvertical() As String
            Get
                Return ResourceManager.GetString("homeRegsvertical", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property homeTitulo() As String
            Get
                Return ResourceManager.GetString("homeTitulo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horaCruce() As String
            Get
                Return ResourceManager.GetString("horaCruce", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horas() As String
            Get
                Return ResourceManager.GetString("horas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horasDetalleVersion() As String
            Get
                Return ResourceManager.GetString("horasDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property htmlconvenciones() As String
            Get
                Return ResourceManager.GetString("htmlconvenciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property id_documentoComentario() As String
            Get
                Return ResourceManager.GetString("id_documentoComentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property imagenCabecera() As String
            Get
                Return ResourceManager.GetString("imagenCabecera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property imagenCabeceraReportes() As String
            Get
                Return ResourceManager.GetString("imagenCabeceraReportes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar() As String
            Get
                Return ResourceManager.GetString("importar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_consecutivoError() As String
            Get
                Return ResourceManager.GetString("importar_consecutivoError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_filaVacia() As String
            Get
                Return ResourceManager.GetString("importar_filaVacia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_filaVaciaNumero() As String
            Get
                Return ResourceManager.GetString("importar_filaVaciaNumero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_filaVaciaPrefijo() As String
            Get
                Return ResourceManager.GetString("importar_filaVaciaPrefijo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_filaVaciaSubtipoDocu() As String
            Get
                Return ResourceManager.GetString("importar_filaVaciaSubtipoDocu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property importar_subtipoDocumentoError() As String
            Get
                Return ResourceManager.GetString("importar_subtipoDocumentoError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property inificarFracaso() As String
            Get
                Return ResourceManager.GetString("inificarFracaso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property interfases() As String
            Get
                Return ResourceManager.GetString("interfases", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property items() As String
            Get
                Return ResourceManager.GetString("items", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property jueves() As String
            Get
                Return ResourceManager.GetString("jueves", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lbl_textoChecklist() As String
            Get
                Return ResourceManager.GetString("lbl_textoChecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lunes() As String
            Get
                Return ResourceManager.GetString("lunes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property manual() As String
            Get
                Return ResourceManager.GetString("manual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property martes() As String
            Get
                Return ResourceManager.GetString("martes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property masculino() As String
            Get
                Return ResourceManager.GetString("masculino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mensaje() As String
            Get
                Return ResourceManager.GetString("mensaje", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mensajeErrorDetalleVersionDetalleVersion() As String
            Get
                Return ResourceManager.GetString("mensajeErrorDetalleVersionDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mensajeVariablesReporte() As String
            Get
                Return ResourceManager.GetString("mensajeVariablesReporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property menu() As String
            Get
                Return ResourceManager.GetString("menu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property menuRecientes() As String
            Get
                Return ResourceManager.GetString("menuRecientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property menusRecientes() As String
            Get
                Return ResourceManager.GetString("menusRecientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property miercoles() As String
            Get
                Return ResourceManager.GetString("miercoles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property minutos() As String
            Get
                Return ResourceManager.GetString("minutos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property misDatos() As String
            Get
                Return ResourceManager.GetString("misDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property no() As String
            Get
                Return ResourceManager.GetString("no", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nombre() As String
            Get
                Return ResourceManager.GetString("nombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nombreArchivo() As String
            Get
                Return ResourceManager.GetString("nombreArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nombreHoja() As String
            Get
                Return ResourceManager.GetString("nombreHoja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noReportadoTodas() As String
            Get
                Return ResourceManager.GetString("noReportadoTodas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noserializados() As String
            Get
                Return ResourceManager.GetString("noserializados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numdocumentosinvalidos() As String
            Get
                Return ResourceManager.GetString("numdocumentosinvalidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numdocumentosvalidos() As String
            Get
                Return ResourceManager.GetString("numdocumentosvalidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numdocumentosvalidoscam() As String
            Get
                Return ResourceManager.GetString("numdocumentosvalidoscam", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numeroderegistros() As String
            Get
                Return ResourceManager.GetString("numeroderegistros", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numeroresultados() As String
            Get
                Return ResourceManager.GetString("numeroresultados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ocCerrada() As String
            Get
                Return ResourceManager.GetString("ocCerrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property opcionesImportacion() As String
            Get
                Return ResourceManager.GetString("opcionesImportacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property origenydestino() As String
            Get
                Return ResourceManager.GetString("origenydestino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ort() As String
            Get
                Return ResourceManager.GetString("ort", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otCerrada() As String
            Get
                Return ResourceManager.GetString("otCerrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otrosAlquileres() As String
            Get
                Return ResourceManager.GetString("otrosAlquileres", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otsImcumplidos() As String
            Get
                Return ResourceManager.GetString("otsImcumplidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property otsSinProgramar() As String
            Get
                Return ResourceManager.GetString("otsSinProgramar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property panelAsociarDoc() As String
            Get
                Return ResourceManager.GetString("panelAsociarDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pantallainicio() As String
            Get
                Return ResourceManager.GetString("pantallainicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property para() As String
            Get
                Return ResourceManager.GetString("para", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pinicio() As String
            Get
                Return ResourceManager.GetString("pinicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property planearNueva() As String
            Get
                Return ResourceManager.GetString("planearNueva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property plc_comentario() As String
            Get
                Return ResourceManager.GetString("plc_comentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property prevsualizacionHorometro() As String
            Get
                Return ResourceManager.GetString("prevsualizacionHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property procesoExitoso() As String
            Get
                Return ResourceManager.GetString("procesoExitoso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property procesoFallido() As String
            Get
                Return ResourceManager.GetString("procesoFallido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property programaciones() As String
            Get
                Return ResourceManager.GetString("programaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property queDeseaHacer() As String
            Get
                Return ResourceManager.GetString("queDeseaHacer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recomiendaFirefox() As String
            Get
                Return ResourceManager.GetString("recomiendaFirefox", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordaPreguntasConR() As String
            Get
                Return ResourceManager.GetString("recordaPreguntasConR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordaPreguntasSinR() As String
            Get
                Return ResourceManager.GetString("recordaPreguntasSinR", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordaTotales() As String
            Get
                Return ResourceManager.GetString("recordaTotales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recordaVencidos() As String
            Get
                Return ResourceManager.GetString("recordaVencidos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reportes() As String
            Get
                Return ResourceManager.GetString("reportes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reporteTerminado() As String
            Get
                Return ResourceManager.GetString("reporteTerminado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuesto() As String
            Get
                Return ResourceManager.GetString("repuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuestoCantidad() As String
            Get
                Return ResourceManager.GetString("repuestoCantidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuestoCentroCosto() As String
            Get
                Return ResourceManager.GetString("repuestoCentroCosto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property repuestoDetalle() As String
            Get
                Return ResourceManager.GetString("repuestoDetalle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property respondera() As String
            Get
                Return ResourceManager.GetString("respondera", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property responderComentario() As String
            Get
                Return ResourceManager.GetString("responderComentario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property resultadosBusqueda() As String
            Get
                Return ResourceManager.GetString("resultadosBusqueda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property rqCerrada() As String
            Get
                Return ResourceManager.GetString("rqCerrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sabado() As String
            Get
                Return ResourceManager.GetString("sabado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionActividades() As String
            Get
                Return ResourceManager.GetString("seccionActividades", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionActividadesAdicionales() As String
            Get
                Return ResourceManager.GetString("seccionActividadesAdicionales", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionAdjuntos() As String
            Get
                Return ResourceManager.GetString("seccionAdjuntos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionChecklist() As String
            Get
                Return ResourceManager.GetString("seccionChecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionFirma() As String
            Get
                Return ResourceManager.GetString("seccionFirma", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionInformacionGeneral() As String
            Get
                Return ResourceManager.GetString("seccionInformacionGeneral", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionNuevaProgramacion() As String
            Get
                Return ResourceManager.GetString("seccionNuevaProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionProgramacion() As String
            Get
                Return ResourceManager.GetString("seccionProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionRepuestosEjecutados() As String
            Get
                Return ResourceManager.GetString("seccionRepuestosEjecutados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionRepuestosPendientes() As String
            Get
                Return ResourceManager.GetString("seccionRepuestosPendientes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seccionTecnicos() As String
            Get
                Return ResourceManager.GetString("seccionTecnicos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seg() As String
            Get
                Return ResourceManager.GetString("seg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property segundaClave() As String
            Get
                Return ResourceManager.GetString("segundaClave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seg_mientos() As String
            Get
                Return ResourceManager.GetString("seg_mientos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seg_usuario_nombre() As String
            Get
                Return ResourceManager.GetString("seg_usuario_nombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneArchivo() As String
            Get
                Return ResourceManager.GetString("seleccioneArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneDestino() As String
            Get
                Return ResourceManager.GetString("seleccioneDestino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneOpcion() As String
            Get
                Return ResourceManager.GetString("seleccioneOpcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneOrigen() As String
            Get
                Return ResourceManager.GetString("seleccioneOrigen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property seleccioneSuRed() As String
            Get
                Return ResourceManager.GetString("seleccioneSuRed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property serializados() As String
            Get
                Return ResourceManager.GetString("serializados", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property si() As String
            Get
                Return ResourceManager.GetString("si", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sigDia() As String
            Get
                Return ResourceManager.GetString("sigDia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sinNotificaciones() As String
            Get
                Return ResourceManager.GetString("sinNotificaciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property solCerrada() As String
            Get
                Return ResourceManager.GetString("solCerrada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property soporteActivoDetalleVersion() As String
            Get
                Return ResourceManager.GetString("soporteActivoDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property subirArchivo() As String
            Get
                Return ResourceManager.GetString("subirArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property subtipoDocumento() As String
            Get
                Return ResourceManager.GetString("subtipoDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property suguerirHorometro() As String
            Get
                Return ResourceManager.GetString("suguerirHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tablas() As String
            Get
                Return ResourceManager.GetString("tablas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tamañoArchivo() As String
            Get
                Return ResourceManager.GetString("tamañoArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tarifasTempario() As String
            Get
                Return ResourceManager.GetString("tarifasTempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ter() As String
            Get
                Return ResourceManager.GetString("ter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property textos() As String
            Get
                Return ResourceManager.GetString("textos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tiemporespuesta() As String
            Get
                Return ResourceManager.GetString("tiemporespuesta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tipocontrato() As String
            Get
                Return ResourceManager.GetString("tipocontrato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tipoOperacion() As String
            Get
                Return ResourceManager.GetString("tipoOperacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tipotarifa() As String
            Get
                Return ResourceManager.GetString("tipotarifa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloCampo() As String
            Get
                Return ResourceManager.GetString("tituloCampo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloDetalleVersion() As String
            Get
                Return ResourceManager.GetString("tituloDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TituloIndicador() As String
            Get
                Return ResourceManager.GetString("TituloIndicador", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloOpcion() As String
            Get
                Return ResourceManager.GetString("tituloOpcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloOrigen() As String
            Get
                Return ResourceManager.GetString("tituloOrigen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloOrigenSP() As String
            Get
                Return ResourceManager.GetString("tituloOrigenSP", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloPagina() As String
            Get
                Return ResourceManager.GetString("tituloPagina", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tituloPrevisualizacionReporte() As String
            Get
                Return ResourceManager.GetString("tituloPrevisualizacionReporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property todas() As String
            Get
                Return ResourceManager.GetString("todas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ubicacionReporte() As String
            Get
                Return ResourceManager.GetString("ubicacionReporte", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ultimoHorometro() As String
            Get
                Return ResourceManager.GetString("ultimoHorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property unificarExisotoso() As String
            Get
                Return ResourceManager.GetString("unificarExisotoso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuarioEnUso() As String
            Get
                Return ResourceManager.GetString("usuarioEnUso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ver() As String
            Get
                Return ResourceManager.GetString("ver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verDetalle() As String
            Get
                Return ResourceManager.GetString("verDetalle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verEstadoVersion() As String
            Get
                Return ResourceManager.GetString("verEstadoVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verHistoricos() As String
            Get
                Return ResourceManager.GetString("verHistoricos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property verMejorasDetalleVersion() As String
            Get
                Return ResourceManager.GetString("verMejorasDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property version() As String
            Get
                Return ResourceManager.GetString("version", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property versionActualDetalleVersion() As String
            Get
                Return ResourceManager.GetString("versionActualDetalleVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property versionliberadadetalleversion() As String
            Get
                Return ResourceManager.GetString("versionliberadadetalleversion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property viernes() As String
            Get
                Return ResourceManager.GetString("viernes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property visitas() As String
            Get
                Return ResourceManager.GetString("visitas", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
