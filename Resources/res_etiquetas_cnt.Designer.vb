
'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_cnt
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_cnt", GetType(res_etiquetas_cnt).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Sobrescribe la propiedad CurrentUICulture del subproceso actual para todas las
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
    
    Public Shared ReadOnly Property adiciones() As String
        Get
            Return ResourceManager.GetString("adiciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property afiliarMasEquipos() As String
        Get
            Return ResourceManager.GetString("afiliarMasEquipos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ajustarCronograma() As String
        Get
            Return ResourceManager.GetString("ajustarCronograma", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ajustarManuales() As String
        Get
            Return ResourceManager.GetString("ajustarManuales", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ajustarPorFecha() As String
        Get
            Return ResourceManager.GetString("ajustarPorFecha", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ajustarPorHorometro() As String
        Get
            Return ResourceManager.GetString("ajustarPorHorometro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property automatico() As String
        Get
            Return ResourceManager.GetString("automatico", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscador() As String
        Get
            Return ResourceManager.GetString("buscador", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property corrimientoOtros() As String
        Get
            Return ResourceManager.GetString("corrimientoOtros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property corrimientoSiguientesVisitas() As String
        Get
            Return ResourceManager.GetString("corrimientoSiguientesVisitas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editarDatosVisita() As String
        Get
            Return ResourceManager.GetString("editarDatosVisita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ejecutarCorrimiento() As String
        Get
            Return ResourceManager.GetString("ejecutarCorrimiento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property enlazar_ot_a_sol() As String
        Get
            Return ResourceManager.GetString("enlazar_ot_a_sol", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fecha() As String
        Get
            Return ResourceManager.GetString("fecha", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaFueraRango() As String
        Get
            Return ResourceManager.GetString("fechaFueraRango", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fechaGarantia() As String
        Get
            Return ResourceManager.GetString("fechaGarantia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property finalizar() As String
        Get
            Return ResourceManager.GetString("finalizar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property generarOt() As String
        Get
            Return ResourceManager.GetString("generarOt", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property homeCronograma() As String
        Get
            Return ResourceManager.GetString("homeCronograma", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometroEsperado() As String
        Get
            Return ResourceManager.GetString("horometroEsperado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property id_equipo() As String
        Get
            Return ResourceManager.GetString("id_equipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property idVisita() As String
        Get
            Return ResourceManager.GetString("idVisita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noContrato() As String
        Get
            Return ResourceManager.GetString("noContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nombrePlan() As String
        Get
            Return ResourceManager.GetString("nombrePlan", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noSubtipo() As String
        Get
            Return ResourceManager.GetString("noSubtipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property noVisitasTempario() As String
        Get
            Return ResourceManager.GetString("noVisitasTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property numEquiposAfiliacion() As String
        Get
            Return ResourceManager.GetString("numEquiposAfiliacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property numEquiposContrato() As String
        Get
            Return ResourceManager.GetString("numEquiposContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property numeroContratos() As String
        Get
            Return ResourceManager.GetString("numeroContratos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property numeroVisitas() As String
        Get
            Return ResourceManager.GetString("numeroVisitas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ot() As String
        Get
            Return ResourceManager.GetString("ot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property parametrosGeneralesCerrarOT() As String
        Get
            Return ResourceManager.GetString("parametrosGeneralesCerrarOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_consultar() As String
        Get
            Return ResourceManager.GetString("pop_consultar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_contratoPagos() As String
        Get
            Return ResourceManager.GetString("pop_contratoPagos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_contratoRepuesto() As String
        Get
            Return ResourceManager.GetString("pop_contratoRepuesto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_contratoServicio() As String
        Get
            Return ResourceManager.GetString("pop_contratoServicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_crearVisita() As String
        Get
            Return ResourceManager.GetString("pop_crearVisita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_detalleVisita() As String
        Get
            Return ResourceManager.GetString("pop_detalleVisita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_eliminarVisita() As String
        Get
            Return ResourceManager.GetString("pop_eliminarVisita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_renovarContrato() As String
        Get
            Return ResourceManager.GetString("pop_renovarContrato", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property pop_tiempoRespuesta() As String
        Get
            Return ResourceManager.GetString("pop_tiempoRespuesta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property proveedor() As String
        Get
            Return ResourceManager.GetString("proveedor", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seleccioneAlgo() As String
        Get
            Return ResourceManager.GetString("seleccioneAlgo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property tempario() As String
        Get
            Return ResourceManager.GetString("tempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property temparioPredeterminadoEquipo() As String
        Get
            Return ResourceManager.GetString("temparioPredeterminadoEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ultimomantenimiento() As String
        Get
            Return ResourceManager.GetString("ultimomantenimiento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property unica_visita() As String
        Get
            Return ResourceManager.GetString("unica_visita", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property unificar() As String
        Get
            Return ResourceManager.GetString("unificar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property visitaCreada() As String
        Get
            Return ResourceManager.GetString("visitaCreada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property visitaNoCreada() As String
        Get
            Return ResourceManager.GetString("visitaNoCreada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property visitas() As String
        Get
            Return ResourceManager.GetString("visitas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property volverContrato() As String
        Get
            Return ResourceManager.GetString("volverContrato", resourceCulture)
        End Get
    End Property
End Class
