Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports samm_logica
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web

<System.Web.Services.WebService(Description:="WebService Integracion SAMM", Namespace:="http://integracion.example/intgr", Name:="docsSamm")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.None)> _
Partial Public Class docsSamm
    Inherits System.Web.Services.WebService
    Dim m_str_uid, m_str_eid As String

    Private m_int_idUsuario As Integer = 0
    Sub New()
        Me.m_str_uid = samm_web.web.f_str_licencia(True)
        Me.m_str_eid = "01"
    End Sub

    <WebMethod()>
    Public Function f_str_documentos(ByVal p_str_dsDocSam As String) As String

        Return f_str_crearDocumento(p_str_dsDocSam)

    End Function

    <WebMethod()>
    Public Function f_str_documento(ByVal p_xml_dsDocSam As XmlElement) As String

        Return f_str_crearDocumento(p_xml_dsDocSam.OuterXml)

    End Function

    Private Function f_str_crearDocumento(xml As String) As String

        Dim s_xml As String = xml
        Dim str_resp As String = ""

        Try
            Log.s_escribirLog(s_xml, "", HttpContext.Current.Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)

            Dim obj_ds As DataSet = samcore.Miscelanea.ConvertXMLToDataSet(s_xml)

            If Not obj_ds.Tables(m_enu_tabla.usuario.ToString) Is Nothing Then
                Dim obj_dtt As DataTable = obj_ds.Tables(m_enu_tabla.usuario.ToString)
                Me.m_int_idUsuario = obj_dtt.Rows(0).Item("id")
            End If

            If Not obj_ds.Tables(m_enu_tabla.doc_documentoAtributo.ToString) Is Nothing Then
                Dim str_msjAtributo As String = Me.f_Str_validarcamposAtributo(obj_ds.Tables(m_enu_tabla.doc_documentoAtributo.ToString).Columns)
                If str_msjAtributo = "" Then str_msjAtributo = Me.f_Str_validarCamposVaciosAtributo(obj_ds.Tables(m_enu_tabla.doc_documentoAtributo.ToString))
                If str_msjAtributo <> "" Then Return str_msjAtributo
            End If

            Select Case True

                Case obj_ds.Tables.Count = 1 Or (Not obj_ds.Tables(m_enu_tabla.usuario.ToString) Is Nothing And obj_ds.Tables.Count = 2)
                    For Each r As Data.DataRow In obj_ds.Tables(0).Rows

                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_solicitud.ToString Then
                            str_resp = Me.f_Str_validarcamposSolicitud(obj_ds.Tables(0).Columns)
                            If str_resp = "" Then
                                If Not r.Table.Columns.Contains("subtipoSolicitud") And r.Table.Columns.Contains("subtipoDocumento") Then
                                    str_resp = ""
                                Else
                                    If r.Table.Columns.Contains("subtipoSolicitud") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                                        str_resp = ""
                                    Else
                                        If Not r.Table.Columns.Contains("subtipoSolicitud") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                                            str_resp = "faltaDatos: subtipoDocumento"
                                        End If
                                    End If
                                End If
                            End If
                            If str_resp = "" Then
                                str_resp = Me.f_Str_validarCamposVaciosSolicitud(r)
                            End If

                            If str_resp = "" AndAlso r Is obj_ds.Tables(0).Rows(obj_ds.Tables(0).Rows.Count - 1) Then
                                str_resp = Me.f_str_crearSolicitud(obj_ds)
                            End If
                        End If

                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_ot.ToString Then

                            str_resp = Me.crearOt(obj_ds)

                        End If
                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_entrada.ToString Then
                            str_resp = Me.crearEntrada(obj_ds)
                        End If
                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_requisicion.ToString Then
                            str_resp = Me.crearRequisicion(obj_ds)
                        End If
                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_alquiler.ToString Then
                            str_resp = Me.crearAlquiler(obj_ds)
                        End If
                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_salida.ToString Then
                            str_resp = Me.crearSalida(obj_ds)
                        End If

                        If obj_ds.Tables(0).TableName = m_enu_tabla.doc_documento_cotizacion.ToString Then
                            str_resp = Me.crearCotizacion(obj_ds)
                        End If
                        If str_resp <> "" OrElse obj_ds.Tables(0).TableName <> m_enu_tabla.doc_documento_solicitud.ToString Then Exit For
                    Next

                Case obj_ds.Tables.Count = 2 Or (Not obj_ds.Tables(m_enu_tabla.usuario.ToString) Is Nothing And obj_ds.Tables.Count = 3)

                    Select Case obj_ds.Tables(0).TableName

                        Case m_enu_tabla.doc_documento_cotizacion.ToString
                            str_resp = Me.crearCotizacion(obj_ds)
                        Case m_enu_tabla.doc_documento_ot.ToString
                            str_resp = Me.crearOt(obj_ds)
                        Case m_enu_tabla.doc_documento_entrada.ToString
                            str_resp = Me.crearEntrada(obj_ds)
                        Case m_enu_tabla.doc_documento_requisicion.ToString
                            str_resp = Me.crearRequisicion(obj_ds)
                        Case m_enu_tabla.doc_documento_salida.ToString
                            str_resp = Me.crearSalida(obj_ds)
                        Case m_enu_tabla.doc_documento_alquiler.ToString
                            str_resp = Me.crearAlquiler(obj_ds)
                        Case m_enu_tabla.doc_documento_solicitud.ToString
                            str_resp = Me.crearSolicitud(obj_ds)

                    End Select

                Case obj_ds.Tables.Count = 3 Or (Not obj_ds.Tables(m_enu_tabla.usuario.ToString) Is Nothing And obj_ds.Tables.Count = 4)
                    Select Case obj_ds.Tables(0).TableName
                        Case m_enu_tabla.doc_documento_cotizacion.ToString
                            str_resp = Me.crearCotizacion(obj_ds)
                        Case m_enu_tabla.doc_documento_ot.ToString
                            str_resp = Me.crearOt(obj_ds)
                        Case m_enu_tabla.doc_documento_entrada.ToString
                            str_resp = Me.crearEntrada(obj_ds)
                        Case m_enu_tabla.doc_documento_salida.ToString
                            str_resp = Me.crearSalida(obj_ds)
                        Case m_enu_tabla.doc_documento_alquiler.ToString
                            str_resp = Me.crearAlquiler(obj_ds)
                    End Select

                Case Else
                    str_resp = "NumTablasIconrrecto"
            End Select

            If str_resp.Contains("|") Then
                If Not obj_ds.Tables(m_enu_tabla.doc_documentoAtributo.ToString) Is Nothing Then
                    Dim obj_dtt As DataTable = obj_ds.Tables(m_enu_tabla.doc_documentoAtributo.ToString)
                    Dim msj As String = ""
                    Dim resp_atributo As String = ""
                    msj = Me.f_Str_validarcamposAtributo(obj_dtt.Columns)

                    If msj = "" Then
                        msj = Me.f_Str_validarCamposVaciosAtributo(obj_dtt)

                    End If

                    If str_resp.Contains("OK") And msj = "" Then
                        resp_atributo = Me.f_str_crearAtributo(str_resp.Split("|")(2), obj_dtt)
                    End If

                    If msj <> "" Then
                        Return msj
                    End If

                    If resp_atributo <> "" Then str_resp = "No inserto atributos"

                End If

            End If

            If str_resp.Contains("|") Then Return str_resp

            Log.s_escribirLog(str_resp, "", HttpContext.Current.Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            Return "No crea documento: " & str_resp

        Catch ex As Exception
            Throw New Exception("estructuraNoValida: " & ex.Message)
        End Try

    End Function

    <WebMethod()>
    Public Function f_str_cambiarEstadoDocumento(ByVal p_xml_dsDocSam As XmlElement) As String

        Return f_str_cambiarEstado(p_xml_dsDocSam.OuterXml)

    End Function

    <WebMethod()>
    Public Function f_str_cambiarEstadoDocumentos(ByVal p_str_dsDocSam As String) As String

        Return f_str_cambiarEstado(p_str_dsDocSam)

    End Function

    Private Function f_str_cambiarEstado(xml As String) As String

        Dim s_xml As String = xml
        Try
            Log.s_escribirLog(s_xml, "", HttpContext.Current.Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)


            Dim obj_ds As DataSet = samcore.Miscelanea.ConvertXMLToDataSet(s_xml)
            Dim str_resp As String = ""
            If obj_ds.Tables.Count > 0 Then

                Dim obj_dtt As DataTable = obj_ds.Tables(0)

                If obj_dtt.Columns.Contains("documento") And obj_dtt.Columns.Contains("estado") And obj_dtt.Columns.Contains("notas") Then

                    Dim str_documentoId As String = obj_dtt.Rows(0).Item("documento").ToString
                    Dim lng_numero As Long = 0

                    If str_documentoId.Contains("-") AndAlso Long.TryParse(str_documentoId.Split("-")(1), lng_numero) Then

                        Dim obj_dtt_documento As DataTable = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("prefijo='" & str_documentoId.Split("-")(0).Replace("'", "''") & "' AND documento_numero=" & lng_numero.ToString, "", "id", m_str_eid)
                        If obj_dtt_documento.Rows.Count > 0 Then

                            Dim obj_doc_documento As New capadatos.samm_datos.doc_documento(obj_dtt_documento.Rows(0).Item("id"), 0)

                            Dim obj_dtt_estadockeckbox As DataTable = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipoDocumento=" & obj_doc_documento.a_int_id_tipodocumento() & " AND estadoTipoDocumento_codigo='" & obj_dtt.Rows(0).Item("estado").ToString.Replace("'", "''") & "'", "", "id", m_str_eid)
                            If obj_dtt_estadockeckbox.Rows.Count > 0 Then

                                Dim int_estado_ckeck As Integer = obj_dtt_estadockeckbox.Rows(0).Item("id")
                                Dim obj_dtt_estados_actuales As DataTable = Documento.f_dtt_estadosDocumentoActual(obj_doc_documento.a_int_id, 0, m_str_eid, -1)
                                Dim bol_ckeck As Boolean = False
                                For Each r As DataRow In obj_dtt_estados_actuales.Rows

                                    If r.Item("id") = int_estado_ckeck Then
                                        bol_ckeck = True
                                    End If
                                Next

                                If bol_ckeck Then

                                    str_resp = (New Documento()).f_str_cambiarEstadoDocumento(obj_doc_documento, int_estado_ckeck, m_str_eid, m_str_uid, 0, m_str_eid, m_str_eid, False, "Cambio de estado servicio web:" & obj_dtt.Rows(0).Item("notas"), Nothing, True, Nothing, Nothing, Nothing, True, "", True)
                                    If str_resp = "" Then
                                        str_resp = "OK|" & obj_doc_documento.a_str_prefijo & "-" & obj_doc_documento.a_int_documento_numero & "|" & obj_doc_documento.a_int_id
                                    End If
                                Else
                                    str_resp = "noConfiguradoEstado"
                                End If


                            Else
                                str_resp = "noExisteEstado"
                            End If
                        Else
                            str_resp = "noExisteDocumento"
                        End If
                    Else
                        str_resp = "noExisteDocumento"
                    End If
                Else
                    str_resp = "faltanDatos"
                End If
            End If
            If Not str_resp.StartsWith("OK") Then Log.s_escribirLog(str_resp, "", HttpContext.Current.Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)

            Return str_resp

        Catch ex As Exception
            Log.s_escribirLog("estructuraNoValida: " & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ex.ToString), "", HttpContext.Current.Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            Throw New Exception("estructuraNoValida: " & ex.Message)
        End Try


    End Function

    <WebMethod()>
    Public Function f_str_comentarioDocumento(ByVal p_xml_dsDocSam As XmlElement) As String

        Dim str_msjError As String = ""

        Try
            str_msjError = Me.p_str_comentarioDocumento(p_xml_dsDocSam.OuterXml)
        Catch ex As Exception
            Log.s_escribirLog("ERROR|" & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ex.ToString), "", HttpContext.Current.Server.MapPath("../../plantillas/logs/" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
            str_msjError = "ERROR|" & ex.Message
        End Try

        Return str_msjError

    End Function

    <WebMethod()>
    Public Function f_str_comentarioDocumentos(ByVal p_str_xml As String) As String

        Return Me.p_str_comentarioDocumento(p_str_xml)


    End Function

    Private Function p_str_comentarioDocumento(p_str_xml As String) As String

        Dim str_msjError As String = ""
        Log.s_escribirLog(p_str_xml, "", HttpContext.Current.Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), HttpContext.Current.Request.RawUrl, 0)
        Dim obj_ds As DataSet = samcore.Miscelanea.ConvertXMLToDataSet(p_str_xml)

        If obj_ds.Tables.Count > 0 Then

            Dim obj_dtt As DataTable = obj_ds.Tables(0)

            str_msjError = Me.p_str_validarComentarioDocumento(obj_dtt)

            If str_msjError = "" Then

                str_msjError = Me.p_str_agregarComentario(obj_dtt)

            Else
                str_msjError = "ERROR|" & str_msjError
            End If
        Else
            str_msjError = "ERROR|estructura no válida"
        End If

        Return str_msjError

    End Function
    Private Function p_str_agregarComentario(ByRef t_dtt_comentario As DataTable) As String

        Dim str_msjError As String = ""

        Dim obj_fabrica As samcore.IComentario = samcore.FabricaComentario.f_str_crearComentario(1, "01")

        Dim str_documentoComentario As String = ""
        Dim str_documentoComentario_codigo As String = ""
        Dim str_comentario As String = ""
        Dim bol_recordar As Boolean = False
        Dim str_documento As String = ""
        Dim int_usuario As String = "0"
        Dim int_tarea As String = "0"
        Dim dt_fecha_recordar_fh As Date = Now
        Dim bol_cerrada As Boolean = False
        Dim int_documentoComentario_padre As String = "0"
        Dim str_contacto As String = "0"


        For Each r As DataRow In t_dtt_comentario.Rows

            If t_dtt_comentario.Columns.Contains("documentoComentario") Then str_documentoComentario = r.Item("documentoComentario")
            If t_dtt_comentario.Columns.Contains("documentoComentario_codigo") Then str_documentoComentario_codigo = r.Item("documentoComentario_codigo")
            If t_dtt_comentario.Columns.Contains("comentario") Then str_comentario = r.Item("comentario")
            If t_dtt_comentario.Columns.Contains("recordar") Then bol_recordar = r.Item("recordar")
            If t_dtt_comentario.Columns.Contains("documento") Then
                If r.Item("documento").ToString.Contains("-") Then
                    str_documento = r.Item("documento")
                Else
                    Return "Documento formato no valido"
                End If
            End If

            If t_dtt_comentario.Columns.Contains("usuario") Then int_usuario = r.Item("usuario")
            If t_dtt_comentario.Columns.Contains("fechaRecordar_fh") Then dt_fecha_recordar_fh = r.Item("fechaRecordar_fh")
            If t_dtt_comentario.Columns.Contains("cerrada") Then bol_cerrada = r.Item("cerrada")


            str_msjError = obj_fabrica.f_str_crearComentario(0, True, str_documentoComentario, str_documentoComentario_codigo, str_comentario, bol_recordar, str_documento, int_usuario, CInt(int_tarea), dt_fecha_recordar_fh, bol_cerrada, CInt(int_documentoComentario_padre), CInt(str_contacto), str_documento)

        Next

        Return str_msjError

    End Function

    Private Function p_str_validarComentarioDocumento(ByRef t_dtt_comentario As DataTable) As String

        Dim str_msjError As String = ""

        Dim str_obligatorios As String = "documento,comentario,documentoComentario"
        Dim bol_ok As Boolean = True

        For Each str_dato As String In str_obligatorios.Split(",")

            For Each col As DataColumn In t_dtt_comentario.Columns
                If col.ColumnName.Contains(str_dato) Then
                    bol_ok = True
                    Exit For
                Else
                    bol_ok = False
                End If
            Next

            If Not bol_ok Then
                str_msjError &= "," & str_dato

            End If
            bol_ok = True
        Next

        If str_msjError <> "" Then str_msjError = "faltaDatos: " & str_msjError.Remove(0, 1)

        Return str_msjError

    End Function

    Private Function crearCotizacion(ByVal t_dts_origen As DataSet) As String

        Dim str_response As String = ""

        For Each r As DataRow In t_dts_origen.Tables(0).Rows

            If t_dts_origen.Tables.Count > 1 Then

                str_response = Me.f_Str_validarcamposDetalleDocumento(t_dts_origen.Tables(1))

            End If

            If str_response = "" Then

                str_response = Me.f_Str_validarcamposCotizacion(t_dts_origen.Tables(0).Columns)

            End If
            If str_response = "" Then
                If Not r.Table.Columns.Contains("subtipoCotizacion") And r.Table.Columns.Contains("subtipoDocumento") Then
                    str_response = ""
                Else
                    If r.Table.Columns.Contains("subtipoCotizacion") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                        str_response = ""
                    Else
                        If Not r.Table.Columns.Contains("subtipoCotizacion") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                            str_response = "faltaDatos: subtipoDocumento"
                        End If
                    End If

                End If
            End If
            If str_response = "" Then

                str_response = Me.f_Str_validarCamposVaciosCotizacion(r)

            End If

            If str_response <> "" Then Exit For

        Next

        If str_response = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            str_response = Me.f_str_crearCotizacion(t_dts_origen)
        End If

        Return str_response

    End Function

    Private Function crearOt(ByVal t_dts_origen As DataSet) As String

        Dim str_response As String = ""

        For Each r As DataRow In t_dts_origen.Tables(0).Rows

            If t_dts_origen.Tables.Count > 1 Then

                str_response = Me.f_Str_validarcamposDetalleDocumento(t_dts_origen.Tables(1))

            End If

            If str_response = "" Then

                str_response = Me.f_Str_validarCamposOt(t_dts_origen.Tables(0).Columns)

            End If
            If str_response = "" Then
                If Not r.Table.Columns.Contains("subtipoOt") And r.Table.Columns.Contains("subtipoDocumento") Then
                    str_response = ""
                Else
                    If r.Table.Columns.Contains("subtipoOt") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                        str_response = ""
                    Else
                        If Not r.Table.Columns.Contains("subtipoOt") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                            str_response = "faltaDatos: subtipoDocumento"
                        End If
                    End If

                End If
            End If
            If str_response = "" Then
                str_response = Me.f_Str_validarCamposVaciosOT(r)
            End If

            If str_response <> "" Then Exit For

        Next

        If str_response = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            str_response = Me.f_str_crearOt(t_dts_origen)
        End If

        Return str_response


    End Function

    Private Function crearEntrada(ByVal t_dts_origen As DataSet) As String


        Dim str_response As String = ""

        For Each r As DataRow In t_dts_origen.Tables(0).Rows


            If t_dts_origen.Tables.Count > 1 Then

                str_response = Me.f_Str_validarcamposDetalleDocumento(t_dts_origen.Tables(1))

            End If

            If str_response = "" Then

                str_response = Me.f_Str_validarCamposEntrada(t_dts_origen.Tables(0).Columns)

            End If
            If str_response = "" Then
                If Not r.Table.Columns.Contains("subtipoEntrada") And r.Table.Columns.Contains("subtipoDocumento") Then
                    str_response = ""
                Else
                    If r.Table.Columns.Contains("subtipoEntrada") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                        str_response = ""
                    Else
                        If Not r.Table.Columns.Contains("subtipoEntrada") And Not r.Table.Columns.Contains("subtipoDocumento") Then
                            str_response = "faltaDatos: subtipoDocumento"
                        End If
                    End If

                End If
            End If
            If str_response = "" Then
                str_response = Me.f_Str_validarCamposVaciosEntrada(r)
            End If

            If str_response <> "" Then Exit For
        Next

        If str_response = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            str_response = Me.f_str_crearEntrada(t_dts_origen)
        End If

        Return str_response

    End Function

    Private Function crearSalida(ByVal t_dts_origen As DataSet) As String


        Dim str_response As String = ""


        For Each r As DataRow In t_dts_origen.Tables(0).Rows

            If t_dts_origen.Tables.Count > 1 Then

                str_response = Me.f_Str_validarcamposDetalleDocumento(t_dts_origen.Tables(1))

            End If

            If str_response = "" Then

                str_response = Me.f_Str_validarCamposSalida(t_dts_origen.Tables(0).Columns)

            End If

            If str_response = "" Then
                str_response = Me.f_Str_validarCamposVaciosSalida(r)
            End If
            If str_response <> "" Then Exit For
        Next

        If str_response = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            str_response = Me.f_str_crearSalida(t_dts_origen)
        End If

        Return str_response

    End Function

    Private Function crearRequisicion(ByVal t_dts_origen As DataSet) As String


        Dim str_response As String = ""

        For Each r As DataRow In t_dts_origen.Tables(0).Rows

            str_response = Me.f_Str_validarCamposRequisicion(t_dts_origen.Tables(0).Columns)

            If str_response <> "" Then Exit For
        Next

        If str_response = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            str_response = Me.f_str_crearRequisicion(t_dts_origen)
        End If

        Return str_response


    End Function


End Class
