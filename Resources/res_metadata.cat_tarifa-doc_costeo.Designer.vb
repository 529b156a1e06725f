Option Strict On
Option Explicit On

Imports System


Partial Public Class res_metadata
    
    '<summary>
    '  Busca una cadena traducida similar a Incluye repuestos.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_incluyerepuestos() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_incluyerepuestos", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Minimo.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_minimo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_minimo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_precio() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_precio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Prioridad.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_prioridad() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_prioridad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Taller.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_taller() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_taller", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tarifa.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_tarifa() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_tarifa", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código tarifa.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_tarifa_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_tarifa_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a ValorPorUnidad.
    '</summary>
    Public Shared ReadOnly Property cat_tarifa_valorporunidad() As String
        Get
            Return ResourceManager.GetString("cat_tarifa_valorporunidad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tarifa.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_id_tarifa() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_id_tarifa", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_precio() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_precio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a RangoFin.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_rangofin() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_rangofin", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a RangoInicio.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_rangoinicio() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_rangoinicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tarifa.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_tarifarango() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_tarifarango", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código Tarifa.
    '</summary>
    Public Shared ReadOnly Property cat_tarifarango_tarifarango_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tarifarango_tarifarango_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tiempo.
    '</summary>
    Public Shared ReadOnly Property cat_tempario() As String
        Get
            Return ResourceManager.GetString("cat_tempario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Afecta inventario.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_afectainventario() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_afectainventario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Afecta producción.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_afectaproduccion() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_afectaproduccion", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_id_listaprecio", resourceCulture)
        End Get
    End Property
    
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_id_tipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_id_tipocatalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Porcentaje.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_porcentaje() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_porcentaje", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a listaprecio.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_listaprecio_tipocatalogo_listaprecio() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_listaprecio_tipocatalogo_listaprecio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo de catalogo.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_tipocatalogo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_tipocatalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property cat_tipocatalogo_tipocatalogo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tipocatalogo_tipocatalogo_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo de Reemplazo.
    '</summary>
    Public Shared ReadOnly Property cat_tiporeemplazo_tiporeemplazo() As String
        Get
            Return ResourceManager.GetString("cat_tiporeemplazo_tiporeemplazo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property cat_tiporeemplazo_tiporeemplazo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_tiporeemplazo_tiporeemplazo_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Uso de seccion atributo.
    '</summary>
    Public Shared ReadOnly Property cat_usoseccionatributo_usoseccionatributo() As String
        Get
            Return ResourceManager.GetString("cat_usoseccionatributo_usoseccionatributo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property cat_usoseccionatributo_usoseccionatributo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_usoseccionatributo_usoseccionatributo_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Detalle tempario.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_detalletempario_id_detalletempario() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_detalletempario_id_detalletempario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Versión.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_detalletempario_id_versionequipo() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_detalletempario_id_versionequipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Versión Detalle tempario.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_detalletempario_versionequipo_detalletempario() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_detalletempario_versionequipo_detalletempario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo - equipo.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_id_catalogo_equipo() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_id_catalogo_equipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Versión equipo.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_versionequipo() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_versionequipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código Versión equipo.
    '</summary>
    Public Shared ReadOnly Property cat_versionequipo_versionequipo_codigo() As String
        Get
            Return ResourceManager.GetString("cat_versionequipo_versionequipo_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a &lt;Todas&gt;.
    '</summary>
    Public Shared ReadOnly Property cbl_actividadesTodas() As String
        Get
            Return ResourceManager.GetString("cbl_actividadesTodas", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Mostrar todo.
    '</summary>
    Public Shared ReadOnly Property cbl_mostrarTodo() As String
        Get
            Return ResourceManager.GetString("cbl_mostrarTodo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Consumida.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_consumida() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_consumida", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato catalogo.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_contrato_catalogo() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_contrato_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_id_catalogo() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_id_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Incluida.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_incluida() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_incluida", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Notas.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_notas() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_notas", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio de venta.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_precioventa() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_precioventa", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Saldo.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_catalogo_saldo() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_catalogo_saldo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Condiciones.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_condiciones() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_condiciones", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_contrato_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_contrato_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a DiasCumplimiento.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_diascumplimiento() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_diascumplimiento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fechafin.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_fechafin_ff() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_fechafin_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fechainicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_fechainicio_ff() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_fechainicio_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Departamento solicitud.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_departamentosolicitud() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_departamentosolicitud", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Estado tipo documento.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_estadotipodocumento() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_estadotipodocumento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Periodo contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_periodocontrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_periodocontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Subtipo de documento.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_subtipodocumento() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_subtipodocumento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tercero contratante.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_tercero() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_tercero", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tercero servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_tercero_servicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_tercero_servicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_tipocontrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_tipocontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_tiposervicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Coordinador.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_id_usuario_coordinador() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_id_usuario_coordinador", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Numero.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_numero() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_numero", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Presupuesto.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_presupuesto() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_presupuesto", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Rutina.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_rutina() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_rutina", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato sucursal.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_sucursal_contrato_sucursal() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_sucursal_contrato_sucursal", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_sucursal_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_sucursal_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Sucursal.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_sucursal_id_sucursal() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_sucursal_id_sucursal", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_sucursal_precioservicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_sucursal_precioservicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio visita.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_sucursal_preciovisita() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_sucursal_preciovisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato tipo servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_tiposervicio_contrato_tiposervicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_tiposervicio_contrato_tiposervicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_tiposervicio_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_tiposervicio_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Lista de precio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_tiposervicio_id_listaprecio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_tiposervicio_id_listaprecio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_tiposervicio_id_tiposervicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_tiposervicio_id_tiposervicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Valor total.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_totalcontrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_totalcontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato zona.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_zona_contrato_zona() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_zona_contrato_zona", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_zona_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_zona_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Zona.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_zona_id_zona() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_zona_id_zona", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_zona_precioservicio() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_zona_precioservicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio visita.
    '</summary>
    Public Shared ReadOnly Property cnt_contrato_zona_preciovisita() As String
        Get
            Return ResourceManager.GetString("cnt_contrato_zona_preciovisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Aproximación a.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_aproximara() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_aproximara", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cada n.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_cadan() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_cadan", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Detallevisita.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_contratodetallevisita() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_contratodetallevisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código visita.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_contratodetallevisita_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_contratodetallevisita_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Dia.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_dia() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_dia", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Diahabil.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_diahabil() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_diahabil", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Estrategia.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_estrategia() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_estrategia", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_fecha_ff() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_fecha_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Frecuencia.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_frecuencia() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_frecuencia", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Incluir menores.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_incluirmenores() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_incluirmenores", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Portrabajo.
    '</summary>
    Public Shared ReadOnly Property cnt_contratodetallevisita_portrabajo() As String
        Get
            Return ResourceManager.GetString("cnt_contratodetallevisita_portrabajo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato equipo.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_contratoequipo() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_contratoequipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código contrato equipo.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_contratoequipo_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_contratoequipo_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_fecha_ff() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_fecha_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato detalle visita.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_id_contratodetallevisita() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_id_contratodetallevisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Equipo.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_id_equipo() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_id_equipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio servicio.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_precioservicio() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_precioservicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio visita.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_preciovisita() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_preciovisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Promedio.
    '</summary>
    Public Shared ReadOnly Property cnt_contratoequipo_promedio() As String
        Get
            Return ResourceManager.GetString("cnt_contratoequipo_promedio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Corrimiento visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_corrimientovisitafija_corrimientovisitafija() As String
        Get
            Return ResourceManager.GetString("cnt_corrimientovisitafija_corrimientovisitafija", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código corrimiento visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_corrimientovisitafija_corrimientovisitafija_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_corrimientovisitafija_corrimientovisitafija_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fechaoriginal.
    '</summary>
    Public Shared ReadOnly Property cnt_corrimientovisitafija_fechaoriginal_ff() As String
        Get
            Return ResourceManager.GetString("cnt_corrimientovisitafija_fechaoriginal_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_corrimientovisitafija_id_visitafija() As String
        Get
            Return ResourceManager.GetString("cnt_corrimientovisitafija_id_visitafija", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property cnt_pagoscontrato_fecha_ff() As String
        Get
            Return ResourceManager.GetString("cnt_pagoscontrato_fecha_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_pagoscontrato_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_pagoscontrato_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Pagos contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_pagoscontrato_pagoscontrato() As String
        Get
            Return ResourceManager.GetString("cnt_pagoscontrato_pagoscontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código pago contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_pagoscontrato_pagoscontrato_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_pagoscontrato_pagoscontrato_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Valor.
    '</summary>
    Public Shared ReadOnly Property cnt_pagoscontrato_valor() As String
        Get
            Return ResourceManager.GetString("cnt_pagoscontrato_valor", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Periodo contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_periodocontrato_periodocontrato() As String
        Get
            Return ResourceManager.GetString("cnt_periodocontrato_periodocontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código periodo contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_periodocontrato_periodocontrato_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_periodocontrato_periodocontrato_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Matto.
    '</summary>
    Public Shared ReadOnly Property cnt_rutina_matto() As String
        Get
            Return ResourceManager.GetString("cnt_rutina_matto", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_id_contrato() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_id_contrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Estrategia prioridad.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_id_estrategiaprioridad() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_id_estrategiaprioridad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Prioridad documento.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_id_prioridaddocumento() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_id_prioridaddocumento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tiempolimite.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_tiempolimite() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_tiempolimite", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tiemporespuesta.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_tiemporespuesta() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_tiemporespuesta", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código Tiempo respuesta.
    '</summary>
    Public Shared ReadOnly Property cnt_tiemporespuesta_tiemporespuesta_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_tiemporespuesta_tiemporespuesta_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Tipo contrato.
    '</summary>
    Public Shared ReadOnly Property cnt_tipocontrato_tipocontrato() As String
        Get
            Return ResourceManager.GetString("cnt_tipocontrato_tipocontrato", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property cnt_tipocontrato_tipocontrato_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_tipocontrato_tipocontrato_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cantidad.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_catalogo_cantidad() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_catalogo_cantidad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_catalogo_id_catalogo() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_catalogo_id_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_catalogo_id_visitafija() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_catalogo_id_visitafija", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Precio.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_catalogo_precio() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_catalogo_precio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Visita fija catalogo.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_catalogo_visitafija_catalogo() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_catalogo_visitafija_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_fecha_ff() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_fecha_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha creada.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_fechacreada_ff() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_fechacreada_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Horometro.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_horometro() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_horometro", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo tempario.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_id_catalogo_tempario() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_id_catalogo_tempario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato detalle visita.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_id_contratodetallevisita() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_id_contratodetallevisita", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Contrato equipo.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_id_contratoequipo() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_id_contratoequipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Orden trabajo.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_id_documento_ot() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_id_documento_ot", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_visitafija() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_visitafija", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código visita fija.
    '</summary>
    Public Shared ReadOnly Property cnt_visitafija_visitafija_codigo() As String
        Get
            Return ResourceManager.GetString("cnt_visitafija_visitafija_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Comisión.
    '</summary>
    Public Shared ReadOnly Property com_comision_comision() As String
        Get
            Return ResourceManager.GetString("com_comision_comision", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código comisión.
    '</summary>
    Public Shared ReadOnly Property com_comision_comision_codigo() As String
        Get
            Return ResourceManager.GetString("com_comision_comision_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Costear.
    '</summary>
    Public Shared ReadOnly Property com_comision_costear() As String
        Get
            Return ResourceManager.GetString("com_comision_costear", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a DescuentoMaximo.
    '</summary>
    Public Shared ReadOnly Property com_comision_descuentomaximo() As String
        Get
            Return ResourceManager.GetString("com_comision_descuentomaximo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a DescuentoMinimo.
    '</summary>
    Public Shared ReadOnly Property com_comision_descuentominimo() As String
        Get
            Return ResourceManager.GetString("com_comision_descuentominimo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cargo.
    '</summary>
    Public Shared ReadOnly Property com_comision_id_cargo() As String
        Get
            Return ResourceManager.GetString("com_comision_id_cargo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Condición.
    '</summary>
    Public Shared ReadOnly Property com_comision_id_condicion() As String
        Get
            Return ResourceManager.GetString("com_comision_id_condicion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Opcion condicion.
    '</summary>
    Public Shared ReadOnly Property com_comision_id_opcioncondicion() As String
        Get
            Return ResourceManager.GetString("com_comision_id_opcioncondicion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a SubTipoCatalogo.
    '</summary>
    Public Shared ReadOnly Property com_comision_id_subtipocatalogo() As String
        Get
            Return ResourceManager.GetString("com_comision_id_subtipocatalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Zona.
    '</summary>
    Public Shared ReadOnly Property com_comision_id_zona() As String
        Get
            Return ResourceManager.GetString("com_comision_id_zona", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a nivel negocio.
    '</summary>
    Public Shared ReadOnly Property com_comision_nivelnegocio() As String
        Get
            Return ResourceManager.GetString("com_comision_nivelnegocio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Porcentaje.
    '</summary>
    Public Shared ReadOnly Property com_comision_porc_comision() As String
        Get
            Return ResourceManager.GetString("com_comision_porc_comision", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Comprador.
    '</summary>
    Public Shared ReadOnly Property comprador_tercero() As String
        Get
            Return ResourceManager.GetString("comprador_tercero", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cargo.
    '</summary>
    Public Shared ReadOnly Property cro_ord_cargo() As String
        Get
            Return ResourceManager.GetString("cro_ord_cargo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property cro_ord_fecha() As String
        Get
            Return ResourceManager.GetString("cro_ord_fecha", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Nombre.
    '</summary>
    Public Shared ReadOnly Property cro_ord_nombre() As String
        Get
            Return ResourceManager.GetString("cro_ord_nombre", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a &lt;&lt; Seleccione &gt;&gt;.
    '</summary>
    Public Shared ReadOnly Property cro_seleccione() As String
        Get
            Return ResourceManager.GetString("cro_seleccione", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Estado evento.
    '</summary>
    Public Shared ReadOnly Property dis_estadoEvento_estadoEvento() As String
        Get
            Return ResourceManager.GetString("dis_estadoEvento_estadoEvento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property dis_estadoEvento_estadoEvento_codigo() As String
        Get
            Return ResourceManager.GetString("dis_estadoEvento_estadoEvento_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Afecta producción.
    '</summary>
    Public Shared ReadOnly Property dis_evento_afectaproduccion() As String
        Get
            Return ResourceManager.GetString("dis_evento_afectaproduccion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cantidad.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_cantidad() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_cantidad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a EquipoAuxiliar.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_equipoauxiliar() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_equipoauxiliar", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Evento catalogo.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_evento_catalogo() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_evento_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_id_catalogo() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_id_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Evento.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_id_evento() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_id_evento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Unidad.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_id_unidad() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_id_unidad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Observaciones.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_observaciones() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_observaciones", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Total.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_total() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_total", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a ValorUnitario.
    '</summary>
    Public Shared ReadOnly Property dis_evento_catalogo_valorunitario() As String
        Get
            Return ResourceManager.GetString("dis_evento_catalogo_valorunitario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Codigo.
    '</summary>
    Public Shared ReadOnly Property dis_evento_codigo() As String
        Get
            Return ResourceManager.GetString("dis_evento_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Duracion (hh: min).
    '</summary>
    Public Shared ReadOnly Property dis_evento_duracion_hh() As String
        Get
            Return ResourceManager.GetString("dis_evento_duracion_hh", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Afecta cliente.
    '</summary>
    Public Shared ReadOnly Property dis_evento_estadoEvento_afectacliente() As String
        Get
            Return ResourceManager.GetString("dis_evento_estadoEvento_afectacliente", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Generado sistema.
    '</summary>
    Public Shared ReadOnly Property dis_evento_estadoEvento_sistema() As String
        Get
            Return ResourceManager.GetString("dis_evento_estadoEvento_sistema", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Evento.
    '</summary>
    Public Shared ReadOnly Property dis_evento_evento() As String
        Get
            Return ResourceManager.GetString("dis_evento_evento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código evento carac.
    '</summary>
    Public Shared ReadOnly Property dis_evento_evento_codigo() As String
        Get
            Return ResourceManager.GetString("dis_evento_evento_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha.
    '</summary>
    Public Shared ReadOnly Property dis_evento_fechahorainicio_ff() As String
        Get
            Return ResourceManager.GetString("dis_evento_fechahorainicio_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Horometro.
    '</summary>
    Public Shared ReadOnly Property dis_evento_horometro() As String
        Get
            Return ResourceManager.GetString("dis_evento_horometro", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdEquipo.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_equipo() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_equipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Estado Equipo.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_estadoequipo() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_estadoequipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdFalla.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_falla() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_falla", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdFallaCausa.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_falla_causa() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_falla_causa", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdMetodoDeteccion.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_metododeteccion() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_metododeteccion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdMotivoEvento.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_motivoevento() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_motivoevento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a IdUsuario.
    '</summary>
    Public Shared ReadOnly Property dis_evento_id_usuario() As String
        Get
            Return ResourceManager.GetString("dis_evento_id_usuario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Notas.
    '</summary>
    Public Shared ReadOnly Property dis_evento_notas() As String
        Get
            Return ResourceManager.GetString("dis_evento_notas", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Metodo de detección.
    '</summary>
    Public Shared ReadOnly Property dis_metododeteccion_metododeteccion() As String
        Get
            Return ResourceManager.GetString("dis_metododeteccion_metododeteccion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property dis_metododeteccion_metododeteccion_codigo() As String
        Get
            Return ResourceManager.GetString("dis_metododeteccion_metododeteccion_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Es falla.
    '</summary>
    Public Shared ReadOnly Property dis_motivoevento_esfalla() As String
        Get
            Return ResourceManager.GetString("dis_motivoevento_esfalla", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Motivo.
    '</summary>
    Public Shared ReadOnly Property dis_motivoevento_motivoevento() As String
        Get
            Return ResourceManager.GetString("dis_motivoevento_motivoevento", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property dis_motivoevento_motivoevento_codigo() As String
        Get
            Return ResourceManager.GetString("dis_motivoevento_motivoevento_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Responsable servicio.
    '</summary>
    Public Shared ReadOnly Property dis_motivoevento_responsableservicio() As String
        Get
            Return ResourceManager.GetString("dis_motivoevento_responsableservicio", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Varada producción.
    '</summary>
    Public Shared ReadOnly Property dis_motivoevento_varadaproduccion() As String
        Get
            Return ResourceManager.GetString("dis_motivoevento_varadaproduccion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Cantidad.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_cantidad() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_cantidad", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Catalogo.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_id_catalogo() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_id_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Obra.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_id_obra() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_id_obra", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Obra catalogo.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_obra_catalogo() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_obra_catalogo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a PromedioDia.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_promediodia() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_promediodia", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Total.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_total() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_total", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a ValorUnitario.
    '</summary>
    Public Shared ReadOnly Property dis_obra_catalogo_valorunitario() As String
        Get
            Return ResourceManager.GetString("dis_obra_catalogo_valorunitario", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Equipo.
    '</summary>
    Public Shared ReadOnly Property dis_obra_equipo_id_equipo() As String
        Get
            Return ResourceManager.GetString("dis_obra_equipo_id_equipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Obra.
    '</summary>
    Public Shared ReadOnly Property dis_obra_equipo_id_obra() As String
        Get
            Return ResourceManager.GetString("dis_obra_equipo_id_obra", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Obra equipo.
    '</summary>
    Public Shared ReadOnly Property dis_obra_equipo_obra_equipo() As String
        Get
            Return ResourceManager.GetString("dis_obra_equipo_obra_equipo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Promedio esperado.
    '</summary>
    Public Shared ReadOnly Property dis_obra_equipo_promedioesperado() As String
        Get
            Return ResourceManager.GetString("dis_obra_equipo_promedioesperado", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha final.
    '</summary>
    Public Shared ReadOnly Property dis_obra_fechafinal_ff() As String
        Get
            Return ResourceManager.GetString("dis_obra_fechafinal_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Fecha inicial.
    '</summary>
    Public Shared ReadOnly Property dis_obra_fechainicial_ff() As String
        Get
            Return ResourceManager.GetString("dis_obra_fechainicial_ff", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Sucursal.
    '</summary>
    Public Shared ReadOnly Property dis_obra_id_sucursal() As String
        Get
            Return ResourceManager.GetString("dis_obra_id_sucursal", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Obra.
    '</summary>
    Public Shared ReadOnly Property dis_obra_obra() As String
        Get
            Return ResourceManager.GetString("dis_obra_obra", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property dis_obra_obra_codigo() As String
        Get
            Return ResourceManager.GetString("dis_obra_obra_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Centro de costo.
    '</summary>
    Public Shared ReadOnly Property doc_centrocosto_centrocosto() As String
        Get
            Return ResourceManager.GetString("doc_centrocosto_centrocosto", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property doc_centrocosto_centrocosto_codigo() As String
        Get
            Return ResourceManager.GetString("doc_centrocosto_centrocosto_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Condición.
    '</summary>
    Public Shared ReadOnly Property doc_condicion_condicion() As String
        Get
            Return ResourceManager.GetString("doc_condicion_condicion", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código condición.
    '</summary>
    Public Shared ReadOnly Property doc_condicion_condicion_codigo() As String
        Get
            Return ResourceManager.GetString("doc_condicion_condicion_codigo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a TextoLibre.
    '</summary>
    Public Shared ReadOnly Property doc_condicion_textolibre() As String
        Get
            Return ResourceManager.GetString("doc_condicion_textolibre", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Costeo.
    '</summary>
    Public Shared ReadOnly Property doc_costeo_costeo() As String
        Get
            Return ResourceManager.GetString("doc_costeo_costeo", resourceCulture)
        End Get
    End Property
    
    '<summary>
    '  Busca una cadena traducida similar a Código.
    '</summary>
    Public Shared ReadOnly Property doc_costeo_costeo_codigo() As String
        Get
            Return ResourceManager.GetString("doc_costeo_costeo_codigo", resourceCulture)
        End Get
    End Property
End Class
