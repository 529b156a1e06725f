Namespace Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_reportes
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_reportes", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        
        Friend Shared ReadOnly Property filtro() As String
            Get
                Return ResourceManager.GetString("filtro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property hvot_titulo() As String
            Get
                Return ResourceManager.GetString("hvot_titulo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_matrix() As String
            Get
                Return ResourceManager.GetString("ind_matrix", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion1() As String
            Get
                Return ResourceManager.GetString("ind_seccion1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion2() As String
            Get
                Return ResourceManager.GetString("ind_seccion2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion3() As String
            Get
                Return ResourceManager.GetString("ind_seccion3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion4() As String
            Get
                Return ResourceManager.GetString("ind_seccion4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion5() As String
            Get
                Return ResourceManager.GetString("ind_seccion5", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion6() As String
            Get
                Return ResourceManager.GetString("ind_seccion6", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion7() As String
            Get
                Return ResourceManager.GetString("ind_seccion7", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ind_seccion8() As String
            Get
                Return ResourceManager.GetString("ind_seccion8", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property opciones() As String
            Get
                Return ResourceManager.GetString("opciones", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property solEstado_titulo() As String
            Get
                Return ResourceManager.GetString("solEstado_titulo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
