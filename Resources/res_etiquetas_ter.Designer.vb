<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_ter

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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_ter", GetType(res_etiquetas_ter).Assembly)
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

    Public Shared ReadOnly Property actualizaContactos() As String
        Get
            Return ResourceManager.GetString("actualizaContactos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property agregarUsuario() As String
        Get
            Return ResourceManager.GetString("agregarUsuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property CantidadEquiposInstalados() As String
        Get
            Return ResourceManager.GetString("CantidadEquiposInstalados", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadMarcasDistribuye() As String
        Get
            Return ResourceManager.GetString("cantidadMarcasDistribuye", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadModelosEquipos() As String
        Get
            Return ResourceManager.GetString("cantidadModelosEquipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadOCRecientes() As String
        Get
            Return ResourceManager.GetString("cantidadOCRecientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadOTRecientes() As String
        Get
            Return ResourceManager.GetString("cantidadOTRecientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property cantidadSolicitudesRecientes() As String
        Get
            Return ResourceManager.GetString("cantidadSolicitudesRecientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property equiposContrato() As String
        Get
            Return ResourceManager.GetString("equiposContrato", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property fechaCreacion() As String
        Get
            Return ResourceManager.GetString("fechaCreacion", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property loginUsuario() As String
        Get
            Return ResourceManager.GetString("loginUsuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nitRepetido() As String
        Get
            Return ResourceManager.GetString("nitRepetido", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property nuevoContacto() As String
        Get
            Return ResourceManager.GetString("nuevoContacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroContratos() As String
        Get
            Return ResourceManager.GetString("numeroContratos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroCotizaciones() As String
        Get
            Return ResourceManager.GetString("numeroCotizaciones", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroEquipos() As String
        Get
            Return ResourceManager.GetString("numeroEquipos", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroEquiposActivosServicioRecientes() As String
        Get
            Return ResourceManager.GetString("numeroEquiposActivosServicioRecientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property numeroSucursales() As String
        Get
            Return ResourceManager.GetString("numeroSucursales", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_crearCodigoAcceso() As String
        Get
            Return ResourceManager.GetString("pop_crearCodigoAcceso", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_crearUsuario() As String
        Get
            Return ResourceManager.GetString("pop_crearUsuario", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_unificarContacto() As String
        Get
            Return ResourceManager.GetString("pop_unificarContacto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_unificarSucursal() As String
        Get
            Return ResourceManager.GetString("pop_unificarSucursal", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property pop_unificarTercero() As String
        Get
            Return ResourceManager.GetString("pop_unificarTercero", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property seguimiento() As String
        Get
            Return ResourceManager.GetString("seguimiento", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_contacto_confirmarContrasena() As String
        Get
            Return ResourceManager.GetString("ter_contacto_confirmarContrasena", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ter_contacto_contrasena() As String
        Get
            Return ResourceManager.GetString("ter_contacto_contrasena", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property terceroCliente() As String
        Get
            Return ResourceManager.GetString("terceroCliente", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property terceroFabricante() As String
        Get
            Return ResourceManager.GetString("terceroFabricante", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property TerceroProspecto() As String
        Get
            Return ResourceManager.GetString("TerceroProspecto", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property TerceroProveedor() As String
        Get
            Return ResourceManager.GetString("TerceroProveedor", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ultimaCot() As String
        Get
            Return ResourceManager.GetString("ultimaCot", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ultimaFechaCompra() As String
        Get
            Return ResourceManager.GetString("ultimaFechaCompra", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ultimaFechaServicio() As String
        Get
            Return ResourceManager.GetString("ultimaFechaServicio", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ultimoUsuModif() As String
        Get
            Return ResourceManager.GetString("ultimoUsuModif", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property valorCompraRecientes() As String
        Get
            Return ResourceManager.GetString("valorCompraRecientes", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property ventascliente() As String
        Get
            Return ResourceManager.GetString("ventascliente", resourceCulture)
        End Get
    End Property
End Class
