Namespace Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_plantillaMail
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_plantillaMail", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        
        Friend Shared ReadOnly Property appSamm() As String
            Get
                Return ResourceManager.GetString("appSamm", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asunto_cambiarEstado() As String
            Get
                Return ResourceManager.GetString("asunto_cambiarEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asunto_cambioLicencia() As String
            Get
                Return ResourceManager.GetString("asunto_cambioLicencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property asunto_recordarClave() As String
            Get
                Return ResourceManager.GetString("asunto_recordarClave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property calendario() As String
            Get
                Return ResourceManager.GetString("calendario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cambiarEstado() As String
            Get
                Return ResourceManager.GetString("cambiarEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cancelaProgramacion() As String
            Get
                Return ResourceManager.GetString("cancelaProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property comentarioRespuesta() As String
            Get
                Return ResourceManager.GetString("comentarioRespuesta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cuerpo_cambiarEstado() As String
            Get
                Return ResourceManager.GetString("cuerpo_cambiarEstado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cuerpo_cambioLicencia() As String
            Get
                Return ResourceManager.GetString("cuerpo_cambioLicencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cuerpo_recordarClave() As String
            Get
                Return ResourceManager.GetString("cuerpo_recordarClave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property estandar() As String
            Get
                Return ResourceManager.GetString("estandar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property evaluacionOT() As String
            Get
                Return ResourceManager.GetString("evaluacionOT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property nuevaProgramacion() As String
            Get
                Return ResourceManager.GetString("nuevaProgramacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property proximaVisita() As String
            Get
                Return ResourceManager.GetString("proximaVisita", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property reporteTecnico() As String
            Get
                Return ResourceManager.GetString("reporteTecnico", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
