Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Partial Friend Class res_campoGrilla
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_campoGrilla", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_cantidad() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_cantidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_detalleliquidacion() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_detalleliquidacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_detalleliquidacion_codigo() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_detalleliquidacion_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_dias() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_dias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_fechafin_fh() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_fechafin_fh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_fechainicio_fh() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_fechainicio_fh", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_id_detallealquiler() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_id_detallealquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_detalleliquidacion_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("alq_detalleliquidacion_id_itemdocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_cantidadincluida() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_cantidadincluida", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_horasincluidas() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_horasincluidas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_id_detallealquiler() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_id_detallealquiler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_id_itemdocumento() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_id_itemdocumento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_id_tipotarifa() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_id_tipotarifa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_tarifa() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_tarifa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tarifa_tarifa_codigo() As String
            Get
                Return ResourceManager.GetString("alq_tarifa_tarifa_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tipoTarifa_tarifa() As String
            Get
                Return ResourceManager.GetString("alq_tipoTarifa_tarifa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tipotarifa_tipotarifa() As String
            Get
                Return ResourceManager.GetString("alq_tipotarifa_tipotarifa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tipotarifa_tipotarifa_codigo() As String
            Get
                Return ResourceManager.GetString("alq_tipotarifa_tipotarifa_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property alq_tipoTarifa_valor() As String
            Get
                Return ResourceManager.GetString("alq_tipoTarifa_valor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Atributo() As String
            Get
                Return ResourceManager.GetString("Atributo_Atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Codigo() As String
            Get
                Return ResourceManager.GetString("Atributo_Codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_Orden() As String
            Get
                Return ResourceManager.GetString("Atributo_Orden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Atributo_TipoAtributo() As String
            Get
                Return ResourceManager.GetString("Atributo_TipoAtributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_atributo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_atributo_codigo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_atributo_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_esobligatorio() As String
            Get
                Return ResourceManager.GetString("cat_atributo_esobligatorio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_esvariable() As String
            Get
                Return ResourceManager.GetString("cat_atributo_esvariable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_id_seccionatributo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_id_seccionatributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_id_tipoatributo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_id_tipoatributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_id_unidad() As String
            Get
                Return ResourceManager.GetString("cat_atributo_id_unidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_nombrecontrol() As String
            Get
                Return ResourceManager.GetString("cat_atributo_nombrecontrol", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_resaltado() As String
            Get
                Return ResourceManager.GetString("cat_atributo_resaltado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_valormaximo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_valormaximo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_atributo_valorminimo() As String
            Get
                Return ResourceManager.GetString("cat_atributo_valorminimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_actividad_catalogo_actividad() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_actividad_catalogo_actividad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_actividad_dias_duracion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_actividad_dias_duracion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_actividad_duracionestimada() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_actividad_duracionestimada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_actividad_esproductiva() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_actividad_esproductiva", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_actividad_procedimiento() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_actividad_procedimiento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bloquearcostear() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bloquearcostear", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_catalogo_bodega() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_catalogo_bodega", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_costo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_costo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_disponible() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_disponible", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_enordenes() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_enordenes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_existencia() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_existencia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_existenciamaxima() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_existenciamaxima", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_existenciaminima() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_existenciaminima", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_id_bodega() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_id_bodega", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_id_catalogo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_id_catalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_localizacion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_localizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_bodega_reservado() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_bodega_reservado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_catalogo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_catalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_catalogo_codigo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_catalogo_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_codigoinventario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_codigoinventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_descripcion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_descripcion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_bloquearcierreot() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_bloquearcierreot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_catalogo_equipo_atributo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_catalogo_equipo_atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_id_atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_orden() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_orden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_valormaximo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_valormaximo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_atributo_valorminimo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_atributo_valorminimo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_catalogo_equipo_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_catalogo_equipo_catalogo_tempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_id_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_id_catalogo_tempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_garantiahoras() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_garantiahoras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_garantiameses() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_garantiameses", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_id_marca() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_id_marca", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_manejahorometro() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_manejahorometro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_catalogo_equipo_pruebachecklist() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_catalogo_equipo_pruebachecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_id_pruebachecklist() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_id_pruebachecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_esnacional() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_esnacional", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_id_familia() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_id_familia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_id_impuesto() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_id_impuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_id_subtipocatalogo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_id_subtipocatalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_id_unidad() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_id_unidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_listaprecio_catalogo_listaprecio() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_listaprecio_catalogo_listaprecio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_listaprecio_id_catalogo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_listaprecio_id_catalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_listaprecio_id_listaprecio() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_listaprecio_id_listaprecio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_listaprecio_precioventa() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_listaprecio_precioventa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_otro_catalogo_otro() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_otro_catalogo_otro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_otro_costo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_otro_costo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_porcDto() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_porcDto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_precioventa() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_precioventa", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_producto_catalogo_producto() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_producto_catalogo_producto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_1_catalogo_codigo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_1_catalogo_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_1_codigoinventario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_1_codigoinventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto_1() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto_1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto_hijo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto_hijo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_codigoinventario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_codigoinventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_garantiadias() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_garantiadias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_garantiahoras() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_garantiahoras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_id_marca() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_id_marca", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_peso() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_peso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_repuesto_vigente() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_repuesto_vigente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_catalogo_tempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_detieneequipos() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_detieneequipos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_duracionestimada() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_duracionestimada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_entaller() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_entaller", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_esciclico() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_esciclico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_facturatodo() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_facturatodo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_horasdetencion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_horasdetencion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_id_tiposervicio() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_id_tiposervicio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_incluirmenores() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_incluirmenores", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_modoajuste() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_modoajuste", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_periododias() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_periododias", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_periodohoras() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_periodohoras", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_porcgarantia() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_porcgarantia", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_porctropicalizacion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_porctropicalizacion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tempario_proyectar() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tempario_proyectar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_catalogo_tiempoconsecucion() As String
            Get
                Return ResourceManager.GetString("cat_catalogo_tiempoconsecucion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detallerepuesto_cantidad() As String
            Get
                Return ResourceManager.GetString("cat_detallerepuesto_cantidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detallerepuesto_detallerepuesto() As String
            Get
                Return ResourceManager.GetString("cat_detallerepuesto_detallerepuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detallerepuesto_detallerepuesto_codigo() As String
            Get
                Return ResourceManager.GetString("cat_detallerepuesto_detallerepuesto_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detallerepuesto_id_catalogo_repuesto() As String
            Get
                Return ResourceManager.GetString("cat_detallerepuesto_id_catalogo_repuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detallerepuesto_id_catalogo_repuesto_hijo() As String
            Get
                Return ResourceManager.GetString("cat_detallerepuesto_id_catalogo_repuesto_hijo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_cantidadestandar() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_cantidadestandar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_cantidadtropicalizada() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_cantidadtropicalizada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_detalletempario() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_detalletempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_detalletempario_codigo() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_detalletempario_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalleTempario_detalleTempario_padre() As String
            Get
                Return ResourceManager.GetString("cat_detalleTempario_detalleTempario_padre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_id_catalogo() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_id_catalogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_id_catalogo_tempario() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_id_catalogo_tempario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_id_detalletempario_padre() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_id_detalletempario_padre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_id_pruebachecklist() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_id_pruebachecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_id_sistema() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_id_sistema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_detalletempario_orden() As String
            Get
                Return ResourceManager.GetString("cat_detalletempario_orden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_dimension_aplicaenx() As String
            Get
                Return ResourceManager.GetString("cat_dimension_aplicaenx", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_dimension_aplicaeny() As String
            Get
                Return ResourceManager.GetString("cat_dimension_aplicaeny", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_dimension_aplicaenz() As String
            Get
                Return ResourceManager.GetString("cat_dimension_aplicaenz", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_dimension_codigo() As String
            Get
                Return ResourceManager.GetString("cat_dimension_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_dimension_dimension() As String
            Get
                Return ResourceManager.GetString("cat_dimension_dimension", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_listaprecio_esprivado() As String
            Get
                Return ResourceManager.GetString("cat_listaprecio_esprivado", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_listaprecio_id_moneda() As String
            Get
                Return ResourceManager.GetString("cat_listaprecio_id_moneda", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_listaprecio_listaprecio() As String
            Get
                Return ResourceManager.GetString("cat_listaprecio_listaprecio", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_listaprecio_listaprecio_codigo() As String
            Get
                Return ResourceManager.GetString("cat_listaprecio_listaprecio_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_listaprecio_porcentajedescuento() As String
            Get
                Return ResourceManager.GetString("cat_listaprecio_porcentajedescuento", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_marca_id_tercero_fabricante() As String
            Get
                Return ResourceManager.GetString("cat_marca_id_tercero_fabricante", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_marca_marca() As String
            Get
                Return ResourceManager.GetString("cat_marca_marca", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_marca_marca_codigo() As String
            Get
                Return ResourceManager.GetString("cat_marca_marca_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebaCheckList_activo() As String
            Get
                Return ResourceManager.GetString("cat_pruebaCheckList_activo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebachecklist_atributo_id_atributo() As String
            Get
                Return ResourceManager.GetString("cat_pruebachecklist_atributo_id_atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebachecklist_atributo_id_pruebachecklist() As String
            Get
                Return ResourceManager.GetString("cat_pruebachecklist_atributo_id_pruebachecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebachecklist_atributo_pruebachecklist_atributo() As String
            Get
                Return ResourceManager.GetString("cat_pruebachecklist_atributo_pruebachecklist_atributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebachecklist_pruebachecklist() As String
            Get
                Return ResourceManager.GetString("cat_pruebachecklist_pruebachecklist", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_pruebachecklist_pruebachecklist_codigo() As String
            Get
                Return ResourceManager.GetString("cat_pruebachecklist_pruebachecklist_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_reemplazo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_reemplazo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_versionequipo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_versionequipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_catalogo_equipo_reemplazo_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_reemplazo_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_cat_catalogo_repuesto_1_codigoInventario() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_cat_catalogo_repuesto_1_codigoInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_cat_catalogo_repuesto_codigoInventario() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_cat_catalogo_repuesto_codigoInventario", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_id_catalogo_repuesto() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_id_catalogo_repuesto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_id_catalogo_repuesto_1() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_id_catalogo_repuesto_1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_id_tiporeemplazo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_id_tiporeemplazo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_reemplazo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_reemplazo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_reemplazo_reemplazo_codigo() As String
            Get
                Return ResourceManager.GetString("cat_reemplazo_reemplazo_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_seccionatributo_id_usoseccionatributo() As String
            Get
                Return ResourceManager.GetString("cat_seccionatributo_id_usoseccionatributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_seccionatributo_orden() As String
            Get
                Return ResourceManager.GetString("cat_seccionatributo_orden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_seccionatributo_seccionatributo() As String
            Get
                Return ResourceManager.GetString("cat_seccionatributo_seccionatributo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_seccionatributo_seccionatributo_codigo() As String
            Get
                Return ResourceManager.GetString("cat_seccionatributo_seccionatributo_codigo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_catalogo_equipo_id_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_catalogo_equipo_id_sistema() As String
            Get
                Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_sistema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_catalogo_equipo_id_versionequipo() As String
            Get
                Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_versionequipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_catalogo_equipo_sistema_catalogo_equipo() As String
            Get
                Return ResourceManager.GetString("cat_sistema_catalogo_equipo_sistema_catalogo_equipo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_padre_sistema() As String
            Get
                Return ResourceManager.GetString("cat_sistema_padre_sistema", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property cat_sistema_sistema() As String
            Get
                Return ResourceManager.GetString("cat_sistema_sistema", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
