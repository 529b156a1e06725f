Namespace Resources

    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class res_etiquetas_alq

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_alq", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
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

        Friend Shared ReadOnly Property adicional() As String
            Get
                Return ResourceManager.GetString("adicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property agruparCliente() As String
            Get
                Return ResourceManager.GetString("agruparCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property agruparSucursal() As String
            Get
                Return ResourceManager.GetString("agruparSucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq() As String
            Get
                Return ResourceManager.GetString("alq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alquilerequipo() As String
            Get
                Return ResourceManager.GetString("alquilerequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alquilerSucursalActual() As String
            Get
                Return ResourceManager.GetString("alquilerSucursalActual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_noSeleccion() As String
            Get
                Return ResourceManager.GetString("alq_noSeleccion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_noSeleccionRepuestos() As String
            Get
                Return ResourceManager.GetString("alq_noSeleccionRepuestos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_otAsignada() As String
            Get
                Return ResourceManager.GetString("alq_otAsignada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_repuestosAlquiler() As String
            Get
                Return ResourceManager.GetString("alq_repuestosAlquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_sinResultado() As String
            Get
                Return ResourceManager.GetString("alq_sinResultado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_sinsucursal() As String
            Get
                Return ResourceManager.GetString("alq_sinsucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property alq_sinTarifas() As String
            Get
                Return ResourceManager.GetString("alq_sinTarifas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property aplicarfechas() As String
            Get
                Return ResourceManager.GetString("aplicarfechas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bodega() As String
            Get
                Return ResourceManager.GetString("bodega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bodegadestino() As String
            Get
                Return ResourceManager.GetString("bodegadestino", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bodegaorigen() As String
            Get
                Return ResourceManager.GetString("bodegaorigen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bodegaPerdidos() As String
            Get
                Return ResourceManager.GetString("bodegaPerdidos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property busqueda() As String
            Get
                Return ResourceManager.GetString("busqueda", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property bustarifa() As String
            Get
                Return ResourceManager.GetString("bustarifa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property calcularliquidacion() As String
            Get
                Return ResourceManager.GetString("calcularliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property calq() As String
            Get
                Return ResourceManager.GetString("calq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cannorecibido() As String
            Get
                Return ResourceManager.GetString("cannorecibido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidad() As String
            Get
                Return ResourceManager.GetString("cantidad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidaddespachada() As String
            Get
                Return ResourceManager.GetString("cantidaddespachada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadDespachoSolicitada1() As String
            Get
                Return ResourceManager.GetString("cantidadDespachoSolicitada1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadDespachoSolicitada2() As String
            Get
                Return ResourceManager.GetString("cantidadDespachoSolicitada2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidaddoc() As String
            Get
                Return ResourceManager.GetString("cantidaddoc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadincluida() As String
            Get
                Return ResourceManager.GetString("cantidadincluida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadLiquidada() As String
            Get
                Return ResourceManager.GetString("cantidadLiquidada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cantidadSumaDespacho() As String
            Get
                Return ResourceManager.GetString("cantidadSumaDespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cdes() As String
            Get
                Return ResourceManager.GetString("cdes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cdespachada() As String
            Get
                Return ResourceManager.GetString("cdespachada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cdev() As String
            Get
                Return ResourceManager.GetString("cdev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property chb_ejecutar() As String
            Get
                Return ResourceManager.GetString("chb_ejecutar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cierremovalq() As String
            Get
                Return ResourceManager.GetString("cierremovalq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property cliquidar() As String
            Get
                Return ResourceManager.GetString("cliquidar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property configuracion() As String
            Get
                Return ResourceManager.GetString("configuracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property confirmaLiquidacion() As String
            Get
                Return ResourceManager.GetString("confirmaLiquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property creaotequipo() As String
            Get
                Return ResourceManager.GetString("creaotequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property creaotrepuesto() As String
            Get
                Return ResourceManager.GetString("creaotrepuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crearot() As String
            Get
                Return ResourceManager.GetString("crearot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property crearRemision() As String
            Get
                Return ResourceManager.GetString("crearRemision", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property csol() As String
            Get
                Return ResourceManager.GetString("csol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property danado() As String
            Get
                Return ResourceManager.GetString("danado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property descuento() As String
            Get
                Return ResourceManager.GetString("descuento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property despacho() As String
            Get
                Return ResourceManager.GetString("despacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property despachoBloqueado() As String
            Get
                Return ResourceManager.GetString("despachoBloqueado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property despachoesperado() As String
            Get
                Return ResourceManager.GetString("despachoesperado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property detalle() As String
            Get
                Return ResourceManager.GetString("detalle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property detalleliquidacion() As String
            Get
                Return ResourceManager.GetString("detalleliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property detalleparaAlq() As String
            Get
                Return ResourceManager.GetString("detalleparaAlq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property dev() As String
            Get
                Return ResourceManager.GetString("dev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property devolucion() As String
            Get
                Return ResourceManager.GetString("devolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property devolucionesperado() As String
            Get
                Return ResourceManager.GetString("devolucionesperado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property dias() As String
            Get
                Return ResourceManager.GetString("dias", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property diasCalculados() As String
            Get
                Return ResourceManager.GetString("diasCalculados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property diferencia() As String
            Get
                Return ResourceManager.GetString("diferencia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property docnorecibido() As String
            Get
                Return ResourceManager.GetString("docnorecibido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property documentodespacho() As String
            Get
                Return ResourceManager.GetString("documentodespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property edicionAdicional() As String
            Get
                Return ResourceManager.GetString("edicionAdicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ejecutarMovimiento() As String
            Get
                Return ResourceManager.GetString("ejecutarMovimiento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elemento() As String
            Get
                Return ResourceManager.GetString("elemento", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoalquilado() As String
            Get
                Return ResourceManager.GetString("elementoalquilado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoAsignadoSucursal() As String
            Get
                Return ResourceManager.GetString("elementoAsignadoSucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoCotizado() As String
            Get
                Return ResourceManager.GetString("elementoCotizado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoDisponible() As String
            Get
                Return ResourceManager.GetString("elementoDisponible", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementoFaltante() As String
            Get
                Return ResourceManager.GetString("elementoFaltante", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property elementonorecibido() As String
            Get
                Return ResourceManager.GetString("elementonorecibido", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property entradaelementoalquiler() As String
            Get
                Return ResourceManager.GetString("entradaelementoalquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equiposDisponibles() As String
            Get
                Return ResourceManager.GetString("equiposDisponibles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipos_afiliados() As String
            Get
                Return ResourceManager.GetString("equipos_afiliados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipos_alq() As String
            Get
                Return ResourceManager.GetString("equipos_alq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipos_cotizacion() As String
            Get
                Return ResourceManager.GetString("equipos_cotizacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipo_alquilado() As String
            Get
                Return ResourceManager.GetString("equipo_alquilado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipo_devuelto() As String
            Get
                Return ResourceManager.GetString("equipo_devuelto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equipo_ot() As String
            Get
                Return ResourceManager.GetString("equipo_ot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property equ_equipo_estado() As String
            Get
                Return ResourceManager.GetString("equ_equipo_estado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property estadoalq() As String
            Get
                Return ResourceManager.GetString("estadoalq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property existenciasen() As String
            Get
                Return ResourceManager.GetString("existenciasen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property faltantes() As String
            Get
                Return ResourceManager.GetString("faltantes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property faltantesnoconfig() As String
            Get
                Return ResourceManager.GetString("faltantesnoconfig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechaDespacho() As String
            Get
                Return ResourceManager.GetString("fechaDespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechadevolucion() As String
            Get
                Return ResourceManager.GetString("fechadevolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechaEntrega() As String
            Get
                Return ResourceManager.GetString("fechaEntrega", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechafin() As String
            Get
                Return ResourceManager.GetString("fechafin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechainicio() As String
            Get
                Return ResourceManager.GetString("fechainicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechaliquidacion() As String
            Get
                Return ResourceManager.GetString("fechaliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechamayordespacho() As String
            Get
                Return ResourceManager.GetString("fechamayordespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechamayorliquidacion() As String
            Get
                Return ResourceManager.GetString("fechamayorliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property fechavacia() As String
            Get
                Return ResourceManager.GetString("fechavacia", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property generarFactura() As String
            Get
                Return ResourceManager.GetString("generarFactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hfin() As String
            Get
                Return ResourceManager.GetString("hfin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hfinal() As String
            Get
                Return ResourceManager.GetString("hfinal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hinicial() As String
            Get
                Return ResourceManager.GetString("hinicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property hinicio() As String
            Get
                Return ResourceManager.GetString("hinicio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property historialMovimientos() As String
            Get
                Return ResourceManager.GetString("historialMovimientos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property horasincluida() As String
            Get
                Return ResourceManager.GetString("horasincluida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property horometro() As String
            Get
                Return ResourceManager.GetString("horometro", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property horometrodevolucion() As String
            Get
                Return ResourceManager.GetString("horometrodevolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property horometrosalida() As String
            Get
                Return ResourceManager.GetString("horometrosalida", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property itemnoasociado() As String
            Get
                Return ResourceManager.GetString("itemnoasociado", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property liquidacion() As String
            Get
                Return ResourceManager.GetString("liquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property liquidacioncreada() As String
            Get
                Return ResourceManager.GetString("liquidacioncreada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property liquidacionesgenerada() As String
            Get
                Return ResourceManager.GetString("liquidacionesgenerada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mensajeDespacho() As String
            Get
                Return ResourceManager.GetString("mensajeDespacho", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property movadicional() As String
            Get
                Return ResourceManager.GetString("movadicional", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property movimientoequipo() As String
            Get
                Return ResourceManager.GetString("movimientoequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property movimientorepuesto() As String
            Get
                Return ResourceManager.GetString("movimientorepuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property noAgrupar() As String
            Get
                Return ResourceManager.GetString("noAgrupar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property noserializados() As String
            Get
                Return ResourceManager.GetString("noserializados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property nuevaliquidacion() As String
            Get
                Return ResourceManager.GetString("nuevaliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property numservicios() As String
            Get
                Return ResourceManager.GetString("numservicios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property observaciones() As String
            Get
                Return ResourceManager.GetString("observaciones", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otcreada() As String
            Get
                Return ResourceManager.GetString("otcreada", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property per() As String
            Get
                Return ResourceManager.GetString("per", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property periodoalquiler() As String
            Get
                Return ResourceManager.GetString("periodoalquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property repuesto() As String
            Get
                Return ResourceManager.GetString("repuesto", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property repuestosAsociadosEquipos() As String
            Get
                Return ResourceManager.GetString("repuestosAsociadosEquipos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property repuestos_afiliados() As String
            Get
                Return ResourceManager.GetString("repuestos_afiliados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property repuestos_alquiler() As String
            Get
                Return ResourceManager.GetString("repuestos_alquiler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property repuestos_alquilerCot() As String
            Get
                Return ResourceManager.GetString("repuestos_alquilerCot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property res() As String
            Get
                Return ResourceManager.GetString("res", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property reservarequalq() As String
            Get
                Return ResourceManager.GetString("reservarequalq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property reservasequipo() As String
            Get
                Return ResourceManager.GetString("reservasequipo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Respuestos() As String
            Get
                Return ResourceManager.GetString("Respuestos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property resyalq() As String
            Get
                Return ResourceManager.GetString("resyalq", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property retomares() As String
            Get
                Return ResourceManager.GetString("retomares", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property saldo() As String
            Get
                Return ResourceManager.GetString("saldo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property saldoinicial() As String
            Get
                Return ResourceManager.GetString("saldoinicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property seleccionarot() As String
            Get
                Return ResourceManager.GetString("seleccionarot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property serializados() As String
            Get
                Return ResourceManager.GetString("serializados", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property servicios() As String
            Get
                Return ResourceManager.GetString("servicios", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sfinal() As String
            Get
                Return ResourceManager.GetString("sfinal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sinAsignar() As String
            Get
                Return ResourceManager.GetString("sinAsignar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sinconfiguracion() As String
            Get
                Return ResourceManager.GetString("sinconfiguracion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sinicial() As String
            Get
                Return ResourceManager.GetString("sinicial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sucursalAlqActual() As String
            Get
                Return ResourceManager.GetString("sucursalAlqActual", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sucursalCliente() As String
            Get
                Return ResourceManager.GetString("sucursalCliente", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property sucursaldestino() As String
            Get
                Return ResourceManager.GetString("sucursaldestino", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tarifa() As String
            Get
                Return ResourceManager.GetString("tarifa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tarifas() As String
            Get
                Return ResourceManager.GetString("tarifas", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tarifa_catalogo() As String
            Get
                Return ResourceManager.GetString("tarifa_catalogo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ter_sucursal() As String
            Get
                Return ResourceManager.GetString("ter_sucursal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipodevolucion() As String
            Get
                Return ResourceManager.GetString("tipodevolucion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property tipotarifa() As String
            Get
                Return ResourceManager.GetString("tipotarifa", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property total() As String
            Get
                Return ResourceManager.GetString("total", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property totalfactura() As String
            Get
                Return ResourceManager.GetString("totalfactura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property totalliquidacion() As String
            Get
                Return ResourceManager.GetString("totalliquidacion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ultimaLectura() As String
            Get
                Return ResourceManager.GetString("ultimaLectura", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property valor() As String
            Get
                Return ResourceManager.GetString("valor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property valorliquidado() As String
            Get
                Return ResourceManager.GetString("valorliquidado", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
