Namespace Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_lic
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_lic", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        '''  Busca una cadena traducida similar a agregarCatalogo.
        '''</summary>
        Friend Shared ReadOnly Property agregarCatalogo() As String
            Get
                Return ResourceManager.GetString("agregarCatalogo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a calculoModulos.
        '''</summary>
        Friend Shared ReadOnly Property calculoModulos() As String
            Get
                Return ResourceManager.GetString("calculoModulos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a esParteSerial.
        '''</summary>
        Friend Shared ReadOnly Property esParteSerial() As String
            Get
                Return ResourceManager.GetString("esParteSerial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a generarSerial.
        '''</summary>
        Friend Shared ReadOnly Property generarSerial() As String
            Get
                Return ResourceManager.GetString("generarSerial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a pop_calculoModulos.
        '''</summary>
        Friend Shared ReadOnly Property pop_calculoModulos() As String
            Get
                Return ResourceManager.GetString("pop_calculoModulos", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a pop_GenerarSerial.
        '''</summary>
        Friend Shared ReadOnly Property pop_GenerarSerial() As String
            Get
                Return ResourceManager.GetString("pop_GenerarSerial", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a tituloModulos.
        '''</summary>
        Friend Shared ReadOnly Property tituloModulos() As String
            Get
                Return ResourceManager.GetString("tituloModulos", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
