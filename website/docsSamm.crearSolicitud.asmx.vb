' Builds rental and service-request documents for the web service from DataSets sent by a client.
' crearAlquiler runs a chain of field checks over the first table and passes the data set to
' f_str_crearAlquiler only when every check has returned an empty string. f_str_crearSolicitud
' copies the first row of the first table onto a doc_documento_solicitud, turning each code into a
' database id through f_int_buscarValor. It then inserts the request, records its history, inserts
' any detail items and returns "OK|prefix-number|id" or an error message. f_str_crearAtributo
' inserts attribute rows for an existing document id. All three methods read the shared fields
' m_int_idUsuario, m_str_uid and m_str_eid.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports samm_logica
Imports capadatos.samm_datos
Imports samcore

Partial Public Class docsSamm
    Inherits System.Web.Services.WebService

    'INICIO DECLARACION VARIABLES GLOBALES DEL WEBSERVICE

    'metodo para crear alquiler
    Private Function crearAlquiler(ByVal t_dts_origen As DataSet) As String
        ' Checks each row of the first table, then creates the rental once. An empty result means
        ' no check has failed yet, so each step runs only while the result is still empty.
        Dim r_str_resultado As String = ""
        ' Only the empty-field check depends on the row itself; the detail and column checks look
        ' at the same tables on every pass. With zero rows, nothing is checked and nothing is
        ' created.
        For Each t_drw_row As DataRow In t_dts_origen.Tables(0).Rows
            ' The second table is optional. When it exists, its detail fields are checked first,
            ' and any message from that check skips the remaining checks.
            If t_dts_origen.Tables.Count > 1 Then
                r_str_resultado = f_Str_validarcamposDetalleDocumento(t_dts_origen.Tables(1))
            End If
            If r_str_resultado = "" Then
                r_str_resultado = f_Str_validarCamposAlquiler(t_dts_origen.Tables(0).Columns)
            End If
            If r_str_resultado = "" Then
                ' The subtype may arrive under either column name, and either one alone passes. If
                ' both columns are present, no branch matches and the result stays empty. Only
                ' when neither is present is faltaDatos returned.
                If Not t_drw_row.Table.Columns.Contains("subtipoAlquiler") And t_drw_row.Table.Columns.Contains("subtipoDocumento") And r_str_resultado = "" Then
                    r_str_resultado = ""
                ElseIf t_drw_row.Table.Columns.Contains("subtipoAlquiler") And Not t_drw_row.Table.Columns.Contains("subtipoDocumento") And r_str_resultado = "" Then
                    r_str_resultado = ""
                ElseIf Not t_drw_row.Table.Columns.Contains("subtipoAlquiler") And Not t_drw_row.Table.Columns.Contains("subtipoDocumento") And r_str_resultado = "" Then
                    r_str_resultado = "faltaDatos: subtipoDocumento"
                End If
            End If
            If r_str_resultado = "" Then
                ' Priority follows the same rule: prioridad or prioridadDocumento is enough, both
                ' together also pass, and neither gives faltaDatos.
                If Not t_drw_row.Table.Columns.Contains("prioridad") And t_drw_row.Table.Columns.Contains("prioridadDocumento") And r_str_resultado = "" Then
                    r_str_resultado = ""
                ElseIf t_drw_row.Table.Columns.Contains("prioridad") And Not t_drw_row.Table.Columns.Contains("prioridadDocumento") And r_str_resultado = "" Then
                    r_str_resultado = ""
                ElseIf Not t_drw_row.Table.Columns.Contains("prioridad") And Not t_drw_row.Table.Columns.Contains("prioridadDocumento") And r_str_resultado = "" Then
                    r_str_resultado = "faltaDatos: prioridadDocumento"
                End If
            End If
            If r_str_resultado = "" Then
                ' Row values are checked for emptiness only after the set of columns has passed.
                r_str_resultado = f_Str_validarCamposVaciosAlquiler(t_drw_row)
            End If

            ' Any message, such as faltaDatos, ends the loop and is returned.
            If r_str_resultado <> "" Then
                Exit For
            End If
        Next
        ' With no rows the result is still empty, so this guard keeps creation from running and an
        ' empty string is returned.
        If r_str_resultado = "" AndAlso t_dts_origen.Tables(0).Rows.Count > 0 Then
            ' This receives the whole data set and creates one rental from its first row.
            r_str_resultado = f_str_crearAlquiler(t_dts_origen)
        End If
        Return r_str_resultado
    End Function

    ''' <summary>
    ''' Inserts one attribute record per row, each linked to p_int_idDocumento, and joins every
    ''' insert's return text. An empty table gives an empty result, and a failed insert does not
    ''' stop the rows after it.
    ''' </summary>
    Private Function f_str_crearAtributo(ByVal p_int_idDocumento As Integer, ByVal p_dtt_tablaAtributos As DataTable) As String
        Dim r_str_resultado As String = ""
        Dim t_docDocumentoAtributo As doc_documentoAtributo
        'validacion de id de usuario de petición
        Dim t_int_idUsuario As Integer = 0
        ' Only a positive m_int_idUsuario is passed on; otherwise each record is built with user
        ' 0.
        If Me.m_int_idUsuario > 0 Then
            t_int_idUsuario = m_int_idUsuario
        End If
        'llenar datos del detalle
        Dim t_drw_rowAtributo As DataRow
        For Each t_drw_rowAtributo In p_dtt_tablaAtributos.Rows
            t_docDocumentoAtributo = New doc_documentoAtributo(t_int_idUsuario)
            ' documentoAtributo is read without a column check, so that column must exist; DataRow
            ' throws for a missing column.
            t_docDocumentoAtributo.a_str_documentoAtributo = t_drw_rowAtributo("documentoAtributo")
            t_docDocumentoAtributo.a_int_id_documento = p_int_idDocumento
            ' IIf evaluates both branches, so f_int_buscarValor runs even for an empty
            ' id_atributo. The empty test only decides which value is kept, and an empty code
            ' gives 0.
            t_docDocumentoAtributo.a_int_id_atributo = IIf(t_drw_rowAtributo("id_atributo").ToString <> "", f_int_buscarValor("atributo_codigo", t_drw_rowAtributo("id_atributo"), "cat_atributo"), 0)
            If p_dtt_tablaAtributos.Columns.Contains("id_opcionAtributo") Then
                t_docDocumentoAtributo.a_int_id_opcionAtributo = IIf(t_drw_rowAtributo("id_opcionAtributo").ToString <> "", f_int_buscarValor("opcionAtributo_codigo", t_drw_rowAtributo("id_opcionAtributo"), "equ_opcionAtributo"), 0)
            End If
            ' When both option columns exist, this lookup by option text runs second and replaces
            ' the id found from the option code.
            If p_dtt_tablaAtributos.Columns.Contains("opcionAtributo") Then
                ' The filter matches on attribute code and option text. Single quotes are doubled,
                ' so O'NEIL becomes O''NEIL and stays inside its literal. The first match's id is
                ' used, and no match gives 0.
                Dim t_dtt As DataTable = equ_opcionAtributo.f_dttequ_opcionAtributos("cat_atributo_atributo_codigo='" & t_drw_rowAtributo("id_atributo").ToString.Replace("'", "''") & "' and opcionAtributo='" & t_drw_rowAtributo("opcionAtributo").ToString.Replace("'", "''") & "'", "", "", "")
                If t_dtt.Rows.Count > 0 Then
                    t_docDocumentoAtributo.a_int_id_opcionAtributo = t_dtt.Rows(0)("id")
                Else
                    t_docDocumentoAtributo.a_int_id_opcionAtributo = 0
                End If
            End If
            ' When present, documentoAtributo_codigo replaces the value already taken from
            ' documentoAtributo.
            If p_dtt_tablaAtributos.Columns.Contains("documentoAtributo_codigo") Then
                t_docDocumentoAtributo.a_str_documentoAtributo = t_drw_rowAtributo("documentoAtributo_codigo")
            End If
            ' Results are joined with no separator, so the total is empty only if every insert
            ' returned an empty string.
            r_str_resultado = r_str_resultado & t_docDocumentoAtributo.f_strInsertar(m_str_uid, m_str_eid, Nothing)
        Next
        Return r_str_resultado
    End Function

    'Funcion para crear solicitudes
    Private Function f_str_crearSolicitud(ByVal p_dts As DataSet) As String
        ' The request is built from row 0 of the first table, and that row is read outside the
        ' Try. A data set with no rows therefore throws instead of returning a message.
        Dim r_str_resultado As String = ""
        'validacion de id de usuario de petición
        Dim t_int_idUsuario As Integer = 0
        If Me.m_int_idUsuario > 0 Then
            t_int_idUsuario = m_int_idUsuario
        End If
        Dim t_docDocumentoSolicitud As New doc_documento_solicitud(t_int_idUsuario)
        t_docDocumentoSolicitud.a_bol_active = True
        t_docDocumentoSolicitud.a_bol_solucionTelefonica = False
        Dim t_str_resultadoValidacion As String = ""
        'llenar datos del detalle
        Dim t_drw_rowRegistro As DataRow = p_dts.Tables(0).Rows(0)
        ' subtipoSolicitud is looked up by subtipoDocumento_codigo, and subtipoDocumento by
        ' prefijo. If both columns exist, the second one overrides the first. An empty value falls
        ' back to enu_subtipoDocumento.contrato. Each result is checked against the solicitud
        ' table, and any message from that check is returned at once, before anything is inserted.
        If t_drw_rowRegistro.Table.Columns.Contains("subtipoSolicitud") Then
            t_docDocumentoSolicitud.a_int_id_subtipoDocumento = IIf(t_drw_rowRegistro("subtipoSolicitud").ToString <> "", f_int_buscarValor("subtipoDocumento_codigo", t_drw_rowRegistro("subtipoSolicitud"), "doc_subtipoDocumento"), samcore.enu_subtipoDocumento.contrato)
            t_str_resultadoValidacion = f_str_verificarSubtipo(m_enu_tabla.doc_documento_solicitud.ToString, t_docDocumentoSolicitud.a_int_id_subtipoDocumento)
            If t_str_resultadoValidacion <> "" Then
                Return t_str_resultadoValidacion
            End If
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("subtipoDocumento") Then
            t_docDocumentoSolicitud.a_int_id_subtipoDocumento = IIf(t_drw_rowRegistro("subtipoDocumento").ToString <> "", f_int_buscarValor("prefijo", t_drw_rowRegistro("subtipoDocumento"), "doc_subtipoDocumento"), samcore.enu_subtipoDocumento.contrato)
            t_str_resultadoValidacion = f_str_verificarSubtipo(m_enu_tabla.doc_documento_solicitud.ToString, t_docDocumentoSolicitud.a_int_id_subtipoDocumento)
            If t_str_resultadoValidacion <> "" Then
                Return t_str_resultadoValidacion
            End If
        End If
        ' The request takes its prefix from the chosen subtype record, so the subtype must be
        ' settled before this line.
        t_docDocumentoSolicitud.a_str_prefijo = New doc_subtipoDocumento(t_docDocumentoSolicitud.a_int_id_subtipoDocumento, 1).a_str_prefijo
        ' The query runs only for a non-empty code. A code with no active solicitud priority
        ' leaves priority 0.
        t_docDocumentoSolicitud.a_int_id_prioridadDocumento = 0
        If t_drw_rowRegistro("prioridadDocumento").ToString <> "" Then
            ' The filter combines the solicitud type id, the active flag and the quoted code, and
            ' only the first matching id is kept.
            Dim dtt_prioridad As DataTable = f_dtt_consultar("doc_prioridadDocumento", "id_tipoDocumento=" & enu_tipoDocumento.solicitud & " and active=1 and prioridadDocumento_codigo='" & t_drw_rowRegistro("prioridadDocumento").ToString.Replace("'", "''") & "'", "id")
            If dtt_prioridad.Rows.Count > 0 Then t_docDocumentoSolicitud.a_int_id_prioridadDocumento = dtt_prioridad.Rows(0)("id")
        End If
        ' These columns, like prioridadDocumento, are read with no column check and must be
        ' present. The optional columns below fall back to empty text, False or 0.
        t_docDocumentoSolicitud.a_str_motivoServicio = t_drw_rowRegistro("motivoServicio")
        t_docDocumentoSolicitud.a_int_id_tercero_cliente = IIf(t_drw_rowRegistro("tercero_cliente").ToString <> "", f_int_buscarValor("tercero_codigo", t_drw_rowRegistro("tercero_cliente"), "ter_tercero"), 0)
        t_docDocumentoSolicitud.a_int_id_sucursal = IIf(t_drw_rowRegistro("sucursal").ToString <> "", f_int_buscarValor("sucursal_codigo", t_drw_rowRegistro("sucursal"), "ter_sucursal"), 0)
        t_docDocumentoSolicitud.a_int_id_departamentoSolicitud = IIf(t_drw_rowRegistro("departamentoSolicitud").ToString <> "", f_int_buscarValor("departamentoSolicitud_codigo", t_drw_rowRegistro("departamentoSolicitud"), "ort_departamentoSolicitud"), 0)
        t_docDocumentoSolicitud.a_str_solicitante = t_drw_rowRegistro("solicitante")
        t_docDocumentoSolicitud.a_int_id_medioSolicitud = IIf(t_drw_rowRegistro("medioSolicitud").ToString <> "", f_int_buscarValor("medioSolicitud_codigo", t_drw_rowRegistro("medioSolicitud"), "doc_medioSolicitud"), 0)
        ' Without a fecha column the current time is used, and the limit date later depends on
        ' this value.
        If t_drw_rowRegistro.Table.Columns.Contains("fecha") Then
            t_docDocumentoSolicitud.a_dat_fecha_fh = t_drw_rowRegistro("fecha")
        Else
            t_docDocumentoSolicitud.a_dat_fecha_fh = Now
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("fechaSugerida") Then
            t_docDocumentoSolicitud.a_dat_fechaSugerida_fh = t_drw_rowRegistro("fechaSugerida")
        End If
        t_docDocumentoSolicitud.a_dat_fechaCierre_ff = New DateTime(1900, 1, 1)

        If t_drw_rowRegistro.Table.Columns.Contains("telefono") Then
            t_docDocumentoSolicitud.a_str_telefono = t_drw_rowRegistro("telefono")
        Else
            t_docDocumentoSolicitud.a_str_telefono = ""
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("direccion") Then
            t_docDocumentoSolicitud.a_str_direccion = t_drw_rowRegistro("direccion")
        Else
            t_docDocumentoSolicitud.a_str_direccion = ""
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("solucionTelefonica") Then
            t_docDocumentoSolicitud.a_bol_solucionTelefonica = t_drw_rowRegistro("solucionTelefonica")
        Else
            t_docDocumentoSolicitud.a_bol_solucionTelefonica = False
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("fax") Then
            t_docDocumentoSolicitud.a_str_fax = t_drw_rowRegistro("fax")
        Else
            t_docDocumentoSolicitud.a_str_fax = ""
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("cargo") Then
            t_docDocumentoSolicitud.a_str_cargo = t_drw_rowRegistro("cargo")
        Else
            t_docDocumentoSolicitud.a_str_cargo = ""
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("equipo") Then
            t_docDocumentoSolicitud.a_int_id_equipo = IIf(t_drw_rowRegistro("equipo").ToString <> "", f_int_buscarValor("equipo_serial", t_drw_rowRegistro("equipo"), "equ_equipo"), 0)
        Else
            t_docDocumentoSolicitud.a_int_id_equipo = 0
        End If
        ' The zone comes from the zona column when present. Otherwise it comes from the equipment
        ' if one was resolved to an id above 0, and from the branch if not. For example, with no
        ' zona column and equipo resolved to 12, the zone is read from equipment 12.
        If t_drw_rowRegistro.Table.Columns.Contains("zona") Then
            t_docDocumentoSolicitud.a_int_id_zona = IIf(t_drw_rowRegistro("zona").ToString <> "", f_int_buscarValor("zona_codigo", t_drw_rowRegistro("zona"), "gen_zona"), 0)
        ElseIf t_docDocumentoSolicitud.a_int_id_equipo > 0 Then
            t_docDocumentoSolicitud.a_int_id_zona = (New equ_equipo(t_docDocumentoSolicitud.a_int_id_equipo, 0)).a_int_id_zona
        Else
            t_docDocumentoSolicitud.a_int_id_zona = (New ter_sucursal(t_docDocumentoSolicitud.a_int_id_sucursal, 0)).a_int_id_zona
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("email") Then
            t_docDocumentoSolicitud.a_str_email = t_drw_rowRegistro("email")
        Else
            t_docDocumentoSolicitud.a_str_email = ""
        End If
        ' codigo takes precedence over documento_codigo when both exist.
        If t_drw_rowRegistro.Table.Columns.Contains("codigo") Then
            t_docDocumentoSolicitud.a_str_documento_codigo = t_drw_rowRegistro("codigo")
        ElseIf t_drw_rowRegistro.Table.Columns.Contains("documento_codigo") Then
            t_docDocumentoSolicitud.a_str_documento_codigo = t_drw_rowRegistro("documento_codigo")
        Else
            t_docDocumentoSolicitud.a_str_documento_codigo = ""
        End If
        If t_drw_rowRegistro.Table.Columns.Contains("tercero_proveedor") Then
            t_docDocumentoSolicitud.a_int_id_tercero_proveedor = IIf(t_drw_rowRegistro("tercero_proveedor").ToString <> "", f_int_buscarValor("tercero_codigo", t_drw_rowRegistro("tercero_proveedor"), "ter_tercero"), 0)
        Else
            t_docDocumentoSolicitud.a_int_id_tercero_proveedor = 0
        End If
        t_docDocumentoSolicitud.a_int_id_moneda = 0
        t_docDocumentoSolicitud.a_int_id_documento = 0
        ' The limit date uses the priority and date set above, so it must be computed after both.
        ' An equipment id of 0 still builds an equ_equipo object.
        t_docDocumentoSolicitud.a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(t_docDocumentoSolicitud.a_int_id_prioridadDocumento, t_docDocumentoSolicitud.a_dat_fecha_fh, New equ_equipo(t_docDocumentoSolicitud.a_int_id_equipo, 0))
        ' New requests start in the state found for code NUE.
        t_docDocumentoSolicitud.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 1, t_docDocumentoSolicitud.f_str_getEid)
        Try
            ' An empty return means the insert succeeded; only then are history, detail items and
            ' the OK text produced.
            r_str_resultado = t_docDocumentoSolicitud.f_strInsertar(m_str_uid, m_str_eid, Nothing)
            If r_str_resultado = "" Then
                Documento.f_str_agregarHistoricoContratos(t_docDocumentoSolicitud, t_docDocumentoSolicitud.a_int_id_estadoTipoDocumento, t_docDocumentoSolicitud.f_str_getEid, t_docDocumentoSolicitud.f_str_getUid, t_int_idUsuario, "", False)
                Dim t_docDocumento As doc_documento
                ' Detail items are optional and are found by table name, not by position.
                If p_dts.Tables(m_enu_tabla.doc_itemDocumento.ToString) IsNot Nothing Then
                    r_str_resultado = r_str_resultado & f_str_detalleDocumento(p_dts.Tables(m_enu_tabla.doc_itemDocumento.ToString), t_docDocumentoSolicitud)
                End If
                ' The document is reloaded by its new id so the prefix and number come from the
                ' stored record. For example, prefix P, number 15 and id 230 give OK|P-15|230.
                t_docDocumento = New doc_documento(t_docDocumentoSolicitud.a_int_id, t_int_idUsuario)
                If r_str_resultado = "" Then
                    r_str_resultado = "OK|" & t_docDocumento.a_str_prefijo & "-" & t_docDocumento.a_int_documento_numero & "|" & t_docDocumento.a_int_id
                Else
                    ' A detail failure still leaves the request and its history inserted; only the
                    ' returned text reports it.
                    r_str_resultado = "No se inserto detalle: " & r_str_resultado
                End If
            Else
                r_str_resultado = "No se inserto detalle: " & r_str_resultado
            End If
        Catch ex As Exception
            ' Any exception becomes text with the same prefix followed by its message, so callers
            ' always receive a string.
            r_str_resultado = "No se inserto detalle: " & r_str_resultado & ex.Message
        End Try
        Return r_str_resultado
    End Function

End Class
