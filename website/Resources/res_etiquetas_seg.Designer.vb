Option Strict On
Option Explicit On


Namespace Resources
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class res_etiquetas_seg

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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_seg", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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

    Friend Shared ReadOnly Property accesoUsuario() As String
        Get
            Return ResourceManager.GetString("accesoUsuario", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property confirmarContraseña() As String
        Get
            Return ResourceManager.GetString("confirmarContraseña", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property contraseñaAnterior() As String
        Get
            Return ResourceManager.GetString("contraseñaAnterior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property elaboradoPor() As String
        Get
            Return ResourceManager.GetString("elaboradoPor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property gen_link_usuario() As String
        Get
            Return ResourceManager.GetString("gen_link_usuario", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property nuevaContraseña() As String
        Get
            Return ResourceManager.GetString("nuevaContraseña", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property nuevoUsuario() As String
        Get
            Return ResourceManager.GetString("nuevoUsuario", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property pieLogin() As String
        Get
            Return ResourceManager.GetString("pieLogin", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property pop_cambiarClientes() As String
        Get
            Return ResourceManager.GetString("pop_cambiarClientes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property pop_cambiarEmpresa() As String
        Get
            Return ResourceManager.GetString("pop_cambiarEmpresa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property pop_eliminarPreferencia() As String
        Get
            Return ResourceManager.GetString("pop_eliminarPreferencia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property portadaLogin() As String
        Get
            Return ResourceManager.GetString("portadaLogin", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property preferencias() As String
        Get
            Return ResourceManager.GetString("preferencias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property seleccioneFamilia() As String
        Get
            Return ResourceManager.GetString("seleccioneFamilia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property subtipoDefecto() As String
        Get
            Return ResourceManager.GetString("subtipoDefecto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property usuariosCargo() As String
        Get
            Return ResourceManager.GetString("usuariosCargo", resourceCulture)
        End Get
    End Property
End Class
End Namespace
