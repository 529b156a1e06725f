Namespace Resources

    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_cat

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_cat", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Sobrescribe la propiedad CurrentUICulture del subproceso actual para todas las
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

        Friend Shared ReadOnly Property agregarDetalleTempario() As String
            Get
                Return ResourceManager.GetString("agregarDetalleTempario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property agregarTemparios() As String
            Get
                Return ResourceManager.GetString("agregarTemparios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadConformar() As String
            Get
                Return ResourceManager.GetString("cantidadConformar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cat_verProveedor() As String
            Get
                Return ResourceManager.GetString("cat_verProveedor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property configuracionAtributos() As String
            Get
                Return ResourceManager.GetString("configuracionAtributos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property dia() As String
            Get
                Return ResourceManager.GetString("dia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoEnTempario() As String
            Get
                Return ResourceManager.GetString("elementoEnTempario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property esCaracteristica() As String
            Get
                Return ResourceManager.GetString("esCaracteristica", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property esVariable() As String
            Get
                Return ResourceManager.GetString("esVariable", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property guardarTempario() As String
            Get
                Return ResourceManager.GetString("guardarTempario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hora() As String
            Get
                Return ResourceManager.GetString("hora", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property idSistema() As String
            Get
                Return ResourceManager.GetString("idSistema", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property infoInventario() As String
            Get
                Return ResourceManager.GetString("infoInventario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maximoUnidades() As String
            Get
                Return ResourceManager.GetString("maximoUnidades", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mes() As String
            Get
                Return ResourceManager.GetString("mes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mesCalendario() As String
            Get
                Return ResourceManager.GetString("mesCalendario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nombreHojaExcel() As String
            Get
                Return ResourceManager.GetString("nombreHojaExcel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property noSistema() As String
            Get
                Return ResourceManager.GetString("noSistema", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property numeroVersiones() As String
            Get
                Return ResourceManager.GetString("numeroVersiones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_agruparRepuesto() As String
            Get
                Return ResourceManager.GetString("pop_agruparRepuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_ajustar() As String
            Get
                Return ResourceManager.GetString("pop_ajustar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_aplicarTodos() As String
            Get
                Return ResourceManager.GetString("pop_aplicarTodos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_configurarTempario() As String
            Get
                Return ResourceManager.GetString("pop_configurarTempario", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_desagruparRepuesto() As String
            Get
                Return ResourceManager.GetString("pop_desagruparRepuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarActividades() As String
            Get
                Return ResourceManager.GetString("pop_unificarActividades", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarEquipos() As String
            Get
                Return ResourceManager.GetString("pop_unificarEquipos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarOtros() As String
            Get
                Return ResourceManager.GetString("pop_unificarOtros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarProductos() As String
            Get
                Return ResourceManager.GetString("pop_unificarProductos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarRepuestos() As String
            Get
                Return ResourceManager.GetString("pop_unificarRepuestos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_unificarTemparios() As String
            Get
                Return ResourceManager.GetString("pop_unificarTemparios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valoresDefectoAtributos() As String
            Get
                Return ResourceManager.GetString("pop_valoresDefectoAtributos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaActividades() As String
            Get
                Return ResourceManager.GetString("pop_valorListaActividades", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaEquipo() As String
            Get
                Return ResourceManager.GetString("pop_valorListaEquipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaOtros() As String
            Get
                Return ResourceManager.GetString("pop_valorListaOtros", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaProductos() As String
            Get
                Return ResourceManager.GetString("pop_valorListaProductos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaRepuesto() As String
            Get
                Return ResourceManager.GetString("pop_valorListaRepuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pop_valorListaTemparios() As String
            Get
                Return ResourceManager.GetString("pop_valorListaTemparios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property porHistorico() As String
            Get
                Return ResourceManager.GetString("porHistorico", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property porPorcentaje() As String
            Get
                Return ResourceManager.GetString("porPorcentaje", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property posicion() As String
            Get
                Return ResourceManager.GetString("posicion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sel_repuesto() As String
            Get
                Return ResourceManager.GetString("sel_repuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property semana() As String
            Get
                Return ResourceManager.GetString("semana", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property supercede() As String
            Get
                Return ResourceManager.GetString("supercede", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property supercedido() As String
            Get
                Return ResourceManager.GetString("supercedido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property temparios() As String
            Get
                Return ResourceManager.GetString("temparios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipoDetalleActividad() As String
            Get
                Return ResourceManager.GetString("tipoDetalleActividad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unidad() As String
            Get
                Return ResourceManager.GetString("unidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property unificarArchivos() As String
            Get
                Return ResourceManager.GetString("unificarArchivos", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
