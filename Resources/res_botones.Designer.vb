
'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_botones
    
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_botones", GetType(res_botones).Assembly)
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
    
    Public Shared ReadOnly Property agregar() As String
        Get
            Return ResourceManager.GetString("agregar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property archivar() As String
        Get
            Return ResourceManager.GetString("archivar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property bti_agregar() As String
        Get
            Return ResourceManager.GetString("bti_agregar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarba() As String
        Get
            Return ResourceManager.GetString("buscarba", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarba_arbol() As String
        Get
            Return ResourceManager.GetString("buscarba_arbol", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_aplicaratodos() As String
        Get
            Return ResourceManager.GetString("cat_aplicaratodos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_valoresdefecto() As String
        Get
            Return ResourceManager.GetString("cat_valoresdefecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cerrar_pop() As String
        Get
            Return ResourceManager.GetString("cerrar_pop", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cerrarBocadillo() As String
        Get
            Return ResourceManager.GetString("cerrarBocadillo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property check_correo_reporte() As String
        Get
            Return ResourceManager.GetString("check_correo_reporte", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property compartirclaro() As String
        Get
            Return ResourceManager.GetString("compartirclaro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property configuraratributos() As String
        Get
            Return ResourceManager.GetString("configuraratributos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property configurartempario() As String
        Get
            Return ResourceManager.GetString("configurartempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property devolver() As String
        Get
            Return ResourceManager.GetString("devolver", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property devolvertodos() As String
        Get
            Return ResourceManager.GetString("devolvertodos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_apptmp() As String
        Get
            Return ResourceManager.GetString("doc_apptmp", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_cargardefecto() As String
        Get
            Return ResourceManager.GetString("doc_cargardefecto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_fechagarantia() As String
        Get
            Return ResourceManager.GetString("doc_fechagarantia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_opciones() As String
        Get
            Return ResourceManager.GetString("doc_opciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_reorden() As String
        Get
            Return ResourceManager.GetString("doc_reorden", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editadrop() As String
        Get
            Return ResourceManager.GetString("editadrop", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property editar() As String
        Get
            Return ResourceManager.GetString("editar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_desmontar() As String
        Get
            Return ResourceManager.GetString("equ_desmontar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equiposversion() As String
        Get
            Return ResourceManager.GetString("equiposversion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevo() As String
        Get
            Return ResourceManager.GetString("nuevo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevodrop() As String
        Get
            Return ResourceManager.GetString("nuevodrop", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property nuevousuario() As String
        Get
            Return ResourceManager.GetString("nuevousuario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_autoprog() As String
        Get
            Return ResourceManager.GetString("ort_autoprog", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_disp() As String
        Get
            Return ResourceManager.GetString("ort_disp", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_firmar() As String
        Get
            Return ResourceManager.GetString("ort_firmar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_irdenuevo() As String
        Get
            Return ResourceManager.GetString("ort_irdenuevo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_mostrargrupo() As String
        Get
            Return ResourceManager.GetString("ort_mostrargrupo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_verot() As String
        Get
            Return ResourceManager.GetString("ort_verot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property print() As String
        Get
            Return ResourceManager.GetString("print", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property quitar() As String
        Get
            Return ResourceManager.GetString("quitar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property recostear() As String
        Get
            Return ResourceManager.GetString("recostear", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportar_a_la_misma_OT() As String
        Get
            Return ResourceManager.GetString("reportar_a_la_misma_OT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property reportar_otra_OT() As String
        Get
            Return ResourceManager.GetString("reportar_otra_OT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property seg_clavealeatoria() As String
        Get
            Return ResourceManager.GetString("seg_clavealeatoria", resourceCulture)
        End Get
    End Property
End Class
