Option Strict On
Option Explicit On


Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_gas
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_gas", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        
        Friend Shared ReadOnly Property catalogootro() As String
            Get
                Return ResourceManager.GetString("catalogootro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property confirmarAprobar() As String
            Get
                Return ResourceManager.GetString("confirmarAprobar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property confirmarLegalizar() As String
            Get
                Return ResourceManager.GetString("confirmarLegalizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property dupligasto() As String
            Get
                Return ResourceManager.GetString("dupligasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property noGasto() As String
            Get
                Return ResourceManager.GetString("noGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_aprobarGasto() As String
            Get
                Return ResourceManager.GetString("pop_aprobarGasto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property pop_legalizar() As String
            Get
                Return ResourceManager.GetString("pop_legalizar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property relaciongastos() As String
            Get
                Return ResourceManager.GetString("relaciongastos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property yaexistegasto() As String
            Get
                Return ResourceManager.GetString("yaexistegasto", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
