Imports System.Drawing

''' Servicios de campo, firmas, comentarios, sucursales y plantillas que las fábricas de samcore entregan.

Public Interface IServiciosPlantillas
    Function obtenerPlantilla(ByVal p_int_idPlantilla As Object) As DataTable
    Function buscarPlantillas(ByVal p_str_texto As String) As DataTable
    ReadOnly Property modelosEquipo As DataTable
    Function obtenerAtributoOpcionAtributo_checked(ByVal p_str_idPlantilla As String) As DataTable
    Function obtenerAtributosAReplicar(ByVal p_str_idPlantilla As String, ByVal p_str_idAtributo As String, ByVal p_str_idSucursal As String) As DataTable
    Function plantillaLtc(ByVal p_str_idSucursal As String) As String
    ReadOnly Property sucursales As DataTable
End Interface

Public Interface IServicios
    Function actividadesReportar(ByVal p_int_idOt As Integer, ByVal p_int_idProgramacion As Integer) As DataTable
    Function bandejaServicios(ByVal p_int_idProgramacion As Integer) As DataTable
    Function listaChequeo(ByVal p_int_idOt As Integer) As DataTable
    Function repuestosSugeridos(ByVal p_int_idOt As Integer) As DataTable
End Interface

Public Interface IDiarioTecnico
    Function f_str_crearReporteTecnico(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                       ByVal p_tup_trabajos As (Texto As String, TextoEnriquecido As String), ByVal p_tup_recomendaciones As (Texto As String, TextoEnriquecido As String),
                                       ByVal p_tup_diagnostico As (Texto As String, TextoEnriquecido As String), ByVal p_tup_compromisos As (Texto As String, TextoEnriquecido As String),
                                       ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_int_idProgramacion As Integer,
                                       ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String, Optional ByVal p_bol_notificar As Boolean = True) As String
    Function f_str_crearReporteTecnico(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                       ByVal p_str_trabajos As String, ByVal p_str_recomendaciones As String, ByVal p_str_compromisos As String,
                                       ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_str_numero As String,
                                       ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String, Optional ByVal p_int_idProgramacion As Integer = 0, Optional ByVal p_bol_notificar As Boolean = True) As String
    Function f_str_crearReporteTecnicoConControlTiempos(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                                        ByVal p_tup_trabajos As (Texto As String, TextoEnriquecido As String), ByVal p_tup_recomendaciones As (Texto As String, TextoEnriquecido As String),
                                                        ByVal p_tup_compromisos As (Texto As String, TextoEnriquecido As String), ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean,
                                                        ByVal p_str_numero1 As String, ByVal p_str_numero2 As String, ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String) As String
    Function f_str_crearReporteTecnicoServ(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                           ByVal p_obj_trabajos As Object, ByVal p_obj_recomendaciones As Object, ByVal p_obj_diagnostico As Object, ByVal p_obj_compromisos As Object,
                                           ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_str_numero As String, ByVal p_str_comentario As String,
                                           ByVal p_str_latitud As String, ByVal p_str_longitud As String, ByVal p_str_canal As String, ByVal p_bol_notificar As Boolean) As String
    Function f_cambiarEstado(ByVal p_int_idOt As Integer) As String
    Function f_str_moverArchivosTextoEnriquecido(ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico) As String
End Interface

Public Interface IFirmas
    Function f_str_firmarObjeto(ByVal p_obj_idObjeto As Object, ByVal p_str_tabla As String, ByVal p_str_codigoAcceso As String, Optional ByVal p_bytV_adjuntos() As Byte = Nothing) As String
    Function f_bol_existeContactosConCodigoAcceso(ByVal p_str_idObjeto As String) As Boolean
    Function f_dtt_consultarFirmas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String) As DataTable
    Function f_img_FirmaStamp(ByVal p_obj_firma As Object, ByVal p_str_ruta As String) As Image
    Function f_str_crearFirma(ByVal p_str_idContacto As String, ByVal p_str_clave As String, ByVal p_bytV_imagen() As Byte) As String
End Interface

Public Interface IComentario
    Function f_str_crearComentario(ByVal p_int_id As Integer, ByVal p_str_codigo As String, ByVal p_str_comentario As String, ByVal p_str_titulo As String, ByVal p_bol_finalizado As Boolean,
                                   ByVal p_bol_sinRecordatorio As Boolean, ByVal p_int_idDocumento As Integer, ByVal p_lst_usuarios As List(Of Integer), ByVal p_int_idTarea As Integer,
                                   ByVal p_dat_fechaRecordar As Date, ByVal p_dat_fecha As Date, ByVal p_dat_fechaOrden As Date, ByVal p_int_idPadre As Integer, ByVal p_int_idContacto As Integer,
                                   ByVal p_int_relevante As Integer, Optional ByVal p_int_idContratoDetalleVisita As Integer = 0) As String
    Function f_str_crearComentario(ByVal p_int_id As Integer, ByVal p_bol_activo As Boolean, ByVal p_str_titulo As String, ByVal p_str_codigo As String, ByVal p_str_comentario As String,
                                   ByVal p_bol_recordar As Boolean, ByVal p_str_documento As String, ByVal p_str_usuario As String, ByVal p_int_idTarea As Integer, ByVal p_dat_fechaRecordar As Date,
                                   ByVal p_bol_cerrada As Boolean, ByVal p_int_idPadre As Integer, ByVal p_int_idContacto As Integer, ByVal p_str_documentoOrigen As String) As String
End Interface

Public Interface Isucursal
    Function f_str_sucursal(ByVal p_int_id As Integer, ByVal p_obj_idSucursalPadre As Object, ByVal p_int_idTercero As Integer, ByVal p_obj_idZona As Object, ByVal p_int_sinUso As Integer, ByVal p_int_idEstadoTercero As Integer,
                            ByVal p_str_sucursal As String, ByVal p_str_codigo As String, ByVal p_str_contacto As String, ByVal p_str_telefono As String, ByVal p_str_fax As String, ByVal p_str_email As String, ByVal p_str_direccion As String,
                            Optional ByVal p_bol_paraVenta As Boolean = False, Optional ByVal p_bol_paraSoporte As Boolean = False, Optional ByVal p_bol_paraAlquiler As Boolean = False,
                            Optional ByVal p_int_idAsesor As Integer = 0, Optional ByVal p_int_idTecnico As Integer = 0) As String
    Function f_str_crearCodigo(ByVal p_int_idSucursalPadre As Integer, ByVal p_int_idTercero As Integer) As String
    Function f_str_actualizarHijos(ByVal p_int_idSucursal As Integer) As String
End Interface

''' <summary>Contacto de un tercero (sin miembros usados por el sitio).</summary>
Public Interface IContacto
End Interface

Public NotInheritable Class FServiciosPlantillas
    Private Sub New()
    End Sub
    Public Shared Function getServiciosPlantillas(ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_tecnico As Integer) As IServiciosPlantillas
        Return New ServiciosPlantillas(p_str_eid, p_int_tecnico)
    End Function
End Class

Public NotInheritable Class FServicios
    Private Sub New()
    End Sub
    Public Shared Function getServicios(ByVal p_str_eid As String, Optional ByVal p_str_uid As String = "", Optional ByVal p_int_tecnico As Integer = 0) As IServicios
        Return New Servicios(p_str_eid, p_int_tecnico)
    End Function
End Class

Public NotInheritable Class FabricaDiarioTecnico
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerDiario(ByVal p_int_usuario As Object, ByVal p_str_eid As String, ByVal p_str_uid As String) As IDiarioTecnico
        Return New DiarioTecnico(f_int_valor(p_int_usuario), p_str_eid, p_str_uid)
    End Function
End Class

Public NotInheritable Class FabricaFirmas
    Private Sub New()
    End Sub
    Public Shared Function f_obj_obtenerFirma(ByVal p_str_eid As String, ByVal p_int_usuario As Object) As IFirmas
        Return New Firmas(p_str_eid, f_int_valor(p_int_usuario))
    End Function
End Class

