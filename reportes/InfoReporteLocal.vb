Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_web

    ''' <summary>
    ''' <para>Un reporte listo para mostrarse en el sitio: su definición (rep_reporte), las opciones por defecto
    ''' (rep_opcionReporte), los filtros elegidos (rep_campoReporte con su valor) y sus orígenes de datos
    ''' (rep_origenDato).</para>
    ''' </summary>
    Public Class InfoReporteLocal
        Private ReadOnly m_int_idReporte As Integer
        Private ReadOnly m_str_nombreReporte As String
        Private ReadOnly m_str_tituloReporte As String
        Private ReadOnly m_str_opcionesDefecto As String
        Private ReadOnly m_str_unidadConversion As String
        Private ReadOnly m_objV_filtros As IEnumerable
        Private ReadOnly m_str_eid As String

        ''' <summary>
        ''' <para>Carga el reporte. p_objV_filtros: los rep_campoReporte con valor (a_str_campoReporte = parámetro de
        ''' los procedimientos); p_str_unidadConversion: "1" o la clave de texto de la unidad del eje Y.</para>
        ''' </summary>
        Public Sub New(ByVal p_int_idReporte As Integer, ByVal p_objV_filtros As IEnumerable, ByVal p_str_unidadConversion As String, ByVal p_str_eid As String)
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_dtt_reporte As DataTable = l_obj_bd.ExecuteDataSet(f_obj_comando(l_obj_bd,
                "select reporte, reporte_codigo from rep_reporte where id=@id", "@id", p_int_idReporte)).Tables(0)
            If l_dtt_reporte.Rows.Count = 0 Then Throw New ArgumentException("No existe el reporte " & p_int_idReporte & ".", "p_int_idReporte")

            m_int_idReporte = p_int_idReporte
            m_str_tituloReporte = l_dtt_reporte.Rows(0)("reporte").ToString()
            m_str_nombreReporte = l_dtt_reporte.Rows(0)("reporte_codigo").ToString()
            m_objV_filtros = If(p_objV_filtros, New ArrayList())
            m_str_unidadConversion = If(p_str_unidadConversion, "")
            m_str_eid = p_str_eid

            ' Opciones por defecto con el formato de las opciones del filtro: "|codigo.opcion|codigo.opcion".
            Dim l_dtt_opciones As DataTable = l_obj_bd.ExecuteDataSet(f_obj_comando(l_obj_bd,
                "select opcionReporte_codigo, opcionReporte from rep_opcionReporte where active=1 and defecto=1 and id_reporte=@id" & f_str_filtroEmpresa(p_str_eid) & " order by id",
                "@id", p_int_idReporte, "@eid", p_str_eid)).Tables(0)
            m_str_opcionesDefecto = ""
            For Each l_dtr As DataRow In l_dtt_opciones.Rows
                m_str_opcionesDefecto &= "|" & l_dtr("opcionReporte_codigo").ToString() & "." & l_dtr("opcionReporte").ToString()
            Next
        End Sub

        Public ReadOnly Property a_int_idReporte As Integer
            Get
                Return m_int_idReporte
            End Get
        End Property

        ''' <summary>Código del reporte (ruta del RDL).</summary>
        Public ReadOnly Property a_str_nombreReporte As String
            Get
                Return m_str_nombreReporte
            End Get
        End Property

        Public ReadOnly Property a_str_tituloReporte As String
            Get
                Return m_str_tituloReporte
            End Get
        End Property

        Public ReadOnly Property a_str_opcionesDefecto As String
            Get
                Return m_str_opcionesDefecto
            End Get
        End Property

        Public ReadOnly Property a_str_unidadConversion As String
            Get
                Return m_str_unidadConversion
            End Get
        End Property

        Public ReadOnly Property a_objV_filtros As IEnumerable
            Get
                Return m_objV_filtros
            End Get
        End Property

        ''' <summary>
        ''' <para>Una tabla por origen de datos activo del reporte, en orden de creación: su procedimiento ejecutado con
        ''' un parámetro por filtro (@campoReporte = valor). Cada tabla se llama como el código del origen, que puede
        ''' ser "datos|subreporte" para nombrar el subreporte que se llena desde ella.</para>
        ''' </summary>
        Public Function f_dttV_dataSources() As DataTable()
            Dim l_obj_bd As Database = f_obj_baseDatos()
            Dim l_dtt_origenes As DataTable = l_obj_bd.ExecuteDataSet(f_obj_comando(l_obj_bd,
                "select origenDato, origenDato_codigo from rep_origenDato where active=1 and id_reporte=@id" & f_str_filtroEmpresa(m_str_eid) & " order by id",
                "@id", m_int_idReporte, "@eid", m_str_eid)).Tables(0)

            Dim l_lst_parametros As New List(Of KeyValuePair(Of String, Object))
            For Each l_obj_filtro As Object In m_objV_filtros
                l_lst_parametros.Add(New KeyValuePair(Of String, Object)(CStr(l_obj_filtro.a_str_campoReporte), l_obj_filtro.getA_str_valor))
            Next

            Dim l_lst_datos As New List(Of DataTable)
            For Each l_dtr As DataRow In l_dtt_origenes.Rows
                Dim l_dtt As DataTable = f_dtt_ejecutarOrigen(l_obj_bd, CStr(l_dtr("origenDato")), l_lst_parametros)
                l_dtt.TableName = CStr(l_dtr("origenDato_codigo"))
                l_lst_datos.Add(l_dtt)
            Next
            Return l_lst_datos.ToArray()
        End Function
    End Class
End Namespace
