Option Strict On
Option Explicit On


Namespace Resources
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "18.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class res_etiquetas_rep

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_rep", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property actualRdl() As String
            Get
                Return ResourceManager.GetString("actualRdl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property actualSubRdl() As String
            Get
                Return ResourceManager.GetString("actualSubRdl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property campoAgrupamiento() As String
            Get
                Return ResourceManager.GetString("campoAgrupamiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property campoOrdenamiento() As String
            Get
                Return ResourceManager.GetString("campoOrdenamiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cargueNuevoRdl() As String
            Get
                Return ResourceManager.GetString("cargueNuevoRdl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cargueNuevoSubRdl() As String
            Get
                Return ResourceManager.GetString("cargueNuevoSubRdl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_encpie() As String
            Get
                Return ResourceManager.GetString("pop_encpie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property urlPbi() As String
            Get
                Return ResourceManager.GetString("urlPbi", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _1000() As String
            Get
                Return ResourceManager.GetString("1000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _1000000() As String
            Get
                Return ResourceManager.GetString("1000000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _1000000000() As String
            Get
                Return ResourceManager.GetString("1000000000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _1000000000000() As String
            Get
                Return ResourceManager.GetString("1000000000000", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
