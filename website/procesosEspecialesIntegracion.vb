Imports interfaces.ProcesoEspecialEnCampo
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports samm_logica

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class procesosEspecialesIntegracion
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Enum de Procesos especiales de SAMM4
    ''' </summary>
    Private Enum m_enu_proceso
        completarDatosEquipo = 1
        entregarRepuestos = 2
        cierreDocumento = 3
        equipoBaja = 4
        equipoVendido = 5
        devolucion = 6
        aperturaAlquiler = 7
        cliente_a_sucursal = 8
        creatOT = 9
    End Enum

    ''' <summary>
    ''' Realiza un Ping del Servicio Web
    ''' </summary>
    ''' <returns>un "1" como respuesta</returns>
    <WebMethod()> _
    Public Function Ping() As String
        Return "1"
    End Function
    ''' <summary>
    ''' Crea el proceso especial en el SAMM como tal y lo registra en la BD
    ''' </summary>
    ''' <param name="proceso">Proceso Especial</param>
    ''' <param name="xml">Proceso en XML</param>
    ''' <returns>String con estado del registro y documento generado</returns>
    <WebMethod()>
    Public Function f_str_ejecutarProcesoEspecial(proceso As Integer, xml As String) As String
        Try
            Select Case proceso
                Case m_enu_proceso.entregarRepuestos
                    Dim _dts_xml As DataSet = samm_logica.Miscelanea.ConvertXMLToDataSet(xml)
                    Dim _dtt_tablaPE As DataTable = _dts_xml.Tables(0)
                    Dim _dtr_filaReplica As DataRow = _dtt_tablaPE.Rows(0)

                    Dim _dtt_datosDependientes As DataTable = _dts_xml.Tables(1)
                    Return f_str_entregarRepuestos(_dtr_filaReplica, _dtt_datosDependientes)
                Case Else

            End Select
            Return ""
        Catch ex As Exception
            Log.s_escribirLog(ex.Message, "", Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Muestra las opciones de Procesos Especiales para realizar en Campo
    ''' </summary>
    ''' <returns>String con la Tabla de Procesos Especiales en XML</returns>
    <WebMethod()>
    Public Function f_str_procesosEspeciales() As String
        Dim _dts_1 As New DataSet
        _dts_1.Tables.Add(f_dtt_procesosSAMM)
        Return _dts_1.GetXml
    End Function

    ''' <summary>
    ''' Crea la tabla de procesos especiales enumerada en M_enu_proceso
    ''' </summary>
    ''' <returns>Tabla de Proceso Especiales</returns>
    Private Function f_dtt_procesosSAMM() As DataTable
        Dim _dtt_procesos As New DataTable
        With _dtt_procesos
            .TableName = "procesos"
            .Columns.Add("id")
            .Columns.Add("proceso")
            Dim _dtr_fila As DataRow

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.completarDatosEquipo)
            _dtr_fila("proceso") = "Información Equipo"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.entregarRepuestos)
            _dtr_fila("proceso") = "Confirmación Repuestos"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.cierreDocumento)
            _dtr_fila("proceso") = "Cierre Documento"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.equipoBaja)
            _dtr_fila("proceso") = "Baja de Equipo"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.equipoVendido)
            _dtr_fila("proceso") = "Venta de Equipo"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.devolucion)
            _dtr_fila("proceso") = "Devolucion"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.aperturaAlquiler)
            _dtr_fila("proceso") = "Apertura Alquiler"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.cliente_a_sucursal)
            _dtr_fila("proceso") = "Cliente a Sucursal"
            _dtt_procesos.Rows.Add(_dtr_fila)

            _dtr_fila = _dtt_procesos.NewRow
            _dtr_fila("id") = CInt(m_enu_proceso.creatOT)
            _dtr_fila("proceso") = "Crear OT"
            _dtt_procesos.Rows.Add(_dtr_fila)

        End With
        Return _dtt_procesos
    End Function

    ''' <summary>
    ''' Función que ejecuta el proceso de Entregar Repuestos de la RQ relacionada con este documento
    ''' </summary>
    ''' <param name="p_dtr_filaReplica">Fila de PE con los datos referentes a la solicitud especial</param>
    ''' <param name="p_dtt_datosDependientes">Tabla con los repuestos necesarios y el documento que los necesita</param>
    ''' <returns>String con estado del registro y documento generado</returns>
    Private Function f_str_entregarRepuestos(ByVal p_dtr_filaReplica As DataRow, ByVal p_dtt_datosDependientes As DataTable) As String
        Dim _dtt_entregas As New DataTable
        Dim _int_idRQ As Integer = 0
        Dim _int_idBodega As Integer = 0
        Dim _str_error As String = ""
        Dim _str_uid As String = ""

        Dim _dtt_datosCantidades As DataTable = p_dtt_datosDependientes
        Dim _dtr_fila As DataRow
        Dim _dtt_1 As DataTable
        If p_dtr_filaReplica("numRQ").GetType IsNot GetType(DBNull) AndAlso p_dtr_filaReplica("numRQ").ToString.Contains("-") Then
            'encontramos el numero de la solucitud

            Try
                _dtt_1 = Aplicacion.f_dtt_datosXtabla("doc_documento", "doc_subtipoDocumento_id_tipoDocumento=" & enu_tipoDocumento.solicitudDeRepuesto & " AND prefijo='" & Replace(p_dtr_filaReplica("numRQ").ToString.Split("-"c)(0), "'", "''") & "' and documento_numero='" & Replace(p_dtr_filaReplica("numRQ").ToString.Split("-"c)(1), "'", "''") & "'", "id", "01")
                If _dtt_1.Rows.Count > 0 AndAlso _dtt_1.Rows(0)("id") > 0 Then
                    _int_idRQ = _dtt_1.Rows(0)("id")

                    Dim _doc_rq As New capadatos.samm_datos.doc_documento(_int_idRQ, 0)
                    _str_uid = _doc_rq.f_str_getUid.Split("_"c)(0)


                    'Cramos la tabla para saber que se entrega
                    _dtt_entregas.Columns.Add("cantidad", GetType(Double))
                    _dtt_entregas.Columns.Add("codigoInventario", GetType(String))

                    For Each _dtr_fila2 As DataRow In _dtt_datosCantidades.Rows
                        _dtr_fila = _dtt_entregas.NewRow
                        _dtr_fila("cantidad") = _dtr_fila2("cantidad")
                        _dtr_fila("codigoInventario") = _dtr_fila2("catalogo")
                        _dtt_1 = Aplicacion.f_dtt_datosXtabla("gen_bodega", "bodega_codigo='" & Replace(_dtr_fila2("bodega").ToString, "'", "''") & "'", "id", "01")
                        If _dtt_1.Rows.Count > 0 Then
                            _int_idBodega = (_dtt_1.Rows(0)("id").ToString)
                        End If
                        _dtt_entregas.Rows.Add(_dtr_fila)
                    Next

                    'Encontramos el estado para el que funciona la entrega
                    Dim _str_observaciones As String = ""
                    _str_observaciones = p_dtr_filaReplica("observaciones").ToString
                    Dim _dtt_estado As DataTable = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo='CER' AND id_tipodocumento=" & enu_tipoDocumento.solicitudDeRepuesto, "", "id", _doc_rq.f_str_getEid)
                    Dim _dtt_flujoDoc As DataTable = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & _doc_rq.a_int_id_subtipoDocumento & " AND id_estadoTipoDocumento_origen=" & _doc_rq.a_int_id_estadoTipoDocumento & " AND id_estadoTipoDocumento_resultado=" & _dtt_estado.Rows(0)("id") & " AND doc_subtipoDocumento_destino_id_tipoDocumento=" & enu_tipoDocumento.entregaRepuesto, "", "id,id_subtipoDocumento_destino", _doc_rq.f_str_getEid)

                    _str_error = Documento.f_str_entregarRQ(_int_idRQ, _dtt_flujoDoc.Rows(0)("id_subtipoDocumento_destino"), f_dtt_datosTablaEntregaRQ(_dtt_entregas, _int_idRQ, _int_idBodega), _int_idBodega, _str_observaciones, p_dtr_filaReplica("documento_codigo"), 0, "01", _str_uid)


                Else
                    _str_error = "No se encontró la RQ " & p_dtr_filaReplica("numRQ")
                End If
            Catch ex As Exception
                _str_error = "error de BD"
            End Try
        Else
            _str_error = "No se encontró la RQ " & p_dtr_filaReplica("numRQ")
        End If

        If _str_error = "" Then
            Return "OK|" & p_dtr_filaReplica("numRQ") & "|" & _int_idRQ
        Else
            Return _str_error
        End If
    End Function

    ''' <summary>
    ''' Crea La Tabla de Entrada de Documento con la informacion a entregar
    ''' </summary>
    ''' <param name="p_dtt_items">Repuestos en Documento</param>
    ''' <param name="p_int_idDoc">Documento a ingresar items</param>
    ''' <param name="p_int_idBodega">Identificador de la bodega</param>
    ''' <returns>Tabla de datos con items de documento</returns>
    Private Function f_dtt_datosTablaEntregaRQ(ByVal p_dtt_items As DataTable, ByVal p_int_idDoc As Integer, ByRef p_int_idBodega As Integer) As DataTable
        Dim _dtt_entradaDoc As New DataTable
        _dtt_entradaDoc.Columns.Add(New DataColumn("id", GetType(Integer)))
        _dtt_entradaDoc.Columns.Add(New DataColumn("ejecutado", GetType(Decimal)))
        _dtt_entradaDoc.Columns.Add(New DataColumn("entregar", GetType(Decimal)))
        _dtt_entradaDoc.Columns.Add(New DataColumn("existencia", GetType(Integer)))
        _dtt_entradaDoc.Columns.Add(New DataColumn("saldo", GetType(Integer)))
        Dim _dtr_1 As DataRow
        Try
            Dim _dtv_itemsRQOriginal As New DataView(Aplicacion.f_dtt_datosXtabla("doc_itemDocumento", "id_documento=" & p_int_idDoc, "id,cat_catalogo_codigoInventario", "01"))

            For Each _dtr_item As DataRow In p_dtt_items.Rows

                _dtr_1 = _dtt_entradaDoc.NewRow

                If IsNumeric(_dtr_item("cantidad")) Then
                    _dtr_1("entregar") = _dtr_item("cantidad")
                Else
                    _dtr_1("entregar") = 0
                End If
                _dtv_itemsRQOriginal.RowFilter = "cat_catalogo_codigoInventario='" & Replace(_dtr_item("codigoInventario").ToString, "'", "''") & "'"
                If _dtv_itemsRQOriginal.Count > 0 Then
                    _dtr_1("id") = _dtv_itemsRQOriginal(0)("id")
                Else
                    _dtr_1("id") = 0
                End If

                If _dtr_1("id") > 0 Then
                    _dtr_1("ejecutado") = 0
                    _dtr_1("existencia") = 0
                    _dtr_1("saldo") = _dtr_1("existencia") - _dtr_1("entregar")
                    _dtt_entradaDoc.Rows.Add(_dtr_1)

                    If p_int_idBodega = 0 Then
                        p_int_idBodega = (New capadatos.samm_datos.doc_itemDocumento(_dtr_1("id"), -1)).a_int_id_bodega
                    End If
                End If

            Next


        Catch ex As Exception
            Throw
        End Try
        Return _dtt_entradaDoc
    End Function

End Class
