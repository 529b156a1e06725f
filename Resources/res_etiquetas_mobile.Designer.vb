
'''<summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class res_etiquetas_mobile
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_etiquetas_mobile", GetType(res_etiquetas_mobile).Assembly)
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
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Public Shared ReadOnly Property actividades() As String
        Get
            Return ResourceManager.GetString("actividades", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actPlaneadas() As String
        Get
            Return ResourceManager.GetString("actPlaneadas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actTempario() As String
        Get
            Return ResourceManager.GetString("actTempario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actTodas() As String
        Get
            Return ResourceManager.GetString("actTodas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property actualizaOT() As String
        Get
            Return ResourceManager.GetString("actualizaOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property aprobarCot() As String
        Get
            Return ResourceManager.GetString("aprobarCot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property btn_aceptar() As String
        Get
            Return ResourceManager.GetString("btn_aceptar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property btn_buscar() As String
        Get
            Return ResourceManager.GetString("btn_buscar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property btn_cancelar() As String
        Get
            Return ResourceManager.GetString("btn_cancelar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property btn_crear() As String
        Get
            Return ResourceManager.GetString("btn_crear", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscar() As String
        Get
            Return ResourceManager.GetString("buscar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarAct() As String
        Get
            Return ResourceManager.GetString("buscarAct", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarEn() As String
        Get
            Return ResourceManager.GetString("buscarEn", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property buscarEquipo() As String
        Get
            Return ResourceManager.GetString("buscarEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cancelar() As String
        Get
            Return ResourceManager.GetString("cancelar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_catalogo_catalogo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_catalogo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_catalogo_catalogo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_catalogo_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_catalogo_codigoinventario() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_codigoinventario", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_marca_marca() As String
        Get
            Return ResourceManager.GetString("cat_marca_marca", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property confirmaCrearDocEntrada() As String
        Get
            Return ResourceManager.GetString("confirmaCrearDocEntrada", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property confirmaCrearRQ() As String
        Get
            Return ResourceManager.GetString("confirmaCrearRQ", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property crearEquipo() As String
        Get
            Return ResourceManager.GetString("crearEquipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property detalle() As String
        Get
            Return ResourceManager.GetString("detalle", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property diagnosticoInicial() As String
        Get
            Return ResourceManager.GetString("diagnosticoInicial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_documento() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_documento_codigo() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento_codigo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_documento_numero() As String
        Get
            Return ResourceManager.GetString("doc_documento_documento_numero", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_id_prioridaddocumento() As String
        Get
            Return ResourceManager.GetString("doc_documento_id_prioridaddocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_contacto() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_contacto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_direccionubicacion() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_direccionubicacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_id_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_departamentosolicitud", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_id_zona() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_id_zona", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_motivoservicio() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_motivoservicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_telefono() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_telefono", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_ot_trabajos() As String
        Get
            Return ResourceManager.GetString("doc_documento_ot_trabajos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_documento_prefijo() As String
        Get
            Return ResourceManager.GetString("doc_documento_prefijo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property doc_subtipodocumento_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("doc_subtipodocumento_subtipodocumento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property docsHijos() As String
        Get
            Return ResourceManager.GetString("docsHijos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property documentoPadre() As String
        Get
            Return ResourceManager.GetString("documentoPadre", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property elemento() As String
        Get
            Return ResourceManager.GetString("elemento", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equ_equipo_equipo() As String
        Get
            Return ResourceManager.GetString("equ_equipo_equipo", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equipoOtroCliente() As String
        Get
            Return ResourceManager.GetString("equipoOtroCliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property equiposOtrosTerceros() As String
        Get
            Return ResourceManager.GetString("equiposOtrosTerceros", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property estado() As String
        Get
            Return ResourceManager.GetString("estado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property estadoActual() As String
        Get
            Return ResourceManager.GetString("estadoActual", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property faltanDatos() As String
        Get
            Return ResourceManager.GetString("faltanDatos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fecha() As String
        Get
            Return ResourceManager.GetString("fecha", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fecha_datos() As String
        Get
            Return ResourceManager.GetString("fecha_datos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property fecha_hora() As String
        Get
            Return ResourceManager.GetString("fecha_hora", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property firmar() As String
        Get
            Return ResourceManager.GetString("firmar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property formatoFecha() As String
        Get
            Return ResourceManager.GetString("formatoFecha", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_bodega_bodega() As String
        Get
            Return ResourceManager.GetString("gen_bodega_bodega", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_familia_familia() As String
        Get
            Return ResourceManager.GetString("gen_familia_familia", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property gen_tiposervicio_tiposervicio() As String
        Get
            Return ResourceManager.GetString("gen_tiposervicio_tiposervicio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property guardar() As String
        Get
            Return ResourceManager.GetString("guardar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property horometro() As String
        Get
            Return ResourceManager.GetString("horometro", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_cancelar() As String
        Get
            Return ResourceManager.GetString("lnk_cancelar", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_consultaRef() As String
        Get
            Return ResourceManager.GetString("lnk_consultaRef", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_cotNueva() As String
        Get
            Return ResourceManager.GetString("lnk_cotNueva", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_crearOT() As String
        Get
            Return ResourceManager.GetString("lnk_crearOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_detalle() As String
        Get
            Return ResourceManager.GetString("lnk_detalle", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_ent() As String
        Get
            Return ResourceManager.GetString("lnk_ent", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_eq() As String
        Get
            Return ResourceManager.GetString("lnk_eq", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_estado() As String
        Get
            Return ResourceManager.GetString("lnk_estado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_imprimir() As String
        Get
            Return ResourceManager.GetString("lnk_imprimir", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_menu() As String
        Get
            Return ResourceManager.GetString("lnk_menu", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_misClientes() As String
        Get
            Return ResourceManager.GetString("lnk_misClientes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_misCOT() As String
        Get
            Return ResourceManager.GetString("lnk_misCOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_misOTs() As String
        Get
            Return ResourceManager.GetString("lnk_misOTs", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_nuevaCOT() As String
        Get
            Return ResourceManager.GetString("lnk_nuevaCOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_nuevaSol() As String
        Get
            Return ResourceManager.GetString("lnk_nuevaSol", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_nuevoItem() As String
        Get
            Return ResourceManager.GetString("lnk_nuevoItem", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_nuevoRepuesto() As String
        Get
            Return ResourceManager.GetString("lnk_nuevoRepuesto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_ot() As String
        Get
            Return ResourceManager.GetString("lnk_ot", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_prog() As String
        Get
            Return ResourceManager.GetString("lnk_prog", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_programacion() As String
        Get
            Return ResourceManager.GetString("lnk_programacion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_reportarSinOT() As String
        Get
            Return ResourceManager.GetString("lnk_reportarSinOT", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_reportes() As String
        Get
            Return ResourceManager.GetString("lnk_reportes", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_rp() As String
        Get
            Return ResourceManager.GetString("lnk_rp", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_rq() As String
        Get
            Return ResourceManager.GetString("lnk_rq", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_salir() As String
        Get
            Return ResourceManager.GetString("lnk_salir", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_siguiente() As String
        Get
            Return ResourceManager.GetString("lnk_siguiente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_solAbierta() As String
        Get
            Return ResourceManager.GetString("lnk_solAbierta", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_trabajos() As String
        Get
            Return ResourceManager.GetString("lnk_trabajos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property lnk_volver() As String
        Get
            Return ResourceManager.GetString("lnk_volver", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property menuComercial() As String
        Get
            Return ResourceManager.GetString("menuComercial", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property menuPrincipal() As String
        Get
            Return ResourceManager.GetString("menuPrincipal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property notas() As String
        Get
            Return ResourceManager.GetString("notas", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property observaciones() As String
        Get
            Return ResourceManager.GetString("observaciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_programacion_duracion() As String
        Get
            Return ResourceManager.GetString("ort_programacion_duracion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ort_reportetecnico_trabajos() As String
        Get
            Return ResourceManager.GetString("ort_reportetecnico_trabajos", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ot_Abreviado() As String
        Get
            Return ResourceManager.GetString("ot_Abreviado", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property repuesto() As String
        Get
            Return ResourceManager.GetString("repuesto", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property requisiciones() As String
        Get
            Return ResourceManager.GetString("requisiciones", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_sucursal_sucursal() As String
        Get
            Return ResourceManager.GetString("ter_sucursal_sucursal", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property ter_tercero_tercero_cliente() As String
        Get
            Return ResourceManager.GetString("ter_tercero_tercero_cliente", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso1() As String
        Get
            Return ResourceManager.GetString("txt_paso1", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso2() As String
        Get
            Return ResourceManager.GetString("txt_paso2", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso3() As String
        Get
            Return ResourceManager.GetString("txt_paso3", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso4() As String
        Get
            Return ResourceManager.GetString("txt_paso4", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso5() As String
        Get
            Return ResourceManager.GetString("txt_paso5", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso6() As String
        Get
            Return ResourceManager.GetString("txt_paso6", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property txt_paso7() As String
        Get
            Return ResourceManager.GetString("txt_paso7", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property verTodas() As String
        Get
            Return ResourceManager.GetString("verTodas", resourceCulture)
        End Get
    End Property
End Class
