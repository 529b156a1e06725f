'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class res_reportes
    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Sub New()
        MyBase.New()
    End Sub

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_reportes", GetType(res_reportes).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property filtro() As String
        Get
            Return ResourceManager.GetString("filtro", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property hvot_titulo() As String
        Get
            Return ResourceManager.GetString("hvot_titulo", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_matrix() As String
        Get
            Return ResourceManager.GetString("ind_matrix", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion1() As String
        Get
            Return ResourceManager.GetString("ind_seccion1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion2() As String
        Get
            Return ResourceManager.GetString("ind_seccion2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion3() As String
        Get
            Return ResourceManager.GetString("ind_seccion3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion4() As String
        Get
            Return ResourceManager.GetString("ind_seccion4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion5() As String
        Get
            Return ResourceManager.GetString("ind_seccion5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion6() As String
        Get
            Return ResourceManager.GetString("ind_seccion6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion7() As String
        Get
            Return ResourceManager.GetString("ind_seccion7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ind_seccion8() As String
        Get
            Return ResourceManager.GetString("ind_seccion8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property opciones() As String
        Get
            Return ResourceManager.GetString("opciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property solEstado_titulo() As String
        Get
            Return ResourceManager.GetString("solEstado_titulo", resourceCulture)
        End Get
    End Property
End Class
