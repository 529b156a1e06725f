Namespace Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_nombreColumna
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_nombreColumna", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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
        
        Friend Shared ReadOnly Property ascendente() As String
            Get
                Return ResourceManager.GetString("ascendente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property campoprincipal() As String
            Get
                Return ResourceManager.GetString("campoprincipal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cantidad() As String
            Get
                Return ResourceManager.GetString("cantidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property codigoReemplazo() As String
            Get
                Return ResourceManager.GetString("codigoReemplazo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property columnaArchivo() As String
            Get
                Return ResourceManager.GetString("columnaArchivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property columnaBD() As String
            Get
                Return ResourceManager.GetString("columnaBD", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property columnaForanea() As String
            Get
                Return ResourceManager.GetString("columnaForanea", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property descendente() As String
            Get
                Return ResourceManager.GetString("descendente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property disponibilidad() As String
            Get
                Return ResourceManager.GetString("disponibilidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_estadotipodocumento_motivosobligatorio() As String
            Get
                Return ResourceManager.GetString("doc_estadotipodocumento_motivosobligatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_estadotipodocumento_observacionesobligatorio() As String
            Get
                Return ResourceManager.GetString("doc_estadotipodocumento_observacionesobligatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_itemdocumento_diferencia() As String
            Get
                Return ResourceManager.GetString("doc_itemdocumento_diferencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property doc_itemdocumento_totalcalculado() As String
            Get
                Return ResourceManager.GetString("doc_itemdocumento_totalcalculado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property duracion() As String
            Get
                Return ResourceManager.GetString("duracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property duracionDocumento() As String
            Get
                Return ResourceManager.GetString("duracionDocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property entrega() As String
            Get
                Return ResourceManager.GetString("entrega", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property equ_familia_falla_id_familia() As String
            Get
                Return ResourceManager.GetString("equ_familia_falla_id_familia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fecha() As String
            Get
                Return ResourceManager.GetString("fecha", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaCorteFinal() As String
            Get
                Return ResourceManager.GetString("fechaCorteFinal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaCorteInicial() As String
            Get
                Return ResourceManager.GetString("fechaCorteInicial", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechacreacion() As String
            Get
                Return ResourceManager.GetString("fechacreacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaHoraFin_hh() As String
            Get
                Return ResourceManager.GetString("fechaHoraFin_hh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaHoraInicio_hh() As String
            Get
                Return ResourceManager.GetString("fechaHoraInicio_hh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechamodificacion() As String
            Get
                Return ResourceManager.GetString("fechamodificacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fechaMovimiento() As String
            Get
                Return ResourceManager.GetString("fechaMovimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property hasta() As String
            Get
                Return ResourceManager.GetString("hasta", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property horasHombre() As String
            Get
                Return ResourceManager.GetString("horasHombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property identificador() As String
            Get
                Return ResourceManager.GetString("identificador", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property id_usuario_creo() As String
            Get
                Return ResourceManager.GetString("id_usuario_creo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property id_usuario_modifico() As String
            Get
                Return ResourceManager.GetString("id_usuario_modifico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property inactividad() As String
            Get
                Return ResourceManager.GetString("inactividad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ingreso() As String
            Get
                Return ResourceManager.GetString("ingreso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property link() As String
            Get
                Return ResourceManager.GetString("link", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property login() As String
            Get
                Return ResourceManager.GetString("login", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property maximo() As String
            Get
                Return ResourceManager.GetString("maximo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property minimo() As String
            Get
                Return ResourceManager.GetString("minimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property multiempresa() As String
            Get
                Return ResourceManager.GetString("multiempresa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numEquipos() As String
            Get
                Return ResourceManager.GetString("numEquipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property numTrazas() As String
            Get
                Return ResourceManager.GetString("numTrazas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property origen() As String
            Get
                Return ResourceManager.GetString("origen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property perfil() As String
            Get
                Return ResourceManager.GetString("perfil", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property promedioUltima() As String
            Get
                Return ResourceManager.GetString("promedioUltima", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property promedioVida() As String
            Get
                Return ResourceManager.GetString("promedioVida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property recibido() As String
            Get
                Return ResourceManager.GetString("recibido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property requerido() As String
            Get
                Return ResourceManager.GetString("requerido", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sesion() As String
            Get
                Return ResourceManager.GetString("sesion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sucursaldestino() As String
            Get
                Return ResourceManager.GetString("sucursaldestino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property sucursalorigen() As String
            Get
                Return ResourceManager.GetString("sucursalorigen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tabla() As String
            Get
                Return ResourceManager.GetString("tabla", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tecnico() As String
            Get
                Return ResourceManager.GetString("tecnico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tercerodestino() As String
            Get
                Return ResourceManager.GetString("tercerodestino", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property terceroorigen() As String
            Get
                Return ResourceManager.GetString("terceroorigen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ter_sucursal_numero_equipos() As String
            Get
                Return ResourceManager.GetString("ter_sucursal_numero_equipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tipooperacion() As String
            Get
                Return ResourceManager.GetString("tipooperacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ultimo() As String
            Get
                Return ResourceManager.GetString("ultimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ultimoMvto() As String
            Get
                Return ResourceManager.GetString("ultimoMvto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuario() As String
            Get
                Return ResourceManager.GetString("usuario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuariocreo() As String
            Get
                Return ResourceManager.GetString("usuariocreo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuariomodifico() As String
            Get
                Return ResourceManager.GetString("usuariomodifico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property usuarionNombre() As String
            Get
                Return ResourceManager.GetString("usuarionNombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valor() As String
            Get
                Return ResourceManager.GetString("valor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valorComprado() As String
            Get
                Return ResourceManager.GetString("valorComprado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valorCotizado() As String
            Get
                Return ResourceManager.GetString("valorCotizado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property valorDefecto() As String
            Get
                Return ResourceManager.GetString("valorDefecto", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
