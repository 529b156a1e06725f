Option Strict On
Option Explicit On


Namespace Resources
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class res_etiquetas_mvc
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_mvc", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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

        Friend Shared ReadOnly Property acerca() As String
            Get
                Return ResourceManager.GetString("acerca", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property agruparPor() As String
            Get
                Return ResourceManager.GetString("agruparPor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property analisisFalla() As String
            Get
                Return ResourceManager.GetString("analisisFalla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property api() As String
            Get
                Return ResourceManager.GetString("api", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property asistenteCompras() As String
            Get
                Return ResourceManager.GetString("asistenteCompras", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property atributo() As String
            Get
                Return ResourceManager.GetString("atributo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property campo() As String
            Get
                Return ResourceManager.GetString("campo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property campoIntegracion() As String
            Get
                Return ResourceManager.GetString("campoIntegracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cancelar() As String
            Get
                Return ResourceManager.GetString("cancelar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property capadatos() As String
            Get
                Return ResourceManager.GetString("capadatos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cargarMasArchivos() As String
            Get
                Return ResourceManager.GetString("cargarMasArchivos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("catalogo_equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property condicion() As String
            Get
                Return ResourceManager.GetString("condicion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property contacto() As String
            Get
                Return ResourceManager.GetString("contacto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property costo() As String
            Get
                Return ResourceManager.GetString("costo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crear() As String
            Get
                Return ResourceManager.GetString("crear", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crearFalla() As String
            Get
                Return ResourceManager.GetString("crearFalla", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crearOt() As String
            Get
                Return ResourceManager.GetString("crearOt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crearSol() As String
            Get
                Return ResourceManager.GetString("crearSol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property editar() As String
            Get
                Return ResourceManager.GetString("editar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property eliminar() As String
            Get
                Return ResourceManager.GetString("eliminar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property email() As String
            Get
                Return ResourceManager.GetString("email", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipo() As String
            Get
                Return ResourceManager.GetString("equipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipoCodigo() As String
            Get
                Return ResourceManager.GetString("equipoCodigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipoSerial() As String
            Get
                Return ResourceManager.GetString("equipoSerial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property estadoEquipo() As String
            Get
                Return ResourceManager.GetString("estadoEquipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property estadoIntegracion() As String
            Get
                Return ResourceManager.GetString("estadoIntegracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property estadoTipoDocumento() As String
            Get
                Return ResourceManager.GetString("estadoTipoDocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fallaCausa() As String
            Get
                Return ResourceManager.GetString("fallaCausa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fallaEfecto() As String
            Get
                Return ResourceManager.GetString("fallaEfecto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fallaSolucion() As String
            Get
                Return ResourceManager.GetString("fallaSolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property guardar() As String
            Get
                Return ResourceManager.GetString("guardar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id_puntoIntegracion() As String
            Get
                Return ResourceManager.GetString("id_puntoIntegracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property infoAdicional() As String
            Get
                Return ResourceManager.GetString("infoAdicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property infoBasica() As String
            Get
                Return ResourceManager.GetString("infoBasica", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maestros() As String
            Get
                Return ResourceManager.GetString("maestros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property miEquipo() As String
            Get
                Return ResourceManager.GetString("miEquipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property misSols() As String
            Get
                Return ResourceManager.GetString("misSols", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property motivos() As String
            Get
                Return ResourceManager.GetString("motivos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mvc() As String
            Get
                Return ResourceManager.GetString("mvc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nombreContacto() As String
            Get
                Return ResourceManager.GetString("nombreContacto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property notas() As String
            Get
                Return ResourceManager.GetString("notas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nuevo() As String
            Get
                Return ResourceManager.GetString("nuevo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property observaciones() As String
            Get
                Return ResourceManager.GetString("observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ots() As String
            Get
                Return ResourceManager.GetString("ots", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property planMantenimiento() As String
            Get
                Return ResourceManager.GetString("planMantenimiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property proveedor() As String
            Get
                Return ResourceManager.GetString("proveedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property puntoIntegracion() As String
            Get
                Return ResourceManager.GetString("puntoIntegracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property puntoIntegracionCodigo() As String
            Get
                Return ResourceManager.GetString("puntoIntegracionCodigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property salir() As String
            Get
                Return ResourceManager.GetString("salir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property samcore() As String
            Get
                Return ResourceManager.GetString("samcore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sincronizador() As String
            Get
                Return ResourceManager.GetString("sincronizador", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sistemaIntegracion() As String
            Get
                Return ResourceManager.GetString("sistemaIntegracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sol() As String
            Get
                Return ResourceManager.GetString("sol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property subtipoDocumento() As String
            Get
                Return ResourceManager.GetString("subtipoDocumento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sucursal() As String
            Get
                Return ResourceManager.GetString("sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sucursalCodigo() As String
            Get
                Return ResourceManager.GetString("sucursalCodigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tablaLocal() As String
            Get
                Return ResourceManager.GetString("tablaLocal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tablas() As String
            Get
                Return ResourceManager.GetString("tablas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tercero() As String
            Get
                Return ResourceManager.GetString("tercero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipoArchivo() As String
            Get
                Return ResourceManager.GetString("tipoArchivo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipoArchivo_codigo() As String
            Get
                Return ResourceManager.GetString("tipoArchivo_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipoPendiente() As String
            Get
                Return ResourceManager.GetString("tipoPendiente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipoPendiente_codigo() As String
            Get
                Return ResourceManager.GetString("tipoPendiente_codigo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tituloCambioEstado() As String
            Get
                Return ResourceManager.GetString("tituloCambioEstado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property todos() As String
            Get
                Return ResourceManager.GetString("todos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ubicacion() As String
            Get
                Return ResourceManager.GetString("ubicacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property urlConsumir() As String
            Get
                Return ResourceManager.GetString("urlConsumir", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property versionSammweb() As String
            Get
                Return ResourceManager.GetString("versionSammweb", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property zona() As String
            Get
                Return ResourceManager.GetString("zona", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
