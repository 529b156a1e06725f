Option Strict On
Option Explicit On


Namespace Resources
  '''<summary>
  '''  A strongly-typed resource class, for looking up localized strings, etc.
  '''</summary>
  <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"), _
   Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Friend Class res_etiquetas_ter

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
          Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_ter", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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

    Friend Shared ReadOnly Property actualizaContactos() As String
      Get
        Return ResourceManager.GetString("actualizaContactos", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property agregarUsuario() As String
      Get
        Return ResourceManager.GetString("agregarUsuario", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property CantidadEquiposInstalados() As String
      Get
        Return ResourceManager.GetString("CantidadEquiposInstalados", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property cantidadMarcasDistribuye() As String
      Get
        Return ResourceManager.GetString("cantidadMarcasDistribuye", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property cantidadModelosEquipos() As String
      Get
        Return ResourceManager.GetString("cantidadModelosEquipos", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property cantidadOCRecientes() As String
      Get
        Return ResourceManager.GetString("cantidadOCRecientes", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property cantidadOTRecientes() As String
      Get
        Return ResourceManager.GetString("cantidadOTRecientes", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property cantidadSolicitudesRecientes() As String
      Get
        Return ResourceManager.GetString("cantidadSolicitudesRecientes", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property equiposContrato() As String
      Get
        Return ResourceManager.GetString("equiposContrato", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property fechaCreacion() As String
      Get
        Return ResourceManager.GetString("fechaCreacion", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property loginUsuario() As String
      Get
        Return ResourceManager.GetString("loginUsuario", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property nitRepetido() As String
      Get
        Return ResourceManager.GetString("nitRepetido", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property nuevoContacto() As String
      Get
        Return ResourceManager.GetString("nuevoContacto", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property numeroContratos() As String
      Get
        Return ResourceManager.GetString("numeroContratos", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property numeroCotizaciones() As String
      Get
        Return ResourceManager.GetString("numeroCotizaciones", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property numeroEquipos() As String
      Get
        Return ResourceManager.GetString("numeroEquipos", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property numeroEquiposActivosServicioRecientes() As String
      Get
        Return ResourceManager.GetString("numeroEquiposActivosServicioRecientes", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property numeroSucursales() As String
      Get
        Return ResourceManager.GetString("numeroSucursales", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property pop_crearCodigoAcceso() As String
      Get
        Return ResourceManager.GetString("pop_crearCodigoAcceso", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property pop_crearUsuario() As String
      Get
        Return ResourceManager.GetString("pop_crearUsuario", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property pop_unificarContacto() As String
      Get
        Return ResourceManager.GetString("pop_unificarContacto", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property pop_unificarSucursal() As String
      Get
        Return ResourceManager.GetString("pop_unificarSucursal", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property pop_unificarTercero() As String
      Get
        Return ResourceManager.GetString("pop_unificarTercero", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property seguimiento() As String
      Get
        Return ResourceManager.GetString("seguimiento", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property terceroCliente() As String
      Get
        Return ResourceManager.GetString("terceroCliente", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property terceroFabricante() As String
      Get
        Return ResourceManager.GetString("terceroFabricante", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property TerceroProspecto() As String
      Get
        Return ResourceManager.GetString("TerceroProspecto", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property TerceroProveedor() As String
      Get
        Return ResourceManager.GetString("TerceroProveedor", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ter_contacto_confirmarContrasena() As String
      Get
        Return ResourceManager.GetString("ter_contacto_confirmarContrasena", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ter_contacto_contrasena() As String
      Get
        Return ResourceManager.GetString("ter_contacto_contrasena", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ultimaCot() As String
      Get
        Return ResourceManager.GetString("ultimaCot", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ultimaFechaCompra() As String
      Get
        Return ResourceManager.GetString("ultimaFechaCompra", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ultimaFechaServicio() As String
      Get
        Return ResourceManager.GetString("ultimaFechaServicio", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ultimoUsuModif() As String
      Get
        Return ResourceManager.GetString("ultimoUsuModif", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property valorCompraRecientes() As String
      Get
        Return ResourceManager.GetString("valorCompraRecientes", resourceCulture)
      End Get
    End Property

    Friend Shared ReadOnly Property ventascliente() As String
      Get
        Return ResourceManager.GetString("ventascliente", resourceCulture)
      End Get
    End Property
  End Class
End Namespace