Public NotInheritable Class FabricaComentario
    Private Sub New()
    End Sub
    Public Shared Function f_str_crearComentario(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As IComentario
        Return New Comentario(p_int_usuario, p_str_eid)
    End Function
End Class

Public NotInheritable Class Fabricasucursal
    Private Sub New()
    End Sub
    Public Shared Function obtenerSucursal(ByVal p_int_usuario As Integer, ByVal p_str_eid As String) As Isucursal
        Return New Sucursal(p_int_usuario, p_str_eid)
    End Function
End Class

Public NotInheritable Class FabricaEvaluacion
    Private Sub New()
    End Sub
    Public Shared Function f_obtenerEvaluacion(ByVal p_int_usuario As Integer, ByVal p_str_uid As String, ByVal p_str_eid As String) As Evaluacion
        Return New Evaluacion(p_str_eid)
    End Function
End Class

''' <summary>Plantillas de listas de chequeo para la aplicación de técnicos.</summary>
Public Class ServiciosPlantillas
    Implements IServiciosPlantillas

    Private ReadOnly m_str_eid As String
    Private ReadOnly m_int_tecnico As Integer

    Public Sub New(ByVal p_str_eid As String, ByVal p_int_tecnico As Integer)
        m_str_eid = p_str_eid
        m_int_tecnico = p_int_tecnico
    End Sub

    ''' <summary>Atributos de la lista de chequeo (id, atributo, idSeccion, tipo, obligatorio, orden, valor por defecto), en orden.</summary>
    Public Function obtenerPlantilla(ByVal p_int_idPlantilla As Object) As DataTable Implements IServiciosPlantillas.obtenerPlantilla
        Return f_dtt_consultar("select a.id, a.atributo, a.atributo_codigo, a.id_seccionAtributo idSeccion, a.id_tipoAtributo tipo, a.esObligatorio, pa.orden, pa.valorDefecto " &
                               "from cat_pruebaCheckList_atributo pa inner join cat_atributo a on a.id = pa.id_atributo " &
                               "where pa.active = 1 and a.active = 1 and pa.id_pruebaCheckList = @plantilla order by pa.orden, a.id", "@plantilla", f_int_valor(p_int_idPlantilla))
    End Function

    ''' <summary>Listas de chequeo activas cuyo nombre o código contiene el texto.</summary>
    Public Function buscarPlantillas(ByVal p_str_texto As String) As DataTable Implements IServiciosPlantillas.buscarPlantillas
        Return f_dtt_consultar("select id, pruebaCheckList plantilla, pruebaCheckList_codigo codigo from cat_pruebaCheckList " &
                               "where active = 1 and (pruebaCheckList like @texto or pruebaCheckList_codigo like @texto) order by pruebaCheckList",
                               "@texto", "%" & If(p_str_texto, "") & "%")
    End Function
    Public ReadOnly Property modelosEquipo As DataTable Implements IServiciosPlantillas.modelosEquipo
        Get
            Return f_dtt_consultar("select c.id, c.catalogo modelo, c.catalogo_codigo codigo from cat_catalogo c inner join `cat_catalogo.equipo` e on e.id = c.id where c.active = 1 order by c.catalogo")
        End Get
    End Property
    ''' <summary>
    ''' Opciones de los atributos de la lista de chequeo; checked = 1 en las que son el valor por defecto del atributo
    ''' en la lista (por id o por texto de la opción).
    ''' </summary>
    Public Function obtenerAtributoOpcionAtributo_checked(ByVal p_str_idPlantilla As String) As DataTable Implements IServiciosPlantillas.obtenerAtributoOpcionAtributo_checked
        Dim l_dtt As DataTable = f_dtt_consultar("select o.id, o.opcionAtributo, o.id_atributo, o.orden, pa.valorDefecto from cat_pruebaCheckList_atributo pa " &
                                                 "inner join equ_opcionAtributo o on o.id_atributo = pa.id_atributo and o.active = 1 " &
                                                 "where pa.active = 1 and pa.id_pruebaCheckList = @plantilla order by o.id_atributo, o.orden, o.id", "@plantilla", f_int_valor(p_str_idPlantilla))
        l_dtt.Columns.Add("checked", GetType(Integer))
        For Each l_drw As DataRow In l_dtt.Rows
            Dim l_strV_defecto() As String = Miscelanea.f_strV_crearLista(f_str_valor(l_drw("valorDefecto")))
            l_drw("checked") = If(l_strV_defecto.Contains(f_str_valor(l_drw("id"))) OrElse l_strV_defecto.Contains(f_str_valor(l_drw("opcionAtributo"))), 1, 0)
        Next
        l_dtt.Columns.Remove("valorDefecto")
        Return l_dtt
    End Function
    ''' <summary>
    ''' Equipos de la sucursal a los que se puede replicar el valor de un atributo de la lista de chequeo: los de la
    ''' sucursal cuyo modelo tiene la lista, con el último valor registrado del atributo en esa lista (valor, id de la
    ''' opción y fecha; vacíos si no tiene).
    ''' </summary>
    Public Function obtenerAtributosAReplicar(ByVal p_str_idPlantilla As String, ByVal p_str_idAtributo As String, ByVal p_str_idSucursal As String) As DataTable Implements IServiciosPlantillas.obtenerAtributosAReplicar
        Return f_dtt_consultar("select e.id id_equipo, e.equipo, e.equipo_serial serial, @atributo id_atributo, " &
                               "(select ea.equipoAtributo from equ_equipoAtributo ea where ea.active = 1 and ea.id_equipo = e.id and ea.id_atributo = @atributo and ea.id_pruebaCheckList = @plantilla order by ea.fecha_ff desc, ea.id desc limit 1) valor, " &
                               "(select ea.id_opcionAtributo from equ_equipoAtributo ea where ea.active = 1 and ea.id_equipo = e.id and ea.id_atributo = @atributo and ea.id_pruebaCheckList = @plantilla order by ea.fecha_ff desc, ea.id desc limit 1) id_opcionAtributo, " &
                               "(select ea.fecha_ff from equ_equipoAtributo ea where ea.active = 1 and ea.id_equipo = e.id and ea.id_atributo = @atributo and ea.id_pruebaCheckList = @plantilla order by ea.fecha_ff desc, ea.id desc limit 1) fecha " &
                               "from equ_equipo e where e.active = 1 and e.id_sucursal = @sucursal " &
                               "and exists (select 1 from `cat_catalogo.equipo_pruebaCheckList` m where m.active = 1 and m.`id_catalogo.equipo` = e.`id_catalogo.equipo` and m.id_pruebachecklist = @plantilla) " &
                               "and exists (select 1 from cat_pruebaCheckList_atributo pa where pa.active = 1 and pa.id_pruebaCheckList = @plantilla and pa.id_atributo = @atributo) order by e.equipo, e.id",
                               "@plantilla", f_int_valor(p_str_idPlantilla), "@atributo", f_int_valor(p_str_idAtributo), "@sucursal", f_int_valor(p_str_idSucursal))
    End Function

    ''' <summary>
    ''' Listas de chequeo de los modelos de los equipos de la sucursal, en JSON: arreglo de {id, plantilla, codigo,
    ''' equipos: [id], atributos: [{id, atributo, tipo, obligatorio, orden, valorDefecto, opciones: [{id, opcion}]}]}.
    ''' </summary>
    Public Function plantillaLtc(ByVal p_str_idSucursal As String) As String Implements IServiciosPlantillas.plantillaLtc
        Dim l_int_sucursal As Integer = f_int_valor(p_str_idSucursal)
        Dim l_lst_plantillas As New List(Of Dictionary(Of String, Object))
        For Each l_drw As DataRow In f_dtt_consultar("select distinct p.id, p.pruebaCheckList, p.pruebaCheckList_codigo from cat_pruebaCheckList p " &
                                                     "inner join `cat_catalogo.equipo_pruebaCheckList` m on m.id_pruebachecklist = p.id and m.active = 1 " &
                                                     "inner join equ_equipo e on e.`id_catalogo.equipo` = m.`id_catalogo.equipo` and e.active = 1 and e.id_sucursal = @sucursal " &
                                                     "where p.active = 1 order by p.pruebaCheckList, p.id", "@sucursal", l_int_sucursal).Rows
            Dim l_int_plantilla As Integer = f_int_valor(l_drw("id"))
            Dim l_lst_equipos As New List(Of Integer)
            For Each l_drw_equipo As DataRow In f_dtt_consultar("select e.id from equ_equipo e inner join `cat_catalogo.equipo_pruebaCheckList` m on m.`id_catalogo.equipo` = e.`id_catalogo.equipo` and m.active = 1 " &
                                                                "where e.active = 1 and e.id_sucursal = @sucursal and m.id_pruebachecklist = @plantilla order by e.id", "@sucursal", l_int_sucursal, "@plantilla", l_int_plantilla).Rows
                If Not l_lst_equipos.Contains(f_int_valor(l_drw_equipo("id"))) Then l_lst_equipos.Add(f_int_valor(l_drw_equipo("id")))
            Next
            Dim l_lst_atributos As New List(Of Dictionary(Of String, Object))
            For Each l_drw_atributo As DataRow In obtenerPlantilla(l_int_plantilla).Rows
                Dim l_lst_opciones As New List(Of Dictionary(Of String, Object))
                For Each l_drw_opcion As DataRow In f_dtt_consultar("select id, opcionAtributo from equ_opcionAtributo where active = 1 and id_atributo = @atributo order by orden, id", "@atributo", f_int_valor(l_drw_atributo("id"))).Rows
                    l_lst_opciones.Add(New Dictionary(Of String, Object) From {{"id", f_int_valor(l_drw_opcion("id"))}, {"opcion", f_str_valor(l_drw_opcion("opcionAtributo"))}})
                Next
                l_lst_atributos.Add(New Dictionary(Of String, Object) From {{"id", f_int_valor(l_drw_atributo("id"))}, {"atributo", f_str_valor(l_drw_atributo("atributo"))},
                                                                            {"tipo", f_int_valor(l_drw_atributo("tipo"))}, {"obligatorio", f_bol_valor(l_drw_atributo("esObligatorio"))},
                                                                            {"orden", f_int_valor(l_drw_atributo("orden"))}, {"valorDefecto", f_str_valor(l_drw_atributo("valorDefecto"))},
                                                                            {"opciones", l_lst_opciones}})
            Next
            l_lst_plantillas.Add(New Dictionary(Of String, Object) From {{"id", l_int_plantilla}, {"plantilla", f_str_valor(l_drw("pruebaCheckList"))},
                                                                         {"codigo", f_str_valor(l_drw("pruebaCheckList_codigo"))}, {"equipos", l_lst_equipos}, {"atributos", l_lst_atributos}})
        Next
        Return Newtonsoft.Json.JsonConvert.SerializeObject(l_lst_plantillas)
    End Function
    ''' <summary>Sucursales activas.</summary>
    Public ReadOnly Property sucursales As DataTable Implements IServiciosPlantillas.sucursales
        Get
            Return f_dtt_consultar("select id, sucursal, sucursal_codigo codigo from ter_sucursal where active = 1 order by sucursal")
        End Get
    End Property
End Class

''' <summary>Servicios de la aplicación de técnicos (bandeja, actividades, lista de chequeo, repuestos).</summary>
Public Class Servicios
    Implements IServicios

    Private ReadOnly m_str_eid As String
    Private ReadOnly m_int_tecnico As Integer

    Public Sub New(ByVal p_str_eid As String, ByVal p_int_tecnico As Integer)
        m_str_eid = p_str_eid
        m_int_tecnico = p_int_tecnico
    End Sub

    ''' <summary>
    ''' Actividades de la orden de trabajo por reportar (ítems cuyo catálogo es una actividad); si la programación tiene
    ''' actividad, solo esa.
    ''' </summary>
    Public Function actividadesReportar(ByVal p_int_idOt As Integer, ByVal p_int_idProgramacion As Integer) As DataTable Implements IServicios.actividadesReportar
        Dim l_int_actividad As Integer = 0
        If p_int_idProgramacion > 0 Then
            l_int_actividad = f_int_valor(f_obj_escalar("select `id_catalogo.actividad` from ort_programacion where id = @id", "@id", p_int_idProgramacion))
        End If
        Return f_dtt_consultar("select i.id, i.id_catalogo, i.itemDocumento actividad, i.cantidadPlaneado, i.cantidadEjecutado from doc_itemDocumento i " &
                               "inner join `cat_catalogo.actividad` a on a.id = i.id_catalogo where i.active = 1 and i.id_documento = @ot and (@actividad = 0 or i.id_catalogo = @actividad) order by i.id",
                               "@ot", p_int_idOt, "@actividad", l_int_actividad)
    End Function

    ''' <summary>
    ''' Programaciones del técnico sin reporte técnico (o la indicada), con su orden de trabajo, equipo y sucursal, por fecha.
    ''' </summary>
    Public Function bandejaServicios(ByVal p_int_idProgramacion As Integer) As DataTable Implements IServicios.bandejaServicios
        Return f_dtt_consultar("select p.id id_programacion, p.`id_documento.ot` id_ot, d.prefijo, d.documento_numero, p.desde_fh, p.duracion, p.comentario, " &
                               "o.id_equipo, e.equipo, e.equipo_serial, o.id_sucursal, s.sucursal, s.Direccion direccion, d.id_tercero_cliente " &
                               "from ort_programacion p inner join doc_documento d on d.id = p.`id_documento.ot` " &
                               "left join `doc_documento.ot` o on o.id = d.id left join equ_equipo e on e.id = o.id_equipo left join ter_sucursal s on s.id = o.id_sucursal " &
                               "where p.active = 1 and p.id_usuario = @tecnico and coalesce(p.id_reporteTecnico, 0) = 0 and (@programacion = 0 or p.id = @programacion) " &
                               "order by p.desde_fh", "@tecnico", m_int_tecnico, "@programacion", p_int_idProgramacion)
    End Function
    ''' <summary>
    ''' Lista de chequeo de la orden de trabajo: los atributos de las listas ligadas a la orden
    ''' (doc_documento.ot_pruebaCheckList), en orden, con el valor ya registrado para la orden y su equipo (si hay).
    ''' </summary>
    Public Function listaChequeo(ByVal p_int_idOt As Integer) As DataTable Implements IServicios.listaChequeo
        Return f_dtt_consultar("select p.id id_pruebaCheckList, p.pruebaCheckList plantilla, a.id id_atributo, a.atributo, a.id_tipoAtributo tipo, a.esObligatorio, a.id_seccionAtributo idSeccion, pa.orden, pa.valorDefecto, " &
                               "(select ea.equipoAtributo from equ_equipoAtributo ea where ea.active = 1 and ea.`id_documento.ot` = ol.`id_documento.ot` and ea.id_atributo = a.id and ea.id_pruebaCheckList = p.id order by ea.id desc limit 1) valor, " &
                               "(select ea.id_opcionAtributo from equ_equipoAtributo ea where ea.active = 1 and ea.`id_documento.ot` = ol.`id_documento.ot` and ea.id_atributo = a.id and ea.id_pruebaCheckList = p.id order by ea.id desc limit 1) id_opcionAtributo, " &
                               "o.id_equipo from `doc_documento.ot_pruebaCheckList` ol inner join cat_pruebaCheckList p on p.id = ol.id_pruebaCheckList and p.active = 1 " &
                               "inner join cat_pruebaCheckList_atributo pa on pa.id_pruebaCheckList = p.id and pa.active = 1 inner join cat_atributo a on a.id = pa.id_atributo and a.active = 1 " &
                               "left join `doc_documento.ot` o on o.id = ol.`id_documento.ot` " &
                               "where ol.active = 1 and ol.`id_documento.ot` = @ot order by p.id, pa.orden, a.id", "@ot", p_int_idOt)
    End Function
    ''' <summary>Repuestos planeados en la orden de trabajo.</summary>
    Public Function repuestosSugeridos(ByVal p_int_idOt As Integer) As DataTable Implements IServicios.repuestosSugeridos
        Return f_dtt_consultar("select i.id, i.id_catalogo, i.itemDocumento repuesto, i.cantidadPlaneado cantidad from doc_itemDocumento i " &
                               "inner join `cat_catalogo.repuesto` r on r.id = i.id_catalogo where i.active = 1 and i.id_documento = @ot order by i.id", "@ot", p_int_idOt)
    End Function
End Class

''' <summary>
''' Diario técnico: el reporte técnico (ort_reporteTecnico) de las órdenes de trabajo y una programación
''' (ort_programacion) por orden, técnico y actividad, ligada al reporte, con la fecha y la duración reportadas.
''' Técnicos por id o por usuario; actividades por id o por código de inventario del catálogo; órdenes por id.
''' </summary>
Public Class DiarioTecnico
    Implements IDiarioTecnico

    Private ReadOnly m_int_usuario As Integer
    Private ReadOnly m_str_eid As String
    Private ReadOnly m_str_uid As String
    ' Tipo de las programaciones de un reporte (ort_tipoProgramacion "Reportado"), el que leen las páginas del reporte técnico.
    Private Const TIPO_REPORTADA As Integer = 6

    Public Sub New(ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
        m_int_usuario = p_int_usuario
        m_str_eid = p_str_eid
        m_str_uid = p_str_uid
    End Sub

    ''' <summary>Reporte desde el formulario del técnico (textos con su versión enriquecida). "exitoso|id" o el error.</summary>
    Public Function f_str_crearReporteTecnico(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                              ByVal p_tup_trabajos As (Texto As String, TextoEnriquecido As String), ByVal p_tup_recomendaciones As (Texto As String, TextoEnriquecido As String),
                                              ByVal p_tup_diagnostico As (Texto As String, TextoEnriquecido As String), ByVal p_tup_compromisos As (Texto As String, TextoEnriquecido As String),
                                              ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_int_idProgramacion As Integer,
                                              ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String, Optional ByVal p_bol_notificar As Boolean = True) As String Implements IDiarioTecnico.f_str_crearReporteTecnico
        Dim l_int_id As Integer
        Dim l_str_error As String = f_str_registrarReporte(p_arr_ots, p_arr_actividades, p_arr_tecnicos, p_dat_inicio, p_dbl_duracion,
                                                           {p_tup_trabajos, p_tup_recomendaciones, p_tup_diagnostico, p_tup_compromisos}, p_str_codigo, "", p_str_comentario, p_int_idProgramacion, l_int_id)
        If l_str_error <> "" Then Return respuesta.fallo.ToString() & "|" & l_str_error
        Return respuesta.exitoso.ToString() & "|" & l_int_id
    End Function

    ''' <summary>Reporte desde la aplicación móvil o los temparios (textos planos). "ok|id" o el error.</summary>
    Public Function f_str_crearReporteTecnico(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                              ByVal p_str_trabajos As String, ByVal p_str_recomendaciones As String, ByVal p_str_compromisos As String,
                                              ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_str_numero As String,
                                              ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String, Optional ByVal p_int_idProgramacion As Integer = 0, Optional ByVal p_bol_notificar As Boolean = True) As String Implements IDiarioTecnico.f_str_crearReporteTecnico
        Dim l_int_id As Integer
        Dim l_str_error As String = f_str_registrarReporte(p_arr_ots, p_arr_actividades, p_arr_tecnicos, p_dat_inicio, p_dbl_duracion,
                                                           {(p_str_trabajos, ""), (p_str_recomendaciones, ""), ("", ""), (p_str_compromisos, "")}, p_str_codigo, p_str_numero, p_str_comentario, p_int_idProgramacion, l_int_id)
        If l_str_error <> "" Then Return l_str_error
        Return "ok|" & l_int_id
    End Function

    ''' <summary>
    ''' Reporte con control de tiempos: si uno de los técnicos ya tiene en la orden una programación reportada a la misma
    ''' hora, devuelve "multiple|id del reporte" para editarlo; si se cruza con otra programación reportada del técnico,
    ''' "fallo|cruceHorario|: técnico". Si no, crea el reporte y devuelve también "multiple|id": el formulario completa
    ''' en él lo demás (diagnóstico, número, duración) como en una edición.
    ''' </summary>
    Public Function f_str_crearReporteTecnicoConControlTiempos(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                                               ByVal p_tup_trabajos As (Texto As String, TextoEnriquecido As String), ByVal p_tup_recomendaciones As (Texto As String, TextoEnriquecido As String),
                                                               ByVal p_tup_compromisos As (Texto As String, TextoEnriquecido As String), ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean,
                                                               ByVal p_str_numero1 As String, ByVal p_str_numero2 As String, ByVal p_str_comentario As String, ByVal p_str_latitud As String, ByVal p_str_longitud As String) As String Implements IDiarioTecnico.f_str_crearReporteTecnicoConControlTiempos
        Dim l_lst_tecnicos As List(Of Integer) = f_lst_tecnicos(p_arr_tecnicos)
        Dim l_lst_ots As List(Of Integer) = f_lst_ots(p_arr_ots)
        Dim l_dat_fin As Date = p_dat_inicio.AddHours(Math.Max(p_dbl_duracion, 0))
        For Each l_int_tecnico As Integer In l_lst_tecnicos
            For Each l_drw As DataRow In f_dtt_consultar("select id_reporteTecnico, `id_documento.ot` ot, desde_fh, duracion from ort_programacion where active = 1 and id_usuario = @tecnico " &
                                                         "and coalesce(id_reporteTecnico, 0) > 0 and desde_fh < @fin and desde_fh >= @desdeDia", "@tecnico", l_int_tecnico, "@fin", l_dat_fin, "@desdeDia", p_dat_inicio.Date).Rows
                Dim l_dat_desde As Date = CDate(l_drw("desde_fh"))
                If l_dat_desde = p_dat_inicio AndAlso l_lst_ots.Contains(f_int_valor(l_drw("ot"))) Then
                    Return respuesta.multiple.ToString() & "|" & f_int_valor(l_drw("id_reporteTecnico"))
                End If
                If l_dat_desde.AddHours(f_dbl_valor(l_drw("duracion"))) > p_dat_inicio Then
                    Return respuesta.fallo.ToString() & "|cruceHorario|: " & f_str_valor(f_obj_escalar("select usuario from seg_usuario where id = @id", "@id", l_int_tecnico))
                End If
            Next
        Next
        Dim l_int_id As Integer
        Dim l_str_error As String = f_str_registrarReporte(p_arr_ots, p_arr_actividades, p_arr_tecnicos, p_dat_inicio, p_dbl_duracion,
                                                           {p_tup_trabajos, p_tup_recomendaciones, ("", ""), p_tup_compromisos}, "",
                                                           If(String.IsNullOrEmpty(p_str_numero1), p_str_numero2, p_str_numero1), p_str_comentario, 0, l_int_id)
        If l_str_error <> "" Then Return respuesta.fallo.ToString() & "|errorGuardar|: " & l_str_error
        Return respuesta.multiple.ToString() & "|" & l_int_id
    End Function

    ''' <summary>Reporte de un servicio (con canal de servicio). "exitoso|id" o el error.</summary>
    Public Function f_str_crearReporteTecnicoServ(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                                  ByVal p_obj_trabajos As Object, ByVal p_obj_recomendaciones As Object, ByVal p_obj_diagnostico As Object, ByVal p_obj_compromisos As Object,
                                                  ByVal p_bol_recordarRecomendaciones As Boolean, ByVal p_bol_recordarCompromisos As Boolean, ByVal p_str_codigo As String, ByVal p_str_numero As String, ByVal p_str_comentario As String,
                                                  ByVal p_str_latitud As String, ByVal p_str_longitud As String, ByVal p_str_canal As String, ByVal p_bol_notificar As Boolean) As String Implements IDiarioTecnico.f_str_crearReporteTecnicoServ
        Dim l_int_id As Integer
        Dim l_str_error As String = f_str_registrarReporte(p_arr_ots, p_arr_actividades, p_arr_tecnicos, p_dat_inicio, p_dbl_duracion,
                                                           {f_tup_texto(p_obj_trabajos), f_tup_texto(p_obj_recomendaciones), f_tup_texto(p_obj_diagnostico), f_tup_texto(p_obj_compromisos)},
                                                           p_str_codigo, p_str_numero, p_str_comentario, 0, l_int_id)
        If l_str_error <> "" Then Return respuesta.fallo.ToString() & "|" & l_str_error
        Return respuesta.exitoso.ToString() & "|" & l_int_id
    End Function

    ' Texto y texto enriquecido de una tupla (Texto, TextoEnriquecido) o de un texto plano.
    Private Shared Function f_tup_texto(ByVal p_obj As Object) As (Texto As String, TextoEnriquecido As String)
        If p_obj Is Nothing Then Return ("", "")
        If TypeOf p_obj Is ValueTuple(Of String, String) Then Return CType(p_obj, ValueTuple(Of String, String))
        Return (CStr(p_obj), "")
    End Function

    Private Shared Function f_lst_ots(ByVal p_arr As ArrayList) As List(Of Integer)
        Dim l_lst As New List(Of Integer)
        If p_arr IsNot Nothing Then
            For Each l_obj As Object In p_arr
                Dim l_int As Integer = f_int_valor(l_obj)
                If Not l_lst.Contains(l_int) Then l_lst.Add(l_int)
            Next
        End If
        Return l_lst
    End Function

    ' Técnicos por id (número) o por usuario (seg_usuario.usuario); los que no existen se omiten.
    Private Shared Function f_lst_tecnicos(ByVal p_arr As ArrayList) As List(Of Integer)
        Dim l_lst As New List(Of Integer)
        If p_arr Is Nothing Then Return l_lst
        For Each l_obj As Object In p_arr
            Dim l_int As Integer = 0
            If TypeOf l_obj Is String Then
                l_int = f_int_valor(f_obj_escalar("select id from seg_usuario where usuario = @usuario and active = 1", "@usuario", CStr(l_obj).Trim()))
            End If
            If l_int = 0 AndAlso IsNumeric(l_obj) Then
                l_int = f_int_valor(f_obj_escalar("select id from seg_usuario where id = @id and active = 1", "@id", CInt(l_obj)))
            End If
            If l_int > 0 AndAlso Not l_lst.Contains(l_int) Then l_lst.Add(l_int)
        Next
        Return l_lst
    End Function

    ' Actividades por código de inventario o id del catálogo de actividades; las demás (p. ej. "SAMMVF") no cuentan.
    Private Shared Function f_lst_actividades(ByVal p_arr As ArrayList) As List(Of Integer)
        Dim l_lst As New List(Of Integer)
        If p_arr Is Nothing Then Return l_lst
        For Each l_obj As Object In p_arr
            Dim l_str As String = If(l_obj Is Nothing, "", CStr(l_obj).Trim())
            If l_str = "" Then Continue For
            Dim l_int As Integer = f_int_valor(f_obj_escalar("select c.id from cat_catalogo c inner join `cat_catalogo.actividad` a on a.id = c.id where c.codigoInventario = @codigo order by c.id", "@codigo", l_str))
            If l_int = 0 AndAlso IsNumeric(l_str) Then
                l_int = f_int_valor(f_obj_escalar("select id from `cat_catalogo.actividad` where id = @id", "@id", CInt(l_str)))
            End If
            If l_int > 0 AndAlso Not l_lst.Contains(l_int) Then l_lst.Add(l_int)
        Next
        Return l_lst
    End Function

    ' Crea el reporte y sus programaciones. Devuelve "" (y el id) o el error.
    Private Function f_str_registrarReporte(ByVal p_arr_ots As ArrayList, ByVal p_arr_actividades As ArrayList, ByVal p_arr_tecnicos As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double,
                                            ByVal p_tupV_textos() As (Texto As String, TextoEnriquecido As String), ByVal p_str_codigo As String, ByVal p_str_numero As String,
                                            ByVal p_str_comentario As String, ByVal p_int_idProgramacion As Integer, ByRef p_int_id As Integer) As String
        Dim l_lst_tecnicos As List(Of Integer) = f_lst_tecnicos(p_arr_tecnicos)
        If l_lst_tecnicos.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionUsuario")
        If p_dbl_duracion < 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "duracionInvalida")
        Dim l_lst_ots As List(Of Integer) = f_lst_ots(p_arr_ots)
        If l_lst_ots.Count = 0 Then l_lst_ots.Add(0)
        Dim l_lst_actividades As List(Of Integer) = f_lst_actividades(p_arr_actividades)
        If l_lst_actividades.Count = 0 Then l_lst_actividades.Add(0)
        Try
            Dim l_str_numero As String = If(p_str_numero, "").Trim()
            If l_str_numero = "" Then
                Dim l_int_mayor As Integer = 0
                For Each l_drw As DataRow In f_dtt_consultar("select numero from ort_reporteTecnico where numero is not null").Rows
                    Dim l_int As Integer
                    If Integer.TryParse(f_str_valor(l_drw(0)), l_int) AndAlso l_int > l_int_mayor Then l_int_mayor = l_int
                Next
                l_str_numero = CStr(l_int_mayor + 1)
            End If
            p_int_id = f_int_insertar("insert into ort_reporteTecnico (numero, reporteTecnico_codigo, reporteTecnico, trabajos, trabajos_enriquecido, recomendaciones, recomendaciones_enriquecido, " &
                                      "diagnostico, diagnostico_enriquecido, compromisos, compromisos_enriquecido, `id_documento.ot`, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                      "values (@numero, @codigo, @comentario, @trabajos, @trabajosE, @recomendaciones, @recomendacionesE, @diagnostico, @diagnosticoE, @compromisos, @compromisosE, @ot, " &
                                      "@eid, @uid, 1, @fecha, @fecha, @usuario, @usuario)",
                                      "@numero", l_str_numero, "@codigo", If(p_str_codigo, ""), "@comentario", If(p_str_comentario, ""),
                                      "@trabajos", p_tupV_textos(0).Texto, "@trabajosE", p_tupV_textos(0).TextoEnriquecido, "@recomendaciones", p_tupV_textos(1).Texto, "@recomendacionesE", p_tupV_textos(1).TextoEnriquecido,
                                      "@diagnostico", p_tupV_textos(2).Texto, "@diagnosticoE", p_tupV_textos(2).TextoEnriquecido, "@compromisos", p_tupV_textos(3).Texto, "@compromisosE", p_tupV_textos(3).TextoEnriquecido,
                                      "@ot", l_lst_ots(0), "@eid", m_str_eid, "@uid", m_str_uid, "@fecha", Now, "@usuario", m_int_usuario)
            Dim l_dbl_duracion As Double = p_dbl_duracion / l_lst_actividades.Count
            Dim l_bol_programacionUsada As Boolean = p_int_idProgramacion <= 0
            For Each l_int_ot As Integer In l_lst_ots
                For Each l_int_tecnico As Integer In l_lst_tecnicos
                    For Each l_int_actividad As Integer In l_lst_actividades
                        If Not l_bol_programacionUsada Then
                            ' La programación de la que viene el reporte queda reportada con la actividad, la fecha y la duración reales.
                            f_int_ejecutar("update ort_programacion set id_reporteTecnico = @reporte, id_tipoProgramacion = @tipo, `id_catalogo.actividad` = @actividad, desde_fh = @desde, duracion = @duracion, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                                           "@reporte", p_int_id, "@tipo", TIPO_REPORTADA, "@actividad", l_int_actividad, "@desde", p_dat_inicio, "@duracion", l_dbl_duracion, "@fecha", Now, "@usuario", m_int_usuario, "@id", p_int_idProgramacion)
                            l_bol_programacionUsada = True
                            Continue For
                        End If
                        f_int_ejecutar("insert into ort_programacion (`id_documento.ot`, id_usuario, `id_catalogo.actividad`, desde_fh, duracion, id_reporteTecnico, id_tipoProgramacion, comentario, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                       "values (@ot, @tecnico, @actividad, @desde, @duracion, @reporte, @tipo, @comentario, @eid, @uid, 1, @fecha, @fecha, @usuario, @usuario)",
                                       "@ot", l_int_ot, "@tecnico", l_int_tecnico, "@actividad", l_int_actividad, "@desde", p_dat_inicio, "@duracion", l_dbl_duracion, "@reporte", p_int_id, "@tipo", TIPO_REPORTADA,
                                       "@comentario", If(p_str_comentario, ""), "@eid", m_str_eid, "@uid", m_str_uid, "@fecha", Now, "@usuario", m_int_usuario)
                    Next
                Next
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Tras reportar, la orden de trabajo avanza de estado: al estado destino que su subtipo permite desde el estado
    ''' actual (doc_estadoTipoDocumento_subtipoDocumento), o si el subtipo no define pasos, al siguiente estado de su tipo
    ''' por orden. Nunca pasa sola a cerrada (CER) ni cancelada (CAN), ni sale de ellas. Queda en el histórico
    ''' (doc_documento_estadoTipoDocumento). Devuelve el código del estado nuevo, o "" si no cambió.
    ''' </summary>
    Public Function f_cambiarEstado(ByVal p_int_idOt As Integer) As String Implements IDiarioTecnico.f_cambiarEstado
        Dim l_dtt_ot As DataTable = f_dtt_consultar("select d.id_subtipoDocumento, d.id_tipoDocumento, d.id_estadoTipoDocumento, e.estadoTipoDocumento_codigo, coalesce(e.orden, 0) orden " &
                                                    "from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @id and d.active = 1", "@id", p_int_idOt)
        If l_dtt_ot.Rows.Count = 0 Then Return ""
        Dim l_drw As DataRow = l_dtt_ot.Rows(0)
        Dim l_str_actual As String = f_str_valor(l_drw("estadoTipoDocumento_codigo")).ToUpperInvariant()
        If l_str_actual = "CER" OrElse l_str_actual = "CAN" Then Return ""
        Dim l_dtt_destino As DataTable = f_dtt_consultar("select e.id, e.estadoTipoDocumento_codigo from doc_estadoTipoDocumento_subtipoDocumento x " &
                                                         "inner join doc_estadoTipoDocumento e on e.id = x.id_estadotipodocumento_destino and e.active = 1 " &
                                                         "where x.active = 1 and x.id_subtipodocumento = @subtipo and x.id_estadotipodocumento = @actual " &
                                                         "and upper(coalesce(e.estadoTipoDocumento_codigo, '')) not in ('CER', 'CAN') and e.id <> @actual order by e.orden, e.id",
                                                         "@subtipo", f_int_valor(l_drw("id_subtipoDocumento")), "@actual", f_int_valor(l_drw("id_estadoTipoDocumento")))
        If l_dtt_destino.Rows.Count = 0 AndAlso f_int_valor(f_obj_escalar("select count(*) from doc_estadoTipoDocumento_subtipoDocumento where active = 1 and id_subtipodocumento = @subtipo",
                                                                          "@subtipo", f_int_valor(l_drw("id_subtipoDocumento")))) = 0 Then
            l_dtt_destino = f_dtt_consultar("select id, estadoTipoDocumento_codigo from doc_estadoTipoDocumento where active = 1 and id_tipoDocumento = @tipo and coalesce(orden, 0) > @orden " &
                                            "and upper(coalesce(estadoTipoDocumento_codigo, '')) not in ('CER', 'CAN') order by orden, id",
                                            "@tipo", f_int_valor(l_drw("id_tipoDocumento")), "@orden", f_int_valor(l_drw("orden")))
        End If
        If l_dtt_destino.Rows.Count = 0 Then Return ""
        Dim l_int_estado As Integer = f_int_valor(l_dtt_destino.Rows(0)("id"))
        f_int_ejecutar("update doc_documento set id_estadoTipoDocumento = @estado, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                       "@estado", l_int_estado, "@fecha", Now, "@usuario", m_int_usuario, "@id", p_int_idOt)
        f_int_ejecutar("insert into doc_documento_estadoTipoDocumento (id_documento, id_estadoTipoDocumento, notas, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@id, @estado, @notas, @eid, @uid, 1, @fecha, @fecha, @usuario, @usuario)",
                       "@id", p_int_idOt, "@estado", l_int_estado, "@notas", "", "@eid", m_str_eid, "@uid", m_str_uid, "@fecha", Now, "@usuario", m_int_usuario)
        Return f_str_valor(l_dtt_destino.Rows(0)("estadoTipoDocumento_codigo"))
    End Function

    ''' <summary>Carpeta física de los archivos del sitio (archivos/ bajo la raíz de la aplicación).</summary>
    Friend Shared Function f_str_carpetaArchivos() As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "archivos")
    End Function

    ''' <summary>
    ''' Los archivos que el texto enriquecido del reporte (trabajos, compromisos, recomendaciones, diagnóstico) enlaza
    ''' desde la carpeta temporal (.../archivos/temp/archivo) pasan a la carpeta del reporte
    ''' (archivos/ort_reporteTecnico/id/) y los enlaces del texto se cambian a la nueva ruta. Un enlace a un archivo
    ''' temporal que ya no existe se deja como está. Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_moverArchivosTextoEnriquecido(ByVal p_obj_reporte As capadatos.samm_datos.ort_reporteTecnico) As String Implements IDiarioTecnico.f_str_moverArchivosTextoEnriquecido
        If p_obj_reporte Is Nothing Then Return ""
        Try
            Dim l_str_temporal As String = IO.Path.Combine(f_str_carpetaArchivos(), "temp")
            Dim l_str_destino As String = IO.Path.Combine(f_str_carpetaArchivos(), "ort_reporteTecnico", CStr(p_obj_reporte.a_int_id))
            Dim l_rgx As New System.Text.RegularExpressions.Regex("(?<=(src|href)\s*=\s*[""']?)([^""'\s>]*?/)archivos/temp/([^""'\s>/?#]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim l_fun_mover As Func(Of String, String) =
                Function(p_str_html As String) As String
                    If String.IsNullOrEmpty(p_str_html) Then Return p_str_html
                    Return l_rgx.Replace(p_str_html,
                        Function(p_obj_m As System.Text.RegularExpressions.Match) As String
                            Dim l_str_archivo As String = Uri.UnescapeDataString(p_obj_m.Groups(3).Value)
                            If l_str_archivo.Contains("..") OrElse l_str_archivo.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Return p_obj_m.Value
                            Dim l_str_origen As String = IO.Path.Combine(l_str_temporal, l_str_archivo)
                            Dim l_str_nuevo As String = IO.Path.Combine(l_str_destino, l_str_archivo)
                            If IO.File.Exists(l_str_origen) Then
                                IO.Directory.CreateDirectory(l_str_destino)
                                If IO.File.Exists(l_str_nuevo) Then IO.File.Delete(l_str_nuevo)
                                IO.File.Move(l_str_origen, l_str_nuevo)
                            ElseIf Not IO.File.Exists(l_str_nuevo) Then
                                Return p_obj_m.Value
                            End If
                            Return p_obj_m.Groups(2).Value & "archivos/ort_reporteTecnico/" & p_obj_reporte.a_int_id & "/" & p_obj_m.Groups(3).Value
                        End Function)
                End Function
            p_obj_reporte.a_str_trabajos_enriquecido = l_fun_mover(p_obj_reporte.a_str_trabajos_enriquecido)
            p_obj_reporte.a_str_compromisos_enriquecido = l_fun_mover(p_obj_reporte.a_str_compromisos_enriquecido)
            p_obj_reporte.a_str_recomendaciones_enriquecido = l_fun_mover(p_obj_reporte.a_str_recomendaciones_enriquecido)
            p_obj_reporte.a_str_diagnostico_enriquecido = l_fun_mover(p_obj_reporte.a_str_diagnostico_enriquecido)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>
''' Firmas (gen_firma) de objetos del sistema (tabla, idobjeto). Un contacto guarda su firma (tabla ter_contacto) y
''' su código de acceso (hash en ter_contacto.codigoAcceso); con ese código firma un objeto sin dibujar la firma.
''' Respuestas: "exito|id de la firma" o "fallo|motivo".
''' </summary>
Public Class Firmas
    Implements IFirmas

    Private Const c_str_tablaContacto As String = "ter_contacto"
    Private ReadOnly m_str_eid As String
    Private ReadOnly m_int_usuario As Integer

    Public Sub New(ByVal p_str_eid As String, ByVal p_int_usuario As Integer)
        m_str_eid = p_str_eid
        m_int_usuario = p_int_usuario
    End Sub

    ''' <summary>Firmas activas (con id_contacto para las de contactos) que cumplen el filtro del llamador.</summary>
    Public Function f_dtt_consultarFirmas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_campos As String) As DataTable Implements IFirmas.f_dtt_consultarFirmas
        Dim l_str_sql As String = "select " & f_str_campos(p_str_campos) & " from (select f.id, f.firma, f.firma_codigo, f.fecha_fh, f.idobjeto, f.tabla, f.eid, " &
                                  "case when f.tabla = '" & c_str_tablaContacto & "' then f.idobjeto else 0 end id_contacto from gen_firma f where f.active = 1) firmas where 1 = 1"
        If Not String.IsNullOrWhiteSpace(p_str_filtro) Then l_str_sql &= " and (" & p_str_filtro & ")"
        If Not String.IsNullOrWhiteSpace(p_str_orden) Then l_str_sql &= " order by " & p_str_orden
        Return f_dtt_consultar(l_str_sql)
    End Function

    ''' <summary>El cliente del documento tiene contactos activos con código de acceso para firmar.</summary>
    Public Function f_bol_existeContactosConCodigoAcceso(ByVal p_str_idObjeto As String) As Boolean Implements IFirmas.f_bol_existeContactosConCodigoAcceso
        If Not IsNumeric(p_str_idObjeto) Then Return False
        Return f_int_valor(f_obj_escalar("select count(*) from ter_contacto c inner join doc_documento d on d.id_tercero_cliente = c.id_tercero " &
                                         "where d.id = @id and c.active = 1 and coalesce(c.codigoAcceso, '') <> ''", "@id", CInt(p_str_idObjeto))) > 0
    End Function

    ''' <summary>
    ''' Firma el objeto con la imagen dibujada o, sin imagen, con la firma guardada del contacto cuyo código de acceso
    ''' es el dado. Un objeto se firma una sola vez.
    ''' </summary>
    Public Function f_str_firmarObjeto(ByVal p_obj_idObjeto As Object, ByVal p_str_tabla As String, ByVal p_str_codigoAcceso As String, Optional ByVal p_bytV_adjuntos() As Byte = Nothing) As String Implements IFirmas.f_str_firmarObjeto
        Dim l_int_id As Integer = f_int_valor(p_obj_idObjeto)
        If l_int_id <= 0 OrElse String.IsNullOrEmpty(p_str_tabla) Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        If f_int_valor(f_obj_escalar("select count(*) from gen_firma where active = 1 and tabla = @tabla and idobjeto = @id", "@tabla", p_str_tabla, "@id", l_int_id)) > 0 Then
            Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "objetoFirmado")
        End If
        Dim l_bytV_imagen() As Byte = p_bytV_adjuntos
        Dim l_str_nombre As String = p_str_tabla & " " & l_int_id
        If l_bytV_imagen Is Nothing OrElse l_bytV_imagen.Length = 0 Then
            If String.IsNullOrEmpty(p_str_codigoAcceso) Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaVacia")
            Dim l_dtt As DataTable = f_dtt_consultar("select c.id, c.contacto, f.archivobinario from ter_contacto c inner join gen_firma f on f.tabla = @tablaContacto and f.idobjeto = c.id and f.active = 1 " &
                                                     "where c.active = 1 and c.codigoAcceso = @codigo order by f.id desc",
                                                     "@tablaContacto", c_str_tablaContacto, "@codigo", New Criptografia().f_str_crearHASH(p_str_codigoAcceso))
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)("archivobinario")) Then
                Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")
            End If
            l_bytV_imagen = CType(l_dtt.Rows(0)("archivobinario"), Byte())
            l_str_nombre = f_str_valor(l_dtt.Rows(0)("contacto"))
        End If
        Return f_str_guardarFirma(p_str_tabla, l_int_id, l_str_nombre, l_bytV_imagen)
    End Function

    ''' <summary>Guarda la firma del contacto y su código de acceso (la clave). Un contacto tiene una sola firma.</summary>
    Public Function f_str_crearFirma(ByVal p_str_idContacto As String, ByVal p_str_clave As String, ByVal p_bytV_imagen() As Byte) As String Implements IFirmas.f_str_crearFirma
        If Not IsNumeric(p_str_idContacto) Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        Dim l_int_contacto As Integer = CInt(p_str_idContacto)
        If String.IsNullOrEmpty(p_str_clave) Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaVacia")
        If p_bytV_imagen Is Nothing OrElse p_bytV_imagen.Length = 0 Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "firmaVacia")
        If f_dtt_consultarFirmas("id_contacto = " & l_int_contacto, "", "id").Rows.Count > 0 Then
            Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioConFirma")
        End If
        Dim l_str_nombre As String = f_str_valor(f_obj_escalar("select contacto from ter_contacto where id = @id and active = 1", "@id", l_int_contacto))
        If l_str_nombre = "" Then Return respuesta.fallo.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "noSeleccionRegistro")
        Try
            f_int_ejecutar("update ter_contacto set codigoAcceso = @codigo, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id",
                           "@codigo", New Criptografia().f_str_crearHASH(p_str_clave), "@fecha", Now, "@usuario", m_int_usuario, "@id", l_int_contacto)
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
        Return f_str_guardarFirma(c_str_tablaContacto, l_int_contacto, l_str_nombre, p_bytV_imagen)
    End Function

    Private Function f_str_guardarFirma(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, ByVal p_str_nombre As String, ByVal p_bytV_imagen() As Byte) As String
        Try
            Dim l_int_id As Integer = f_int_insertar("insert into gen_firma (firma, firma_codigo, archivobinario, fecha_fh, idobjeto, tabla, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                     "values (@firma, @codigo, @imagen, @fecha, @id, @tabla, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                                                     "@firma", p_str_nombre, "@codigo", p_str_tabla & "_" & p_int_idObjeto, "@imagen", p_bytV_imagen, "@fecha", Now, "@id", p_int_idObjeto,
                                                     "@tabla", p_str_tabla, "@eid", m_str_eid, "@usuario", m_int_usuario)
            Return respuesta.exito.ToString() & "|" & l_int_id
        Catch ex As Exception
            Return respuesta.fallo.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Imagen de la firma con el sello (nombre y fecha de la firma) debajo; se guarda en la ruta dada (PNG).
    ''' </summary>
    Public Function f_img_FirmaStamp(ByVal p_obj_firma As Object, ByVal p_str_ruta As String) As Image Implements IFirmas.f_img_FirmaStamp
        Dim l_dtt As DataTable = f_dtt_consultar("select firma, fecha_fh, archivobinario from gen_firma where id = @id", "@id", CInt(p_obj_firma.a_int_id))
        If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)("archivobinario")) Then Return Nothing
        Dim l_str_sello As String = f_str_valor(l_dtt.Rows(0)("firma"))
        If Not IsDBNull(l_dtt.Rows(0)("fecha_fh")) Then l_str_sello &= " " & CDate(l_dtt.Rows(0)("fecha_fh")).ToString("yyyy-MM-dd HH:mm")
        Using l_obj_memoria As New IO.MemoryStream(CType(l_dtt.Rows(0)("archivobinario"), Byte()))
            Using l_img_firma As Image = Image.FromStream(l_obj_memoria)
                Dim l_int_alto As Integer = 20
                Dim l_bmp As New Bitmap(Math.Max(l_img_firma.Width, 200), l_img_firma.Height + l_int_alto)
                Using l_obj_grafico As Graphics = Graphics.FromImage(l_bmp)
                    l_obj_grafico.Clear(Color.White)
                    l_obj_grafico.DrawImage(l_img_firma, 0, 0, l_img_firma.Width, l_img_firma.Height)
                    Using l_obj_fuente As New Font(FontFamily.GenericSansSerif, 9)
                        l_obj_grafico.DrawString(l_str_sello, l_obj_fuente, Brushes.Black, 2, l_img_firma.Height + 2)
                    End Using
                End Using
                If Not String.IsNullOrEmpty(p_str_ruta) Then l_bmp.Save(p_str_ruta, Imaging.ImageFormat.Png)
                Return l_bmp
            End Using
        End Using
    End Function
End Class

''' <summary>
''' Comentarios (seguimientos) de documentos (doc_documentoComentario). Un comentario nuevo deja una fila por cada
''' usuario al que se envía (0 = sin destinatario), con el usuario que lo escribe como original; uno existente (id)
''' se actualiza. Sin recordatorio el comentario queda cerrado y sin fecha de recordar.
''' </summary>
Public Class Comentario
    Implements IComentario

    Private Shared ReadOnly m_dat_vacia As New Date(1900, 1, 1)
    Private ReadOnly m_int_usuario As Integer
    Private ReadOnly m_str_eid As String

    Public Sub New(ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
        m_int_usuario = p_int_usuario
        m_str_eid = p_str_eid
    End Sub

    ''' <summary>
    ''' Crea (p_int_id = 0) o actualiza un comentario. Orden de las páginas de comentarios y conversaciones:
    ''' código, texto, título (si está vacío se usa el texto), finalizado, sin recordatorio (cerrada), documento,
    ''' destinatarios, tarea, fecha de recordar, fecha del comentario, fecha de orden (1900 = la del comentario),
    ''' comentario padre (0 = inicia conversación), contacto, relevante (negativo = no relevante), visita de contrato.
    ''' Devuelve "" o el motivo por el que no se guardó.
    ''' </summary>
    Public Function f_str_crearComentario(ByVal p_int_id As Integer, ByVal p_str_codigo As String, ByVal p_str_comentario As String, ByVal p_str_titulo As String, ByVal p_bol_finalizado As Boolean,
                                          ByVal p_bol_sinRecordatorio As Boolean, ByVal p_int_idDocumento As Integer, ByVal p_lst_usuarios As List(Of Integer), ByVal p_int_idTarea As Integer,
                                          ByVal p_dat_fechaRecordar As Date, ByVal p_dat_fecha As Date, ByVal p_dat_fechaOrden As Date, ByVal p_int_idPadre As Integer, ByVal p_int_idContacto As Integer,
                                          ByVal p_int_relevante As Integer, Optional ByVal p_int_idContratoDetalleVisita As Integer = 0) As String Implements IComentario.f_str_crearComentario
        Return f_str_guardar(p_int_id, p_str_codigo, p_str_comentario, p_str_titulo, p_bol_finalizado, p_bol_sinRecordatorio, p_int_idDocumento, p_lst_usuarios, p_int_idTarea,
                             p_dat_fechaRecordar, p_dat_fecha, p_dat_fechaOrden, p_int_idPadre, p_int_idContacto, p_int_relevante, p_int_idContratoDetalleVisita, True)
    End Function

    Private Function f_str_guardar(ByVal p_int_id As Integer, ByVal p_str_codigo As String, ByVal p_str_comentario As String, ByVal p_str_titulo As String, ByVal p_bol_finalizado As Boolean,
                                   ByVal p_bol_sinRecordatorio As Boolean, ByVal p_int_idDocumento As Integer, ByVal p_lst_usuarios As List(Of Integer), ByVal p_int_idTarea As Integer,
                                   ByVal p_dat_fechaRecordar As Date, ByVal p_dat_fecha As Date, ByVal p_dat_fechaOrden As Date, ByVal p_int_idPadre As Integer, ByVal p_int_idContacto As Integer,
                                   ByVal p_int_relevante As Integer, ByVal p_int_idContratoDetalleVisita As Integer, ByVal p_bol_activo As Boolean) As String
        Dim l_str_comentario As String = If(p_str_comentario, "").Trim()
        Dim l_str_titulo As String = If(String.IsNullOrWhiteSpace(p_str_titulo), l_str_comentario, p_str_titulo.Trim())
        If l_str_comentario = "" AndAlso l_str_titulo = "" Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        If Not p_bol_sinRecordatorio AndAlso p_dat_fechaRecordar <= m_dat_vacia Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechasInvalidas")
        Dim l_dat_fecha As Date = If(p_dat_fecha > m_dat_vacia, p_dat_fecha, Now)
        Dim l_dat_orden As Date = If(p_dat_fechaOrden > m_dat_vacia, p_dat_fechaOrden, l_dat_fecha)
        Dim l_objV_valores() As Object = {"@codigo", If(p_str_codigo, ""), "@comentario", l_str_comentario, "@titulo", l_str_titulo, "@finalizado", If(p_bol_finalizado, 1, 0),
                                          "@cerrada", p_bol_sinRecordatorio, "@recordar", Not p_bol_sinRecordatorio, "@documento", p_int_idDocumento, "@tarea", p_int_idTarea,
                                          "@fechaRecordar", If(p_bol_sinRecordatorio, m_dat_vacia, p_dat_fechaRecordar), "@fechaOriginal", l_dat_fecha, "@fechaOrden", l_dat_orden,
                                          "@padre", p_int_idPadre, "@contacto", p_int_idContacto, "@relevante", If(p_int_relevante > 0, 1, 0), "@visita", p_int_idContratoDetalleVisita,
                                          "@eid", m_str_eid, "@activo", p_bol_activo, "@ahora", Now, "@usuarioActual", m_int_usuario}
        Try
            If p_int_id > 0 Then
                f_int_ejecutar("update doc_documentoComentario set documentoComentario_codigo = @codigo, comentario = @comentario, documentoComentario = @titulo, finalizado = @finalizado, " &
                               "cerrada = @cerrada, recordar = @recordar, fechaRecordar_fh = @fechaRecordar, relevante = @relevante, fechaOrden = @fechaOrden, active = @activo, " &
                               "fechaModificacion = @ahora, id_usuario_modifico = @usuarioActual where id = @id", l_objV_valores.Concat({"@id", p_int_id}).ToArray())
                Return ""
            End If
            Dim l_lst_usuarios As List(Of Integer) = If(p_lst_usuarios IsNot Nothing AndAlso p_lst_usuarios.Count > 0, p_lst_usuarios.Distinct().ToList(), New List(Of Integer) From {0})
            For Each l_int_usuario As Integer In l_lst_usuarios
                f_int_insertar("insert into doc_documentoComentario (documentoComentario_codigo, comentario, documentoComentario, finalizado, cerrada, recordar, id_documento, id_usuario, id_usuarioOriginal, " &
                               "id_tarea, fechaRecordar_fh, fechaOriginal, fechaOrden, id_documentoComentario, id_contacto, relevante, conRespuesta, id_contratoDetalleVisita, " &
                               "eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                               "values (@codigo, @comentario, @titulo, @finalizado, @cerrada, @recordar, @documento, @usuario, @usuarioActual, @tarea, @fechaRecordar, @fechaOriginal, @fechaOrden, " &
                               "@padre, @contacto, @relevante, 0, @visita, @eid, @activo, @ahora, @ahora, @usuarioActual, @usuarioActual)",
                               l_objV_valores.Concat({"@usuario", l_int_usuario}).ToArray())
            Next
            If p_int_idPadre > 0 Then
                ' La conversación sube con la respuesta más reciente.
                f_int_ejecutar("update doc_documentoComentario set fechaOrden = @fechaOrden where id = @padre", "@fechaOrden", l_dat_orden, "@padre", p_int_idPadre)
            End If
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Comentario que llega del servicio web: documento por su texto prefijo-número (o el de origen si el primero
    ''' viene vacío), un solo destinatario por id de usuario en texto; p_bol_activo deja el comentario activo o no.
    ''' Devuelve "" o el motivo.
    ''' </summary>
    Public Function f_str_crearComentario(ByVal p_int_id As Integer, ByVal p_bol_activo As Boolean, ByVal p_str_titulo As String, ByVal p_str_codigo As String, ByVal p_str_comentario As String,
                                          ByVal p_bol_recordar As Boolean, ByVal p_str_documento As String, ByVal p_str_usuario As String, ByVal p_int_idTarea As Integer, ByVal p_dat_fechaRecordar As Date,
                                          ByVal p_bol_cerrada As Boolean, ByVal p_int_idPadre As Integer, ByVal p_int_idContacto As Integer, ByVal p_str_documentoOrigen As String) As String Implements IComentario.f_str_crearComentario
        Dim l_str_documento As String = If(String.IsNullOrWhiteSpace(p_str_documento), If(p_str_documentoOrigen, ""), p_str_documento).Trim()
        Dim l_int_guion As Integer = l_str_documento.LastIndexOf("-"c)
        Dim l_int_numero As Integer
        If l_int_guion <= 0 OrElse Not Integer.TryParse(l_str_documento.Substring(l_int_guion + 1), l_int_numero) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "seleccioneDocumento")
        Dim l_int_documento As Integer = f_int_valor(f_obj_escalar("select id from doc_documento where active = 1 and prefijo = @prefijo and documento_numero = @numero order by id desc",
                                                                   "@prefijo", l_str_documento.Substring(0, l_int_guion), "@numero", l_int_numero))
        If l_int_documento = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "seleccioneDocumento") & ": " & l_str_documento
        Dim l_bol_sinRecordatorio As Boolean = p_bol_cerrada OrElse Not p_bol_recordar
        Return f_str_guardar(p_int_id, p_str_codigo, p_str_comentario, p_str_titulo, False, l_bol_sinRecordatorio, l_int_documento, New List(Of Integer) From {f_int_valor(p_str_usuario)},
                             p_int_idTarea, p_dat_fechaRecordar, Now, m_dat_vacia, p_int_idPadre, p_int_idContacto, 0, 0, p_bol_activo)
    End Function
End Class

''' <summary>
''' Sucursales de terceros (ter_sucursal) con su código recursivo: el de la sucursal padre (o el tercero)
''' más un consecutivo de tres dígitos y un punto, para filtrar una sucursal y sus descendientes con "like código%".
''' </summary>
Public Class Sucursal
    Implements Isucursal

    Private ReadOnly m_int_usuario As Integer
    Private ReadOnly m_str_eid As String

    Public Sub New(ByVal p_int_usuario As Integer, ByVal p_str_eid As String)
        m_int_usuario = p_int_usuario
        m_str_eid = p_str_eid
    End Sub

    ''' <summary>
    ''' Crea (p_int_id = 0) o actualiza la sucursal. Respuesta: "exitoso|id|OK|ok_insert" al crear, "exitoso|id|OK" al
    ''' actualizar, "fallido|no|motivo" si no se guardó.
    ''' </summary>
    Public Function f_str_sucursal(ByVal p_int_id As Integer, ByVal p_obj_idSucursalPadre As Object, ByVal p_int_idTercero As Integer, ByVal p_obj_idZona As Object, ByVal p_int_sinUso As Integer, ByVal p_int_idEstadoTercero As Integer,
                                   ByVal p_str_sucursal As String, ByVal p_str_codigo As String, ByVal p_str_contacto As String, ByVal p_str_telefono As String, ByVal p_str_fax As String, ByVal p_str_email As String, ByVal p_str_direccion As String,
                                   Optional ByVal p_bol_paraVenta As Boolean = False, Optional ByVal p_bol_paraSoporte As Boolean = False, Optional ByVal p_bol_paraAlquiler As Boolean = False,
                                   Optional ByVal p_int_idAsesor As Integer = 0, Optional ByVal p_int_idTecnico As Integer = 0) As String Implements Isucursal.f_str_sucursal
        Dim l_int_padre As Integer = Math.Max(f_int_valor(p_obj_idSucursalPadre), 0)
        Dim l_str_codigo As String = If(p_str_codigo, "").Trim()
        If String.IsNullOrWhiteSpace(p_str_sucursal) OrElse l_str_codigo = "" OrElse p_int_idTercero <= 0 Then
            Return respuesta.fallido.ToString() & "|" & respuesta.no.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        End If
        If l_int_padre > 0 AndAlso l_int_padre = p_int_id Then
            Return respuesta.fallido.ToString() & "|" & respuesta.no.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "sucursalPadreInvalida")
        End If
        If f_int_valor(f_obj_escalar("select count(*) from ter_sucursal where active = 1 and id_tercero = @tercero and sucursal_codigo = @codigo and id <> @id",
                                     "@tercero", p_int_idTercero, "@codigo", l_str_codigo, "@id", p_int_id)) > 0 Then
            Return respuesta.fallido.ToString() & "|" & respuesta.no.ToString() & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "codigoExiste") & ": " & l_str_codigo
        End If
        Try
            Dim l_objV() As Object = {"@padre", l_int_padre, "@tercero", p_int_idTercero, "@zona", f_int_valor(p_obj_idZona), "@estado", p_int_idEstadoTercero, "@sucursal", p_str_sucursal, "@codigo", l_str_codigo,
                                      "@contacto", p_str_contacto, "@telefono", p_str_telefono, "@fax", p_str_fax, "@email", p_str_email, "@direccion", p_str_direccion, "@venta", p_bol_paraVenta, "@soporte", p_bol_paraSoporte,
                                      "@alquiler", p_bol_paraAlquiler, "@asesor", p_int_idAsesor, "@tecnico", p_int_idTecnico, "@fecha", Now, "@usuario", m_int_usuario, "@eid", m_str_eid, "@id", p_int_id}
            If p_int_id = 0 Then
                Dim l_int_id As Integer = f_int_insertar("insert into ter_sucursal (id_sucursal, id_tercero, id_zona, id_estadoTercero, sucursal, sucursal_codigo, contacto, telefono, Fax, Email, Direccion, " &
                                                         "paraVenta, paraSoporte, paraAlquiler, id_usuario_asesor, id_usuario_tecnico, codigorecursiva, eid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                                                         "values (@padre, @tercero, @zona, @estado, @sucursal, @codigo, @contacto, @telefono, @fax, @email, @direccion, @venta, @soporte, @alquiler, @asesor, @tecnico, " &
                                                         "@recursivo, @eid, 1, @fecha, @fecha, @usuario, @usuario)",
                                                         l_objV.Concat({"@recursivo", f_str_crearCodigo(l_int_padre, p_int_idTercero)}).ToArray())
                Return respuesta.exitoso.ToString() & "|" & l_int_id & "|" & respuesta.OK.ToString() & "|" & respuesta.ok_insert.ToString()
            End If
            Dim l_dtt_actual As DataTable = f_dtt_consultar("select id_sucursal, id_tercero from ter_sucursal where id = @id", "@id", p_int_id)
            If l_dtt_actual.Rows.Count = 0 Then Return respuesta.fallido.ToString() & "|" & respuesta.no.ToString() & "|" & p_int_id
            Dim l_bol_cambiaPadre As Boolean = f_int_valor(l_dtt_actual.Rows(0)("id_sucursal")) <> l_int_padre OrElse f_int_valor(l_dtt_actual.Rows(0)("id_tercero")) <> p_int_idTercero
            f_int_ejecutar("update ter_sucursal set id_sucursal = @padre, id_tercero = @tercero, id_zona = @zona, id_estadoTercero = @estado, sucursal = @sucursal, sucursal_codigo = @codigo, " &
                           "contacto = @contacto, telefono = @telefono, Fax = @fax, Email = @email, Direccion = @direccion, paraVenta = @venta, paraSoporte = @soporte, paraAlquiler = @alquiler, " &
                           "id_usuario_asesor = @asesor, id_usuario_tecnico = @tecnico, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id = @id", l_objV)
            If l_bol_cambiaPadre Then
                f_int_ejecutar("update ter_sucursal set codigorecursiva = @codigo where id = @id", "@codigo", f_str_crearCodigo(l_int_padre, p_int_idTercero), "@id", p_int_id)
                f_str_actualizarHijos(p_int_id)
            End If
            Return respuesta.exitoso.ToString() & "|" & p_int_id & "|" & respuesta.OK.ToString()
        Catch ex As Exception
            Return respuesta.fallido.ToString() & "|" & respuesta.no.ToString() & "|" & ex.Message
        End Try
    End Function

    ''' <summary>Código recursivo para una sucursal nueva bajo el padre (0 = raíz del tercero).</summary>
    Public Function f_str_crearCodigo(ByVal p_int_idSucursalPadre As Integer, ByVal p_int_idTercero As Integer) As String Implements Isucursal.f_str_crearCodigo
        Dim l_str_base As String = p_int_idTercero & "."
        If p_int_idSucursalPadre > 0 Then
            l_str_base = f_str_valor(f_obj_escalar("select codigorecursiva from ter_sucursal where id = @id", "@id", p_int_idSucursalPadre))
            If l_str_base = "" Then l_str_base = p_int_idTercero & "." & p_int_idSucursalPadre & "."
        End If
        Dim l_int_hermanos As Integer = f_int_valor(f_obj_escalar("select count(*) from ter_sucursal where codigorecursiva like @base and codigorecursiva not like @nietos",
                                                                  "@base", l_str_base & "___.", "@nietos", l_str_base & "___._%"))
        Return l_str_base & (l_int_hermanos + 1).ToString("000") & "."
    End Function

    ''' <summary>Vuelve a calcular el código recursivo de las sucursales hijas (y sus descendientes). Devuelve "" o el error.</summary>
    Public Function f_str_actualizarHijos(ByVal p_int_idSucursal As Integer) As String Implements Isucursal.f_str_actualizarHijos
        Try
            Dim l_str_base As String = f_str_valor(f_obj_escalar("select codigorecursiva from ter_sucursal where id = @id", "@id", p_int_idSucursal))
            Dim l_int_orden As Integer = 0
            For Each l_drw As DataRow In f_dtt_consultar("select id from ter_sucursal where id_sucursal = @id and id <> @id order by id", "@id", p_int_idSucursal).Rows
                l_int_orden += 1
                f_int_ejecutar("update ter_sucursal set codigorecursiva = @codigo where id = @id", "@codigo", l_str_base & l_int_orden.ToString("000") & ".", "@id", f_int_valor(l_drw(0)))
                Dim l_str_error As String = f_str_actualizarHijos(f_int_valor(l_drw(0)))
                If l_str_error <> "" Then Return l_str_error
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class

''' <summary>Contacto de un tercero, para la fábrica de contactos de samm_logica.</summary>
Public Class Contacto
    Implements IContacto

    Public ReadOnly Property a_int_idContacto As Integer
    Public ReadOnly Property a_str_eid As String

    Public Sub New(ByVal p_int_idContacto As Integer, ByVal p_str_eid As String)
        a_int_idContacto = p_int_idContacto
        a_str_eid = p_str_eid
    End Sub
End Class

''' <summary>Reglas de las evaluaciones (encuestas) de documentos.</summary>
Public Class Evaluacion
    Private ReadOnly m_str_eid As String

    Public Sub New(ByVal p_str_eid As String)
        m_str_eid = p_str_eid
    End Sub

    ''' <summary>gen_config evaluacion/personaEncuestadaRequerida = 1.</summary>
    Public Function f_bol_esRequeridoPersonaEncuestada() As Boolean
        Return Aplicacion.f_str_parametroGeneral("personaEncuestadaRequerida", "evaluacion", m_str_eid).Trim() = "1"
    End Function
End Class

''' <summary>Fallas de equipos reportadas desde servicios web y reportes técnicos.</summary>
Public Class FabricaFalla

    Private ReadOnly m_int_usuario As Integer
    Private ReadOnly m_str_eid As String
    Private ReadOnly m_str_uid As String

    Private Sub New(ByVal p_int_usuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)
        m_int_usuario = p_int_usuario
        m_str_eid = p_str_eid
        m_str_uid = p_str_uid
    End Sub

    Public Shared Function obtenerFalla(Optional ByVal p_int_usuario As Integer = 1, Optional ByVal p_str_eid As String = "01", Optional ByVal p_str_uid As String = "") As FabricaFalla
        Return New FabricaFalla(p_int_usuario, p_str_eid, p_str_uid)
    End Function

    ''' <summary>
    ''' Registra en el reporte técnico (por número o código) las fallas (columna falla = código de equ_falla) del equipo
    ''' (código o serial). Devuelve "" o la lista de lo que no se encontró.
    ''' </summary>
    Public Function f_str_registrarFalla(ByVal p_str_equipo As String, ByVal p_dtt_fallas As DataTable, ByVal p_str_fecha As String, ByVal p_str_reporteTecnico As String, ByVal p_dbl_horometro As Double) As String
        Dim l_str_faltantes As String = ""
        If f_int_valor(f_obj_escalar("select count(*) from equ_equipo where active = 1 and (equipo_codigo = @equipo or equipo_serial = @equipo)", "@equipo", p_str_equipo)) = 0 Then
            l_str_faltantes &= "equipo:" & p_str_equipo & ";"
        End If
        Dim l_int_reporte As Integer = f_int_valor(f_obj_escalar("select id from ort_reporteTecnico where active = 1 and (numero = @reporte or reporteTecnico_codigo = @reporte) order by id desc",
                                                                 "@reporte", p_str_reporteTecnico))
        If l_int_reporte = 0 Then l_str_faltantes &= "reporteTecnico:" & p_str_reporteTecnico & ";"
        Dim l_lst_fallas As New List(Of Integer)
        For Each l_drw As DataRow In p_dtt_fallas.Rows
            Dim l_str_falla As String = f_str_valor(l_drw("falla"))
            Dim l_int_falla As Integer = f_int_valor(f_obj_escalar("select id from equ_falla where active = 1 and falla_codigo = @falla", "@falla", l_str_falla))
            If l_int_falla = 0 Then l_str_faltantes &= "falla:" & l_str_falla & ";" Else l_lst_fallas.Add(l_int_falla)
        Next
        If l_str_faltantes <> "" Then Return l_str_faltantes
        For Each l_int_falla As Integer In l_lst_fallas
            s_agregarFallaReporte(l_int_reporte, l_int_falla, "falla")
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Reemplaza las fallas del reporte técnico de la programación por las de la tabla (id_falla, ids_causas, ids_efectos:
    ''' listas de ids de equ_falla separadas por comas). Devuelve "" o el error.
    ''' </summary>
    Public Function f_str_guardarFallasReporteTecnico(ByVal p_dtt_fallas As DataTable, ByVal p_obj_reporte As Object) As String
        Try
            Dim l_int_reporte As Integer = CInt(p_obj_reporte.a_int_id_reportetecnico)
            f_int_ejecutar("update ort_reporteTecnico_falla set active = 0, fechaModificacion = @fecha, id_usuario_modifico = @usuario where id_reportetecnico = @reporte and active = 1",
                           "@fecha", Now, "@usuario", m_int_usuario, "@reporte", l_int_reporte)
            For Each l_drw As DataRow In p_dtt_fallas.Rows
                Dim l_int_falla As Integer = f_int_valor(l_drw("id_falla"))
                s_agregarFallaReporte(l_int_reporte, l_int_falla, "falla")
                For Each l_int_causa As Integer In Miscelanea.f_intV_crearLista(l_drw("ids_causas"))
                    s_agregarFallaReporte(l_int_reporte, l_int_causa, "causa:" & l_int_falla)
                Next
                For Each l_int_efecto As Integer In Miscelanea.f_intV_crearLista(l_drw("ids_efectos"))
                    s_agregarFallaReporte(l_int_reporte, l_int_efecto, "efecto:" & l_int_falla)
                Next
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Sub s_agregarFallaReporte(ByVal p_int_reporte As Integer, ByVal p_int_falla As Integer, ByVal p_str_papel As String)
        f_int_ejecutar("insert into ort_reporteTecnico_falla (id_reportetecnico, id_falla, reportetecnico_falla, eid, uid, active, fechaCreacion, fechaModificacion, id_usuario_creo, id_usuario_modifico) " &
                       "values (@reporte, @falla, @papel, @eid, @uid, 1, @fecha, @fecha, @usuario, @usuario)",
                       "@reporte", p_int_reporte, "@falla", p_int_falla, "@papel", p_str_papel, "@eid", m_str_eid, "@uid", m_str_uid, "@fecha", Now, "@usuario", m_int_usuario)
    End Sub
End Class

Namespace Utilitario.Documento

    Public Interface IEstadoDocumento
        Function f_bol_puedeAfectarInventario(ByVal p_int_idSubtipo As Integer) As Boolean
    End Interface

    ''' <summary>Reglas de estado de un documento.</summary>
    Public Class EstadoDocumento
        Implements IEstadoDocumento

        Private ReadOnly m_int_idDocumento As Integer
        Private ReadOnly m_str_eid As String

        Public Sub New(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String)
            m_int_idDocumento = p_int_idDocumento
            m_str_eid = p_str_eid
        End Sub

        ''' <summary>
        ''' El tipo de documento del subtipo tiene algún estado activo que afecta inventario
        ''' (doc_estadoTipoDocumento.afectaInventario).
        ''' </summary>
        Public Function f_bol_puedeAfectarInventario(ByVal p_int_idSubtipo As Integer) As Boolean Implements IEstadoDocumento.f_bol_puedeAfectarInventario
            Return f_int_valor(f_obj_escalar("select count(*) from doc_estadoTipoDocumento e inner join doc_subtipoDocumento s on s.id_tipoDocumento = e.id_tipoDocumento " &
                                             "where s.id = @id and e.active = 1 and e.afectaInventario = 1", "@id", p_int_idSubtipo)) > 0
        End Function
    End Class

End Namespace

Namespace Utilitario.PowerBI

    ''' <summary>Incrustación de informes de Power BI (servicio externo, no disponible en esta instalación).</summary>
    Public Class PowerBIEmbedService
        Private ReadOnly m_strV_datos() As String

        Public Sub New(ByVal p_str_tenant As String, ByVal p_str_cliente As String, ByVal p_str_secreto As String, ByVal p_str_espacio As String, ByVal p_str_informe As String)
            m_strV_datos = {p_str_tenant, p_str_cliente, p_str_secreto, p_str_espacio, p_str_informe}
        End Sub

        ''' <summary>Los cinco datos de conexión están configurados.</summary>
        Public Function f_bol_estaConfigurado() As Boolean
            Return m_strV_datos.All(Function(p_str) Not String.IsNullOrWhiteSpace(p_str))
        End Function

        Public Function f_obj_obtenerConfigEmbed() As Object
            Throw New NotSupportedException("Power BI no está disponible en esta instalación.")
        End Function
    End Class

End Namespace
