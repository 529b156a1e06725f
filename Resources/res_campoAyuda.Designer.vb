Option Strict On
Option Explicit On


'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
Partial Public Class res_campoAyuda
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
     Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.res_campoAyuda", GetType(res_campoAyuda).Assembly)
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
     Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El campo código reemplaza al campo tabla_orden cuando el origen del datasource es la tabla catálogo.
    '''</summary>
    Public Shared ReadOnly Property _columnas_columna() As String
        Get
            Return ResourceManager.GetString("_columnas_columna", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor por defecto.
    '''</summary>
    Public Shared ReadOnly Property _columnas_defecto() As String
        Get
            Return ResourceManager.GetString("_columnas_defecto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite definir si la columna permite ser incluida en la grilla del formulario..
    '''</summary>
    Public Shared ReadOnly Property _columnas_mostrarengrilla() As String
        Get
            Return ResourceManager.GetString("_columnas_mostrarengrilla", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Ordena las columnas de la grilla según este valor de manera ascendente.
    '''</summary>
    Public Shared ReadOnly Property _columnas_ordengrilla() As String
        Get
            Return ResourceManager.GetString("_columnas_ordengrilla", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Especifica si el campo debe ser rellenado por el usuario para completar la información requerida..
    '''</summary>
    Public Shared ReadOnly Property _columnas_requerido() As String
        Get
            Return ResourceManager.GetString("_columnas_requerido", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla física del diccionario de datos principal del sistema de la cual su métadata es extraída.
    '''</summary>
    Public Shared ReadOnly Property _columnas_tabla() As String
        Get
            Return ResourceManager.GetString("_columnas_tabla", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to no disponible.
    '''</summary>
    Public Shared ReadOnly Property _columnas_tamano() As String
        Get
            Return ResourceManager.GetString("_columnas_tamano", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to no disponible.
    '''</summary>
    Public Shared ReadOnly Property _columnas_tipo() As String
        Get
            Return ResourceManager.GetString("_columnas_tipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nombre de la tabla eje en el diccionario de datos principal de la aplicación..
    '''</summary>
    Public Shared ReadOnly Property _idae_k() As String
        Get
            Return ResourceManager.GetString("_idae_k", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Campo eje (Identificador) del dato.
    '''</summary>
    Public Shared ReadOnly Property _idae_v() As String
        Get
            Return ResourceManager.GetString("_idae_v", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to no disponible.
    '''</summary>
    Public Shared ReadOnly Property _tablas_esmultiempresa() As String
        Get
            Return ResourceManager.GetString("_tablas_esmultiempresa", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla real en el diccionario de datos principal de la aplicación..
    '''</summary>
    Public Shared ReadOnly Property _tablas_tabla() As String
        Get
            Return ResourceManager.GetString("_tablas_tabla", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Registro de atributo.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_atributo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to no disponible.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_atributo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_atributo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Si el atributo es obligatorio que su valor se indique en el formulario que hace la recolección de toda la información de la visita.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_esobligatorio() As String
        Get
            Return ResourceManager.GetString("cat_atributo_esobligatorio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Si se espera que el valor del atributo sea variable, útil para visualizar un historial en el diligenciamiento del formulario correspondiente a la visita..
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_esvariable() As String
        Get
            Return ResourceManager.GetString("cat_atributo_esvariable", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Determina la sección del atributo en una orden de servicio.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_id_seccionatributo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_id_seccionatributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define el tipo de dato que se manejará en el atributo, para lograr tener el control del valor que se ingrese con el atributo.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_id_tipoatributo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_id_tipoatributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Unidad de medida válida a la cual se expresa el valor del atributo..
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_id_unidad() As String
        Get
            Return ResourceManager.GetString("cat_atributo_id_unidad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite definir un controlador de usuario determinado cuando se defina un atributo para un tipo de dato autogenerado..
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_nombrecontrol() As String
        Get
            Return ResourceManager.GetString("cat_atributo_nombrecontrol", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El atributo podrá ser visualizado en el formato blanco. Dependiendo de los datos expuestos para el usuario, se pueden crear distintos formatos, lo cual mejora la experiencia al utilizar el sistema,
    '''  dado que les mostrará solo la información que les es de su interés con respecto al perfil que posean..
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_resaltado() As String
        Get
            Return ResourceManager.GetString("cat_atributo_resaltado", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor máximo permitido para el atributo..
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_valormaximo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_valormaximo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor mínimo requerido para poder ingresar el atributo.
    '''</summary>
    Public Shared ReadOnly Property cat_atributo_valorminimo() As String
        Get
            Return ResourceManager.GetString("cat_atributo_valorminimo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Actividad recomendada para el catálogo de equipos.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_actividad_catalogo_actividad() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_actividad_catalogo_actividad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Duración estimada de la actividad técnica a desarrollar..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_actividad_duracionestimada() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_actividad_duracionestimada", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Si provee valor alguno a la empresa de servicios.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_actividad_esproductiva() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_actividad_esproductiva", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Forma de cómo se va a desarrollar esta actividad, sirve de guía o recomendación a la hora de ejecutar el trabajo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_actividad_procedimiento() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_actividad_procedimiento", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Si el elemento tendrá costo solo en algun tipo de almacen.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bloquearcostear() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bloquearcostear", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Elemento presente y activo para su cotización, compra o venta en algun almacen de una empresa.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_catalogo_bodega() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_catalogo_bodega", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tiene el costo que posee el bien en la bodega actual..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_costo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_costo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Campo el cual indica las unidades no reservadas que se tienen del elemento dentro de la bodega asignada..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_disponible() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_disponible", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Se listan las unidades del elemento reservadas para cotización, trabajos o diferentes procesos dentro de una orden de trabajo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_enordenes() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_enordenes", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Muestra las unidades presentes o activas de un producto dentro de la bodega..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_existencia() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_existencia", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Maximo de existencia autorizadas por dentro de una bodega..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_existenciamaxima() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_existenciamaxima", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Minimas existencias necesarias dentro de la bodega a manera de inventario.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_existenciaminima() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_existenciaminima", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador único con el cual se determina la bodega del elemento.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_id_bodega() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_id_bodega", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador de la relación con la tabla maestra de catalogo con la cual se determina el elemento o activo que esta dentro de la bodega.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_id_catalogo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_id_catalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Posición donde se encuentra un producto o bien en los estantes de la bodega..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_localizacion() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_localizacion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cantidades del elemento reservadas para alguna orden o carga de trabajo realizada sobre el bien..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_bodega_reservado() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_bodega_reservado", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla maestra que contiene todos los equipos, repuestos, productos y otros.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_catalogo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_catalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_catalogo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_catalogo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Código por medio del cual se realiza se realiza en control de inventario sobre cada uno de los componentes de una organización; este valor se indica manualmente para poder realizar seguimiento al inventario..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_codigoinventario() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_codigoinventario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Describe un bien, equipo o producto.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_descripcion() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_descripcion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite bloquear en cierre una Orden de trabajo. Cuando esté definido este valor se impedirá el cierre de la O.S cuando se encuentre algún tipo de anomalía dentro de los niveles permitidos..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_bloquearcierreot() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_bloquearcierreot", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla que define la relación entre los atributos de un equipo y el valor mínimo y máximo.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_catalogo_equipo_atributo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_catalogo_equipo_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador del atributo el cual se asignara posteriormente a un equipo durante el momento del diligenciamiento del formulario en la orden de servicio.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_id_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to relación de uno a uno para relacionar un atributo con un equipo determinado..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El orden de los atributos a vistualizar sobre un equipo, siendo 1 el primero y así sucecivamente.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_orden() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_orden", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Especifica la cantidad máxima requerida como valor mínimo para ingresar el atributo asignado en el momento de ingresar el reporte en una orden  de Servicio.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_valormaximo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_valormaximo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor mínimo representado para la atributo en un equipo para que se permita registrar en la orden de Servicio.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_atributo_valorminimo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_atributo_valorminimo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Son todos los elementos diferentes que se pueden encontrar dentro de los equipos..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Contiene la relación existente entre un equipo y un tempario asignado..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_catalogo_equipo_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_catalogo_equipo_catalogo_tempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador en el cual se le asigna un equipo al tempario, se le pueden asignar varios equipos para facilitar la busqueda de la actividades a realizar  sofre el equipo, y así no tener que crear de que ampliar la creación  de t.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Unqiue identification number which prints the labor date in the table of the register equipment..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_catalogo_tempario_id_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_catalogo_tempario_id_catalogo_tempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Garantía, cantidad en HORAS, contada a partir de la finalización de la garantía de fábrica sobre el activo o equipo, contadas desde la fecha de venta del equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_garantiahoras() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_garantiahoras", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tiempo de garantía sobre el bien o activo, contado a partir de la fecha de adquisición o venta del mismo.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_garantiameses() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_garantiameses", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Marca del equipo que se quiere registrar en el catalogo de equipos.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_id_marca() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_id_marca", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite identificar si el elemento posee un indicador de uso o conteo.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_manejahorometro() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_manejahorometro", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla en la cual se definen las relaciones entre un equipo y un checkList el cual se usara para ser aplicado sobre un equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_catalogo_equipo_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_catalogo_equipo_pruebachecklist", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación entre un equipo y un checkList que se va a utilizar en la orden de servicio y ejecución de trabajos y tareas..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación entre un equipo y un checklist para ser aplicado y así definir que prueba se realiza sobre un equipo determinado..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_equipo_pruebachecklist_id_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_equipo_pruebachecklist_id_pruebachecklist", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Describe si un equipo o producto es nacional o no, serviendo de guía a la hora de establecer los precios de venta y compra..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_esnacional() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_esnacional", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Modelo por el cual se den identificar los bienes o activos en el inventario.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_id_familia() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_id_familia", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador para realizar distintos cobros sobre  los elementos que se cotizan, compran o venden donde puede ser cualquier tipo de cobro.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_id_impuesto() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_id_impuesto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Sub clasificación del catalogo en componente de productos, repuesto, consumible.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_id_subtipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_id_subtipocatalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Unidad de medida bajo la cual se maneja un producto o repuesto cuando se cotiza, se compra o se vende..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_id_unidad() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_id_unidad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla intermedia para la relación de multiples precios sobre los distintos repuestos..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_listaprecio_catalogo_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_listaprecio_catalogo_listaprecio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador del repuesto sobre el cual se crea un precios adicionales, esto con el fin de manejar diferentes cotizaciones económicas sobre un repuesto en especial..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_listaprecio_id_catalogo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_listaprecio_id_catalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador de la lista de precios la cual se le asigna el precio para un repuesto.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_listaprecio_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_listaprecio_id_listaprecio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Precio colocado para el repuesto dentro de la tabla de relación..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_listaprecio_precioventa() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_listaprecio_precioventa", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Vista del catálogo para la exposición de los distintos productos no identificables..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_otro_catalogo_otro() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_otro_catalogo_otro", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Costo establecido como valor único del producto a la hora de las transacciones realizadas sobre el mismo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_otro_costo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_otro_costo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Indica el intervalo que se manejará sobre el alquiler del bien o activo, pudiendo ser: año, mes, semana, día, trimestre. Relacionado con la tabla periodoAlquiler.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_otro_periodoAlquiler() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_otro_periodoAlquiler", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Precio establecido para la venta de productos que no se encuentran identificados dentro del sistema de inventario..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_precioventa() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_precioventa", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Definición de los distintos bienes que posee una empresa, pudiendo ser, bases de datos, software, sistemas operativos, etc.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_producto_catalogo_producto() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_producto_catalogo_producto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Vista del catalogo para expandir los repuestos o partes que componen un equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Descripción del repuesto que se quiere colocar sobre el catalogo base para expandir el detalle sobre un repuesto.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto_1() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto_1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Estructura de tipos de repuestos donde se establece la relación padre e hijo, donde un repuesto puede convertirse un hijo o un padre, cuando sea hijo, pertenece a una estructura del catalogo de repuestos especifica sea sistema,
    '''  subsistema o componente.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_catalogo_repuesto_hijo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_catalogo_repuesto_hijo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Garantía, cantidad en dias, contada a partir de la finalización de la garantía de fábrica sobre el activo o repuesto, contadas desde la fecha de venta del repuesto..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_garantiadias() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_garantiadias", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Garantía, cantidad en HORAS, contada a partir de la finalización de la garantía de fábrica sobre el activo o repuesto, contadas desde la fecha de venta del equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_garantiahoras() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_garantiahoras", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Marca del fabricante del repuesto o parte a instalar en el activo o equipo.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_id_marca() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_id_marca", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Determina la ACTIVACIÓN o estado vigente del repuesto. Cuando se está realizando un levantamiento de información de activos y de sus repuestos, el repuesto en estado de definición.
    '''  El tener su estado desactivado indica que dicho repuesto ya salio del sistema previa justificación suministrada.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_repuesto_vigente() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_repuesto_vigente", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla vista del catalogo de tempario donde desarrolla la estructura de un catalogo de tempario con los procesamientos que se realizaran sobre los distintos activos al momento de generar una orden de servicio.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_catalogo_tempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to La entrega o consecución de un componente–equipo, sistema, repuesto o subrepuesto–que viene siendo utilizado para desempeñar un trabajo, por una manifestación de fallo, daño o defecto, hace que el mismo quede detenido o impedido para  .
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_detieneequipos() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_detieneequipos", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Duración estimada en HORAS que se entiende necesaria para ejecutar el trabajo de mantenimiento considerado, asistido por las herramientas y equipo de medición adecuados, de acuerdo con la normativa establecida y con la formación.
    '''  (Consiste en la suma de los tiempos de pura ejec.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_duracionestimada() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_duracionestimada", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cuando puede ejecutarse el trabajo de mantenimiento considerado enteramente en el Taller..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_entaller() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_entaller", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cuando la actividad considerada está orientada, por sus características, a repetirse con cierta periodicidad..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_esciclico() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_esciclico", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Al realizar una O.S y el tempario no posee hijos para ser facturados en la orden de trabajo, este valor hace que se facture el tempario padre.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_facturatodo() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_facturatodo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cantidad, en HORAS, de detención del activo en el Primer Nivel de Mantenimiento  (Medidas CORRECTIVAS considerable) en ausencia de medios de conservación, diagnóstico y comprobación, sistemas de refrigeración, de rociado, de suministr.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_horasdetencion() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_horasdetencion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador que da entrada al servicio requerido..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_id_tiposervicio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Este objetivo se va a conseguir en condiciones que pueden estar caracterizadas no solo por la dificultad con que nos encontremos sino también por la cantidad de equipos que vayamos a mantener.
    '''  Por ello, debemos pensar en dedicar a otras tareas el instante en que se detiene.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_incluirmenores() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_incluirmenores", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Forma gestionada de actualización del tiempo estimado de ejecución de un servicio o actividad asignada al tempario.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_modoajuste() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_modoajuste", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Periodo de desarrollo sobre el tempario generando días de servicio necesarios para proceder a cualquier modificación sobre un servicio o actividad propuesta.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_periododias() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_periododias", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Periodo de desarrollo en horas en el cual se desarrollara un servicio a partir de un catalogo de actividades o tempario de trabajo..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_periodohoras() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_periodohoras", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Aumento del tiempo estimado de ejecución al considerar esta actividad incluida dentro de una garantía de fabricante que correspondiera por el tiempo transcurrido; se autoriza a la aplicación de este aumento, en caso, a la realización de esta.
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_porcgarantia() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_porcgarantia", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Dado que una pequeña parte de los equipos que deben ser objeto de mantenimiento es susceptible de estar instalado/s o versar sobre sistemas electrónicos en ambientes tropicales, se considera ADECUADO la aplicación de una cuantía en concepto  .
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_porctropicalizacion() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_porctropicalizacion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cuando se va a proyectar un mantenimiento, normalmente un «preventivo» por su mayor regularidad, teniendo en cuenta que se realiza simultáneamente con la «Revisión Reglamentaria» o con el mantenimiento «correctivo» de mayor envergadura..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tempario_proyectar() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tempario_proyectar", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Número de DÍAS totalmente disponible para la realización de cualquier trabajo o servicio sin necesidad de variar su estado..
    '''</summary>
    Public Shared ReadOnly Property cat_catalogo_tiempoconsecucion() As String
        Get
            Return ResourceManager.GetString("cat_catalogo_tiempoconsecucion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Conjunto estructurado de actividades asimilables a un catálogo, en el que se destaca en conjunción con pautas de ordenación, ocurrencia, tempos, preponderancia entre las actividades, al objeto de ser llevados a efecto en una activid.
    '''</summary>
    Public Shared ReadOnly Property cat_componente() As String
        Get
            Return ResourceManager.GetString("cat_componente", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Cantidad de repuestos relacionados con respecti al porcentaje de incidencia de un repuesto secundario que se va a agregar como un repuesto perteneciente a un sistema determinado..
    '''</summary>
    Public Shared ReadOnly Property cat_detallerepuesto_cantidad() As String
        Get
            Return ResourceManager.GetString("cat_detallerepuesto_cantidad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite establecer la relación entre un repuesto padre y sus hijos..
    '''</summary>
    Public Shared ReadOnly Property cat_detallerepuesto_detallerepuesto() As String
        Get
            Return ResourceManager.GetString("cat_detallerepuesto_detallerepuesto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_detallerepuesto_detallerepuesto_codigo() As String
        Get
            Return ResourceManager.GetString("cat_detallerepuesto_detallerepuesto_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación que contiene el identificador al cual pertenecera el siguiente repuesto seleccionado..
    '''</summary>
    Public Shared ReadOnly Property cat_detallerepuesto_id_catalogo_repuesto() As String
        Get
            Return ResourceManager.GetString("cat_detallerepuesto_id_catalogo_repuesto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación que identifica el sistema y componente padre donde se desarrolla la estructura de repuesto hijo..
    '''</summary>
    Public Shared ReadOnly Property cat_detallerepuesto_id_catalogo_repuesto_hijo() As String
        Get
            Return ResourceManager.GetString("cat_detallerepuesto_id_catalogo_repuesto_hijo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Definición del estándar de tiempo para realizar las actividades o procesos establecidos por cada tempario..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_cantidadestandar() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_cantidadestandar", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El aumento en los Tiempos de ejecución que podría sobrevenir si se decide aplicar esta actividad, teniendo en cuenta, que la instalación en cuestión se encuentra en zona tropical/marítima.
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_cantidadtropicalizada() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_cantidadtropicalizada", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla detalle de la estructura de actividades a realizar sobre cada uno de los tipos de servicios que se van a desarrollar sobre un activo.
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_detalletempario() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_detalletempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_detalletempario_codigo() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_detalletempario_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite establecer la relación entre un servicio padre y los hijos o sub tareas que pertenecen al servicio padre seleccionado..
    '''</summary>
    Public Shared ReadOnly Property cat_detalleTempario_detalleTempario_padre() As String
        Get
            Return ResourceManager.GetString("cat_detalleTempario_detalleTempario_padre", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Secuencia de valores que determinan un posible componente aplicable en tareas o servicios, puede ser relacionado directamente como un repuesto del catalogo de equipos o como un repuesto elegible como cantidad..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_id_catalogo() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_id_catalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador para controlar relaciones con servicios que pertenezcan directamente a un tempario especifico..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_id_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_id_catalogo_tempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador para establecer la relación entre un servicio padre y los hijos o subtareas que se van a ejecutar.
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_id_detalletempario_padre() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_id_detalletempario_padre", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Vincula el checklist a la estructura de las actividades del tempario, con el fin de posibilitar al usuario, con su habitual flexibilidad, a la utilización del checklist desde la ejecución de la actividad o tarea en su Acción Reportada o viceve.
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_id_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_id_pruebachecklist", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Sistema que pertenece al componente padre que se tiene definido para desarrollar los diferentes servicios y cargos de trabajo..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_id_sistema() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_id_sistema", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Indica el orden en que se desea dejar las actividades que pertenecen directamente a un tempario, siendo 1 la primera y en forma ascendente la siguiente u otra..
    '''</summary>
    Public Shared ReadOnly Property cat_detalletempario_orden() As String
        Get
            Return ResourceManager.GetString("cat_detalletempario_orden", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Aplicar esta transformación en los incrementos que correspondieran a porcentajes de ajustes establecidos para la aplicación de los ajustes y descuentos autorizados. Por ello se dispone de esta posibilidad de aplicación de estos criterios c.
    '''</summary>
    Public Shared ReadOnly Property cat_dimension_aplicaenx() As String
        Get
            Return ResourceManager.GetString("cat_dimension_aplicaenx", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Aplicar esta transformación en los incrementos que correspondieran a porcentajes de ajustes establecidos para la aplicación de los ajustes y descuentos autorizados. Por ello se dispone de esta posibilidad de aplicación de estos criterios c.
    '''</summary>
    Public Shared ReadOnly Property cat_dimension_aplicaeny() As String
        Get
            Return ResourceManager.GetString("cat_dimension_aplicaeny", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Aplicar esta transformación en los incrementos que correspondieran a porcentajes de ajustes establecidos para la aplicación de los ajustes y descuentos autorizados. Por ello se dispone de esta posibilidad de aplicación de estos criterios c.
    '''</summary>
    Public Shared ReadOnly Property cat_dimension_aplicaenz() As String
        Get
            Return ResourceManager.GetString("cat_dimension_aplicaenz", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Código utilizado para la identificación de una dimensión o tipo de valor diferente a la moneda o símbolo de facturación aceptada en el pais donde se desarrolla los servicios. Este código se usara para el manejo de divisas manejadas intern.
    '''</summary>
    Public Shared ReadOnly Property cat_dimension_codigo() As String
        Get
            Return ResourceManager.GetString("cat_dimension_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Campo que sugiere un tipo de dimensión o de moneda usada en un país. Las dimensiones hacen referencia a las distintas posibles variantes de las magnituces físicas y que , cuya misión es solo como aparición al catálogo de tarifa. Est.
    '''</summary>
    Public Shared ReadOnly Property cat_dimension_dimension() As String
        Get
            Return ResourceManager.GetString("cat_dimension_dimension", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define si la lista de precio de repuesto sera exclusivo para una base como : Consumibles, Repuestos, o Principal..
    '''</summary>
    Public Shared ReadOnly Property cat_listaprecio_esprivado() As String
        Get
            Return ResourceManager.GetString("cat_listaprecio_esprivado", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Establece los distintos precios sobre el cual se puede cotizar o vender un repuesto..
    '''</summary>
    Public Shared ReadOnly Property cat_listaprecio_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_listaprecio_listaprecio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_listaprecio_listaprecio_codigo() As String
        Get
            Return ResourceManager.GetString("cat_listaprecio_listaprecio_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Desea establecer un valor prefijado de porcentaje para aplicar sobre un valno o tarifa de repuesto..
    '''</summary>
    Public Shared ReadOnly Property cat_listaprecio_porcentajedescuento() As String
        Get
            Return ResourceManager.GetString("cat_listaprecio_porcentajedescuento", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Empresa distribuidora o fabricante de un componente o repuesto..
    '''</summary>
    Public Shared ReadOnly Property cat_marca_id_tercero_fabricante() As String
        Get
            Return ResourceManager.GetString("cat_marca_id_tercero_fabricante", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Ingreso de laS distintas marcas que se manejan por catalogo y inventario de producto..
    '''</summary>
    Public Shared ReadOnly Property cat_marca_marca() As String
        Get
            Return ResourceManager.GetString("cat_marca_marca", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_marca_marca_codigo() As String
        Get
            Return ResourceManager.GetString("cat_marca_marca_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identifica si un elemento o producto esta activo o desactivado..
    '''</summary>
    Public Shared ReadOnly Property cat_pruebaCheckList_activo() As String
        Get
            Return ResourceManager.GetString("cat_pruebaCheckList_activo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador del atributo que se va a colocar dentro de estructura de checklist para ser aplicado sobre un equipo y desarrollara su respectiva prueba..
    '''</summary>
    Public Shared ReadOnly Property cat_pruebachecklist_atributo_id_atributo() As String
        Get
            Return ResourceManager.GetString("cat_pruebachecklist_atributo_id_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador del checklist que va a recepcionar los atributos al momento de elaborar una orden de servicio..
    '''</summary>
    Public Shared ReadOnly Property cat_pruebachecklist_atributo_id_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("cat_pruebachecklist_atributo_id_pruebachecklist", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla vista de la estructura de los checklist y atributos que componen cada uno de los equipos determinados para las pruebas a realizar..
    '''</summary>
    Public Shared ReadOnly Property cat_pruebachecklist_atributo_pruebachecklist_atributo() As String
        Get
            Return ResourceManager.GetString("cat_pruebachecklist_atributo_pruebachecklist_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Prueba a desarrollar sobre un equipo según las especificaciones de su ficha técnica.
    '''</summary>
    Public Shared ReadOnly Property cat_pruebachecklist_pruebachecklist() As String
        Get
            Return ResourceManager.GetString("cat_pruebachecklist_pruebachecklist", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_pruebachecklist_pruebachecklist_codigo() As String
        Get
            Return ResourceManager.GetString("cat_pruebachecklist_pruebachecklist_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador de un equipo para crear la relación de reemplazo entre un equipo y otro..
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador del tempario de reemplazo de un equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_reemplazo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_reemplazo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador de la versión mínima que se requiere para el reemplazo de un equipo.
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_catalogo_equipo_id_versionequipo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_id_versionequipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla en la cual se especifica el reemplazo de un equipo por otro..
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_catalogo_equipo_reemplazo_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_catalogo_equipo_reemplazo_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El código potencial que reemplaza al actual para el respectivo proceso de recambio.
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_id_catalogo_repuesto() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_id_catalogo_repuesto", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Código actual vigente del elemento o subelemento que se retira del proceso de recambio.
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_id_catalogo_repuesto_1() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_id_catalogo_repuesto_1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to El procedimiento mediante el cual se realiza el reemplazo del item o subitem actual por el que se define como su sustituto. (Parcial o Total).
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_id_tiporeemplazo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_id_tiporeemplazo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla de referencia de partes que se reemplazan por las nuevas partes en la ejecución de garantías, refacciones, overhaul o rectificaciones de componentes generales de una máquina.
    '''  La relación se ejecuta identificando el componente actual con la identificación del componente que va a reemplazarlo..
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_reemplazo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_reemplazo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_reemplazo_reemplazo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_reemplazo_reemplazo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador vigente del uso de una sección de atributo determinada ..
    '''</summary>
    Public Shared ReadOnly Property cat_seccionatributo_id_usoseccionatributo() As String
        Get
            Return ResourceManager.GetString("cat_seccionatributo_id_usoseccionatributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Número de prioridad que tiene cada atributo, pudiendo ser valores entre 1 y 9..
    '''</summary>
    Public Shared ReadOnly Property cat_seccionatributo_orden() As String
        Get
            Return ResourceManager.GetString("cat_seccionatributo_orden", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define el área bajo la cual un atributo es asignado cuando se utiliza para la construcción de equipos..
    '''</summary>
    Public Shared ReadOnly Property cat_seccionatributo_seccionatributo() As String
        Get
            Return ResourceManager.GetString("cat_seccionatributo_seccionatributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_seccionatributo_seccionatributo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_seccionatributo_seccionatributo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Id vigente del equipo que va a ser parte de determinada versión, cantidad o un elemento de determinado serial o descripción..
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_catalogo_equipo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relacione un sistema determinado para dar inicio a las distintas versiones que va a tener de equipos y componentes..
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_catalogo_equipo_id_sistema() As String
        Get
            Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_sistema", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación que identifica las diferentes versiones que puede tener un sistema, identifica el componente padre puede encontrar al equipo hijo.
    '''  Se intenta que el componente padre tenga un equipo hijo propio, sin embargo, la conjunción de componentes obliga a tomar un camino diferente.  .
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_catalogo_equipo_id_versionequipo() As String
        Get
            Return ResourceManager.GetString("cat_sistema_catalogo_equipo_id_versionequipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relación entre un sistema padre y sus equipos o componentes definidos como partes hijas.
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_catalogo_equipo_sistema_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_sistema_catalogo_equipo_sistema_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla referencia para lograr mantener la estructura de SISTEMA-COMPONENTE y así poder relacionarla con los diferentes equipos donde se instala o vendera un componente o repuesto. Trabaja a partir de sub niveles tales como repuestos y part.
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_sistema() As String
        Get
            Return ResourceManager.GetString("cat_sistema_sistema", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador o nomenclatura para llevar un control sobre la estructura SISTEMA-COMPONENTE y las combinaciones con los diferentes equipos y repuestos..
    '''</summary>
    Public Shared ReadOnly Property cat_sistema_sistema_codigo() As String
        Get
            Return ResourceManager.GetString("cat_sistema_sistema_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Establece las actividades a desarrollar sobre una carga de trabajo a realizar en el tempario..
    '''</summary>
    Public Shared ReadOnly Property cat_soporteactividad_duracion() As String
        Get
            Return ResourceManager.GetString("cat_soporteactividad_duracion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relaciona el cargo que se le va a solicitar o proponer para desarrollo de las actividades dentro del tempario seleccionado para realizar.
    '''</summary>
    Public Shared ReadOnly Property cat_soporteactividad_id_cargo() As String
        Get
            Return ResourceManager.GetString("cat_soporteactividad_id_cargo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Es la relación hacia la asignación de tareas dentro de cada servicio con el objetivo de facilitar la asignación de personas dentro de las ordenes de trabajo..
    '''</summary>
    Public Shared ReadOnly Property cat_soporteactividad_id_detalletempario() As String
        Get
            Return ResourceManager.GetString("cat_soporteactividad_id_detalletempario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Prepara las tareas a asignar dentro de las diferentes cargas de trabajo que posee cada tipo de servicio..
    '''</summary>
    Public Shared ReadOnly Property cat_soporteactividad_soporteactividad() As String
        Get
            Return ResourceManager.GetString("cat_soporteactividad_soporteactividad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_soporteactividad_soporteactividad_codigo() As String
        Get
            Return ResourceManager.GetString("cat_soporteactividad_soporteactividad_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite establecer el id del tipo catalogo al cual pertenece cada subcatalogo. Ej componente pertenece a producto..
    '''</summary>
    Public Shared ReadOnly Property cat_subtipocatalogo_id_tipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_subtipocatalogo_id_tipocatalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Contiene la relación de la estructura de un catalogo o etiquetas Sistema - componente.
    '''</summary>
    Public Shared ReadOnly Property cat_subtipocatalogo_subtipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_subtipocatalogo_subtipocatalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_subtipocatalogo_subtipocatalogo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_subtipocatalogo_subtipocatalogo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Es uno de los términos usuales a la hora de valorar repuestos y que el usuario debe comprender.
    '''  También aquí las empresas de servicios deben reaccionar de diferente forma según el tipo de contrato que han firmado con la empresa y tratar de mantener un factor siendo más ventajoso para la empresa de servicios mientras más abierto sea el contrato.
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_estrategia() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_estrategia", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Indica si el valor devuelto incluye los impuesto, IMP = SI, IMP = NO. Ej el IVA trazable directamente al condicionado contrato del mantenimiento de los equipos. Este IVA no aparece con outsourcing ha de reclamarlo al empleador o costearse.
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_externo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_externo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite establecer un tarifa de precio sobre x atributo como estado, residuos, etc..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_atributo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_atributo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relaciona el cargo a asignar los respectivos precios en un tipo de servicio..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_cargo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_cargo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificad o marca del fabricante de un repuesto elegio o no..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_catalogo_equipo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Se establece un precio de tarifa sobre una familia o tipo de referencia o modelo de equipo..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_familia() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_familia", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Estable un convenios sobre los repuestos de un equipo y facilita la agilidad en las cotizaciones..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_marca() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_marca", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Relaciona el servicio a brindar al cliente final por un equipo o activo..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_tiposervicio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Se establece valores de cotización o precios sobre las diferentes posibles ubicaciones dentro de cada sede de la organización. ( Balconeria, pasillos, contrucción o montaje, etc).
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_id_zona() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_id_zona", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Indicador para establecer el incremento de un servicio incluyendo los repuestos o partes necesarios para efectuar un trabajo que pueden ser verificados desde una perspectiva originada  por el alcance o propósitos del análisis experimental.
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_incluyerepuestos() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_incluyerepuestos", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define el limite de cotización de un servicio a prestar sobre un equipo determinado, se podra controlar si se requiere facturar o no al cliente final..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_minimo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_minimo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Precio establecido para la relación existente entre el tipo de servicio y el equipo con su respectivo atributo.
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_precio() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_precio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Peso ponderado sobre la tarifa a seleccionar al momento de la cotización. Se usan las Prioridades de tarifas asociadas con criterio de ORGANIZACIÓN de servicio, y por orden de valor empezando por la de mayor número, así se asegura q.
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_prioridad() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_prioridad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Permite parametrizar un valor de incremento o descuento sobre labor devengada de talleres externos..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_taller() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_taller", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla que define la relación existente entre un servicio, servicio o atributo de un equipo con el respectivo precio que pueda equivaler a dicha unidad..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_tarifa() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_tarifa", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_tarifa_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_tarifa_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor por unidad a parametrizar para establecer la cantidad e insumos necesarios a facturar sobre los repuestos o labor devengada..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifa_valorporunidad() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_valorporunidad", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identificador para establecer el precio de las tarifas por rangos determinados..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_id_tarifa() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_id_tarifa", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define el valor establecido para la cotización o venta por ciclos y rangos ..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_precio() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_precio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Establece los parametros de los rangos de ciclos sobre el cual se puede cotizar, vender o facturar..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_rangofin() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_rangofin", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Establecer el rango de inicio al plan de servicio a partir del cual se empieza a contar el rango de tarifas..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_rangoinicio() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_rangoinicio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Establece los precios o tarifas por rangos determinados..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_tarifarango() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_tarifarango", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_tarifarango_tarifarango_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_tarifarango_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identifica si un elemento tiene control de inventario o no.
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_afectainventario() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_afectainventario", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Identifica si un elemento es consumido o no durante la realización de los servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_afectaproduccion() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_afectaproduccion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Define un listado que activará la asignación de precios para un tipo de elemento determinado.  Definidos por el NIT, el id de Elemento, Código alterno o Serial..
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_id_listaprecio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Set de reglas que se aplicarán para el Tipo de listado que haya sido seleccionado y que servirá para establecer un Precio.
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_id_tipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_id_tipocatalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Valor definido para asignación en la Tabla, y que será en porcentaje, o los haya predefinidos.
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_porcentaje() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_porcentaje", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla vista en la cual se definen los tipos de catalogo para establecer un precio sobre un tipo de equipo, sistema, componente, repuesto o producto: Ese valor puede ser manejado a partir del NIT, id de Elemento,código alterno, Serial, desc.
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_tipocatalogo_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_tipocatalogo_listaprecio", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tabla maestra de los tipos de catalogo ..
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_tipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_tipocatalogo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_tipocatalogo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_tipocatalogo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Tipos de reemplazo de repuestos o subrepuestos que se pueden sustituir, total o parcialmente..
    '''</summary>
    Public Shared ReadOnly Property cat_tiporeemplazo_tiporeemplazo() As String
        Get
            Return ResourceManager.GetString("cat_tiporeemplazo_tiporeemplazo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Nomenclatura o numeración que un elemento puede tener, generalmente relación con el NIT de los distintos equipos, bienes o servicios..
    '''</summary>
    Public Shared ReadOnly Property cat_tiporeemplazo_tiporeemplazo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tiporeemplazo_tiporeemplazo_codigo", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Definición del estado de garantía o uso de una sección de atributo determinada..
    '''</summary>
    Public Shared ReadOnly Property cat_usoseccionatributo_usoseccionatributo() As String
        Get
            Return ResourceManager.GetString("cat_usoseccionatributo_usoseccionatributo", resourceCulture)
        End Get
    End Property
End Class
