<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_rep

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub

    '<summary>
    '  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.[Advanced])>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_rep", GetType(res_etiquetas_rep).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
    '  búsquedas de recursos mediante esta clase de recursos fuertemente tipados.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.[Advanced])>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property _1000() As String
        Get
            Return ResourceManager.GetString("1000", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property _1000000() As String
        Get
            Return ResourceManager.GetString("1000000", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property _1000000000() As String
        Get
            Return ResourceManager.GetString("1000000000", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property _1000000000000() As String
        Get
            Return ResourceManager.GetString("1000000000000", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualRdl() As String
        Get
            Return ResourceManager.GetString("actualRdl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property actualSubRdl() As String
        Get
            Return ResourceManager.GetString("actualSubRdl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property campoAgrupamiento() As String
        Get
            Return ResourceManager.GetString("campoAgrupamiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property campoOrdenamiento() As String
        Get
            Return ResourceManager.GetString("campoOrdenamiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cargueNuevoRdl() As String
        Get
            Return ResourceManager.GetString("cargueNuevoRdl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cargueNuevoSubRdl() As String
        Get
            Return ResourceManager.GetString("cargueNuevoSubRdl", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_encpie() As String
        Get
            Return ResourceManager.GetString("pop_encpie", resourceCulture)
        End Get
    End Property
End Class
