
'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_ort
    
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_ort", GetType(res_etiquetas_ort).Assembly)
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
    
    Public Shared ReadOnly Property actividadDefecto() As String
        Get
            Return ResourceManager.GetString("actividadDefecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actividades() As String
        Get
            Return ResourceManager.GetString("actividades", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actividadesRepetidas() As String
        Get
            Return ResourceManager.GetString("actividadesRepetidas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actPlaneadas() As String
        Get
            Return ResourceManager.GetString("actPlaneadas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actTempario() As String
        Get
            Return ResourceManager.GetString("actTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actTodas() As String
        Get
            Return ResourceManager.GetString("actTodas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property adjuntarReporte() As String
        Get
            Return ResourceManager.GetString("adjuntarReporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property advertenciaVariables() As String
        Get
            Return ResourceManager.GetString("advertenciaVariables", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agregarActividades() As String
        Get
            Return ResourceManager.GetString("agregarActividades", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agregarDocumento() As String
        Get
            Return ResourceManager.GetString("agregarDocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agregarOTReporte() As String
        Get
            Return ResourceManager.GetString("agregarOTReporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agregarTiempo() As String
        Get
            Return ResourceManager.GetString("agregarTiempo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property agruparCC() As String
        Get
            Return ResourceManager.GetString("agruparCC", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property avisoFirma() As String
        Get
            Return ResourceManager.GetString("avisoFirma", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cambioOT() As String
        Get
            Return ResourceManager.GetString("cambioOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cancelarProgramacion() As String
        Get
            Return ResourceManager.GetString("cancelarProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property chequeo() As String
        Get
            Return ResourceManager.GetString("chequeo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property clienteBloqueado() As String
        Get
            Return ResourceManager.GetString("clienteBloqueado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property codigoUsuario() As String
        Get
            Return ResourceManager.GetString("codigoUsuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property contactos() As String
        Get
            Return ResourceManager.GetString("contactos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearDisponibilidad() As String
        Get
            Return ResourceManager.GetString("crearDisponibilidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearEntrada() As String
        Get
            Return ResourceManager.GetString("crearEntrada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearProgramacion() As String
        Get
            Return ResourceManager.GetString("crearProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearTecnico() As String
        Get
            Return ResourceManager.GetString("crearTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearTraslado() As String
        Get
            Return ResourceManager.GetString("crearTraslado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cruceEnActividad() As String
        Get
            Return ResourceManager.GetString("cruceEnActividad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property detalleOTsPreventivas() As String
        Get
            Return ResourceManager.GetString("detalleOTsPreventivas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diaCompleto() As String
        Get
            Return ResourceManager.GetString("diaCompleto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diasSemana() As String
        Get
            Return ResourceManager.GetString("diasSemana", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property disponible() As String
        Get
            Return ResourceManager.GetString("disponible", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property duracionTempario() As String
        Get
            Return ResourceManager.GetString("duracionTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editarFirma() As String
        Get
            Return ResourceManager.GetString("editarFirma", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editarProgramacion() As String
        Get
            Return ResourceManager.GetString("editarProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editarTodas() As String
        Get
            Return ResourceManager.GetString("editarTodas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property eliminarGrupoProgramacion() As String
        Get
            Return ResourceManager.GetString("eliminarGrupoProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equiposSoporte() As String
        Get
            Return ResourceManager.GetString("equiposSoporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property esDisponibilidad() As String
        Get
            Return ResourceManager.GetString("esDisponibilidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property esNoDisponibilidad() As String
        Get
            Return ResourceManager.GetString("esNoDisponibilidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallaCausas() As String
        Get
            Return ResourceManager.GetString("fallaCausas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallaEfectos() As String
        Get
            Return ResourceManager.GetString("fallaEfectos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallas() As String
        Get
            Return ResourceManager.GetString("fallas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallo_noReporteFuturo() As String
        Get
            Return ResourceManager.GetString("fallo|noReporteFuturo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fallo_reporteFechaInicioMayor() As String
        Get
            Return ResourceManager.GetString("fallo|reporteFechaInicioMayor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaFinal() As String
        Get
            Return ResourceManager.GetString("fechaFinal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaInicial() As String
        Get
            Return ResourceManager.GetString("fechaInicial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaOtMayor() As String
        Get
            Return ResourceManager.GetString("fechaOtMayor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechasIguales() As String
        Get
            Return ResourceManager.GetString("fechasIguales", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaVacias() As String
        Get
            Return ResourceManager.GetString("fechaVacias", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fin() As String
        Get
            Return ResourceManager.GetString("fin", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property firmaReporte() As String
        Get
            Return ResourceManager.GetString("firmaReporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gastos() As String
        Get
            Return ResourceManager.GetString("gastos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaFinal() As String
        Get
            Return ResourceManager.GetString("horaFinal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horafinal_slider() As String
        Get
            Return ResourceManager.GetString("horafinal_slider", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horaInicial() As String
        Get
            Return ResourceManager.GetString("horaInicial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horarioLaboral() As String
        Get
            Return ResourceManager.GetString("horarioLaboral", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometro() As String
        Get
            Return ResourceManager.GetString("horometro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property infobasica() As String
        Get
            Return ResourceManager.GetString("infobasica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property informeCliente() As String
        Get
            Return ResourceManager.GetString("informeCliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property inicio() As String
        Get
            Return ResourceManager.GetString("inicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property listaschequeo() As String
        Get
            Return ResourceManager.GetString("listaschequeo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property mostrarResumenHoras() As String
        Get
            Return ResourceManager.GetString("mostrarResumenHoras", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property motivoDisponibilidad() As String
        Get
            Return ResourceManager.GetString("motivoDisponibilidad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property motivoReprogramacionNoValido() As String
        Get
            Return ResourceManager.GetString("motivoReprogramacionNoValido", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nodisponible() As String
        Get
            Return ResourceManager.GetString("nodisponible", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noFestivos() As String
        Get
            Return ResourceManager.GetString("noFestivos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noTemparios() As String
        Get
            Return ResourceManager.GetString("noTemparios", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property opcionAsigando() As String
        Get
            Return ResourceManager.GetString("opcionAsigando", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property opcionProgramados() As String
        Get
            Return ResourceManager.GetString("opcionProgramados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property opcionTodos() As String
        Get
            Return ResourceManager.GetString("opcionTodos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_reportetecnico_canalServicio() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_canalServicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_reportetecnico_sugeridos() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_sugeridos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otAplazada() As String
        Get
            Return ResourceManager.GetString("otAplazada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otEnContrato() As String
        Get
            Return ResourceManager.GetString("otEnContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otReprogramada() As String
        Get
            Return ResourceManager.GetString("otReprogramada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otrosDias() As String
        Get
            Return ResourceManager.GetString("otrosDias", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otrosTecnicos() As String
        Get
            Return ResourceManager.GetString("otrosTecnicos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ots() As String
        Get
            Return ResourceManager.GetString("ots", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ots_preventivo() As String
        Get
            Return ResourceManager.GetString("ots_preventivo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otSinEquipo() As String
        Get
            Return ResourceManager.GetString("otSinEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property otsParaTodos() As String
        Get
            Return ResourceManager.GetString("otsParaTodos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property periodo() As String
        Get
            Return ResourceManager.GetString("periodo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property permitirProgramacionParcial() As String
        Get
            Return ResourceManager.GetString("permitirProgramacionParcial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_correoReporte() As String
        Get
            Return ResourceManager.GetString("pop_correoReporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_registrarParametros() As String
        Get
            Return ResourceManager.GetString("pop_registrarParametros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property progAutoObservacion() As String
        Get
            Return ResourceManager.GetString("progAutoObservacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property progDisponibles() As String
        Get
            Return ResourceManager.GetString("progDisponibles", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property progNoDisponibles() As String
        Get
            Return ResourceManager.GetString("progNoDisponibles", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property progProgramadas() As String
        Get
            Return ResourceManager.GetString("progProgramadas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programacionAutomatica() As String
        Get
            Return ResourceManager.GetString("programacionAutomatica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programada() As String
        Get
            Return ResourceManager.GetString("programada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programarGrupo() As String
        Get
            Return ResourceManager.GetString("programarGrupo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property programarOT() As String
        Get
            Return ResourceManager.GetString("programarOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property progReportadas() As String
        Get
            Return ResourceManager.GetString("progReportadas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recordar() As String
        Get
            Return ResourceManager.GetString("recordar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property redireccion_clasica() As String
        Get
            Return ResourceManager.GetString("redireccion_clasica", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property redireccion_nueva() As String
        Get
            Return ResourceManager.GetString("redireccion_nueva", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportada() As String
        Get
            Return ResourceManager.GetString("reportada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportarEstaProgramacion() As String
        Get
            Return ResourceManager.GetString("reportarEstaProgramacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reporteDiario() As String
        Get
            Return ResourceManager.GetString("reporteDiario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportesNumeradosSInoobligatorio() As String
        Get
            Return ResourceManager.GetString("reportesNumeradosSInoobligatorio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportesNumeradosSIobligatorio() As String
        Get
            Return ResourceManager.GetString("reportesNumeradosSIobligatorio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seg_usuario_habilitado() As String
        Get
            Return ResourceManager.GetString("seg_usuario_habilitado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneActividad() As String
        Get
            Return ResourceManager.GetString("seleccioneActividad", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneActividades() As String
        Get
            Return ResourceManager.GetString("seleccioneActividades", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneDuracion() As String
        Get
            Return ResourceManager.GetString("seleccioneDuracion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneFecha() As String
        Get
            Return ResourceManager.GetString("seleccioneFecha", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneFechaMenor() As String
        Get
            Return ResourceManager.GetString("seleccioneFechaMenor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneotProgramar() As String
        Get
            Return ResourceManager.GetString("seleccioneotProgramar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneotProgramarTecnico() As String
        Get
            Return ResourceManager.GetString("seleccioneotProgramarTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneTecnico() As String
        Get
            Return ResourceManager.GetString("seleccioneTecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneTecnicoProgramar() As String
        Get
            Return ResourceManager.GetString("seleccioneTecnicoProgramar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sepOts() As String
        Get
            Return ResourceManager.GetString("sepOts", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sinVisitasFija() As String
        Get
            Return ResourceManager.GetString("sinVisitasFija", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property slider_debe_ingresarValores() As String
        Get
            Return ResourceManager.GetString("slider_debe_ingresarValores", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property slider_horanfinalovalida() As String
        Get
            Return ResourceManager.GetString("slider_horanfinalovalida", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property slider_horanovalida() As String
        Get
            Return ResourceManager.GetString("slider_horanovalida", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property sucursalBloqueado() As String
        Get
            Return ResourceManager.GetString("sucursalBloqueado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tecnico() As String
        Get
            Return ResourceManager.GetString("tecnico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tecnicoCompetente() As String
        Get
            Return ResourceManager.GetString("tecnicoCompetente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tecnicos() As String
        Get
            Return ResourceManager.GetString("tecnicos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tiempos() As String
        Get
            Return ResourceManager.GetString("tiempos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tiemposCruzados() As String
        Get
            Return ResourceManager.GetString("tiemposCruzados", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tipoProyeccion() As String
        Get
            Return ResourceManager.GetString("tipoProyeccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property url_redireccion() As String
        Get
            Return ResourceManager.GetString("url_redireccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property url_redireccionH() As String
        Get
            Return ResourceManager.GetString("url_redireccionH", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property variables() As String
        Get
            Return ResourceManager.GetString("variables", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property verOts() As String
        Get
            Return ResourceManager.GetString("verOts", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property verSolicitudes() As String
        Get
            Return ResourceManager.GetString("verSolicitudes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property vistaPrograma() As String
        Get
            Return ResourceManager.GetString("vistaPrograma", resourceCulture)
        End Get
    End Property
End Class
