' Receives an XML string through a SOAP web method, logs it, loads it into a DataSet and writes
' its "item" and "atributo" tables to the database. The first item row becomes an equipment record
' when esActivoFijo is true, otherwise a catalog record of type "repuesto"; each atributo row
' becomes an equipment attribute. Column lists, value lists and SET clauses are built by matching
' the row's columns against the target table's column definitions, converting each value by its
' SQL type and turning "id_" codes into numeric ids through reflection. Each step returns text
' that is concatenated, and the caller gets "OK" only when every step returned an empty string.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Xml
Imports System.Globalization
Imports samm_logica.Miscelanea
Imports samm_logica.Equipo
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos


<System.Web.Services.WebService(Description:="WebService Integracion SAMM", Name:="agregarInfoItems", Namespace:="http://integracion.example/intgr")>
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class agregarInfoItems
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Read once per service instance; written as the uid of every inserted row and passed on when
    ''' a movement is registered.
    ''' </summary>
    Private m_str_uid As String = website.samm_web.web.f_str_licencia(True)
    ''' <summary>
    ''' Fixed company code, used as the filter argument of every lookup and written as eid on
    ''' inserts.
    ''' </summary>
    Private m_str_eid As String = "01"
    ''' <summary>
    ''' Recorded in both logs, written as id_usuario_modifico on inserts and passed to each entity
    ''' object built here.
    ''' </summary>
    Private m_int_idUsuario As Integer = website.samm_web.web.f_int_usuarioWebService()
    ''' <summary>
    ''' Member names are turned into DataSet table names with ToString, so they must match the XML
    ''' element names exactly.
    ''' </summary>
    Private Enum m_enu_tabla
        item
        atributo
    End Enum

    <WebMethod()>
    Public Function agregarInformacionItems(ByVal xml As String) As String
        Return f_str_agregarInformacionItems(xml)
    End Function

    Private Function f_str_agregarInformacionItems(ByVal p_str_xmlInfoItems As String) As String
        Dim t_str_resp As String = ""
        Dim t_str_res As String = ""

        Try
            ' The raw request is logged before parsing, so malformed XML is still recorded; the
            ' daily file name is the year followed by the two-digit month and day.
            samm_logica.Log.s_escribirLog(p_str_xmlInfoItems, "", Server.MapPath("../../plantillas/logs/logXML-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), Web.HttpContext.Current.Request.RawUrl, m_int_idUsuario)

            Dim t_dts_datos = ConvertXMLToDataSet(p_str_xmlInfoItems)
            If t_dts_datos.Tables(m_enu_tabla.item.ToString) IsNot Nothing Then
                If t_dts_datos.Tables(m_enu_tabla.item.ToString).Rows.Count > 0 Then
                    Dim t_dtt_infoitem As DataTable = t_dts_datos.Tables(m_enu_tabla.item.ToString)

                    ' Only the first item row is processed and any further item rows are ignored;
                    ' a missing column skips the item, but the attribute rows below are still
                    ' handled.
                    If t_dtt_infoitem.Columns.Contains("esActivoFijo") And t_dtt_infoitem.Columns.Contains("descripcion") And t_dtt_infoitem.Columns.Contains("codigo") Then
                        ' CBool accepts "true"/"false" text; any other text throws and lands in
                        ' the Catch below.
                        If CBool(t_dtt_infoitem.Rows(0).Item("esActivoFijo")) Then
                            t_str_res += f_str_crearEquipos(t_dtt_infoitem.Rows(0))
                        Else
                            t_str_res += f_str_crearCatalogo(t_dtt_infoitem.Rows(0), "repuesto")
                        End If
                    Else
                        t_str_res = "Falta el campo(s) esActivoFijo/descripcion/codigo"
                    End If

                End If
            End If
            ' Attributes are processed whatever the item outcome, and each row's message is
            ' appended with no separator.
            If t_dts_datos.Tables(m_enu_tabla.atributo.ToString) IsNot Nothing Then
                If t_dts_datos.Tables(m_enu_tabla.atributo.ToString).Rows.Count > 0 Then
                    For Each temp As DataRow In t_dts_datos.Tables(m_enu_tabla.atributo.ToString).Rows
                        t_str_res += f_str_crearAtributo(temp)
                    Next
                End If
            End If

            ' An empty accumulated text means that no step reported anything, so the reply is a
            ' newline followed by "OK".
            If t_str_res = "" Then
                t_str_resp &= vbNewLine & "OK"
            Else
                t_str_resp &= vbNewLine & t_str_res
            End If
        Catch ex As Exception
            ' Only the exception message is returned, so messages gathered earlier are dropped;
            ' nothing here undoes rows that were already inserted or updated.
            samm_logica.Log.s_escribirLog(ex.Message & " || " & ex.StackTrace, "", Server.MapPath("../../plantillas/logs/logXMLResp-" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt"), Web.HttpContext.Current.Request.RawUrl, m_int_idUsuario)
            t_str_resp = ex.Message
        End Try
        Return t_str_resp
    End Function

    ''' <summary>
    ''' Renames the shared DataTable and its columns in place so that the later name-matching
    ''' helpers resolve against equ_equipo: codigo becomes equipo_serial and descripcion becomes
    ''' equipo. Creates the equipment when the serial is new, otherwise updates the first match.
    ''' </summary>
    Private Function f_str_crearEquipos(ByVal t_dtr As DataRow) As String
        Dim t_str_res As String = ""
        Dim t_dtt_equipo As DataTable
        t_dtr.Table.TableName = "equ_equipo"
        t_dtr.Table.Columns("codigo").ColumnName = "equipo_serial"
        ' When the caller sends no equipment code, the serial doubles as the code.
        If t_dtr.Table.Columns.Contains("equipo_codigo") = False Then
            t_dtr.Table.Columns.Add("equipo_codigo")
            t_dtr.Item("equipo_codigo") = t_dtr.Item("equipo_serial")
        End If
        t_dtr.Table.Columns("descripcion").ColumnName = "equipo"

        ' Zero rows selects the create branch; any match selects the update branch, which uses the
        ' id of the first row.
        t_dtt_equipo = equ_equipo.f_dttequ_equipos("equipo_serial='" & f_str_textoSql(t_dtr.Item("equipo_serial")) & "'", "", "id", m_str_eid)
        If t_dtt_equipo.Rows.Count = 0 Then
            ' Creating requires a non-empty id_tercero holding the third party's code, not its
            ' numeric id.
            If (t_dtr.Table.Columns.Contains("id_tercero") AndAlso t_dtr("id_tercero") <> "") Then
                Dim t_dtt_tercero As DataTable = ter_tercero.f_dttter_terceros("tercero_codigo = '" & f_str_textoSql(t_dtr("id_tercero")) & "'", "", "id, gen_zona_zona_codigo", m_str_eid)
                If t_dtt_tercero.Rows.Count = 0 Then
                    Return "No existe el id_tercero = " & t_dtr("id_tercero")
                End If

                Dim t_str_gen_zona_zona_codigo As String = ""
                ' id_sucursal is added when absent so that the checks below and the insert can
                ' read it.
                If Not t_dtr.Table.Columns.Contains("id_sucursal") Then
                    t_dtr.Table.Columns.Add("id_sucursal")
                End If
                If t_dtr("id_sucursal") Is Nothing OrElse f_bol_esDBNULL(t_dtr("id_sucursal").GetType) OrElse t_dtr("id_sucursal") = "" Then
                    ' When no branch code was given, one is filled in only if the third party has
                    ' exactly one branch, and that branch's zone is remembered; with zero or
                    ' several branches it is left empty.
                    Dim t_dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero = " & t_dtt_tercero.Rows(0)("id"), "", "id, sucursal_codigo, gen_zona_zona_codigo", m_str_eid)
                    If t_dtt_sucursal.Rows.Count = 1 Then
                        t_dtr("id_sucursal") = t_dtt_sucursal.Rows(0)("sucursal_codigo")
                        t_str_gen_zona_zona_codigo = t_dtt_sucursal.Rows(0)("gen_zona_zona_codigo")
                    Else
                        t_dtr("id_sucursal") = ""
                    End If
                End If

                If Not t_dtr.Table.Columns.Contains("id_zona") Then
                    t_dtr.Table.Columns.Add("id_zona")
                End If
                ' Zone precedence: the zone remembered from an auto-picked branch, then the zone
                ' of a branch code supplied by the caller, then the third party's own zone. For
                ' example, id_sucursal "S1" with no id_zona leaves the remembered zone empty, so
                ' branch S1 is looked up and its gen_zona_zona_codigo is used.
                If t_dtr("id_zona") Is Nothing OrElse f_bol_esDBNULL(t_dtr("id_zona").GetType) OrElse t_dtr("id_zona") = "" Then
                    If t_dtr("id_sucursal") <> "" And t_str_gen_zona_zona_codigo <> "" Then
                        t_dtr("id_zona") = t_str_gen_zona_zona_codigo
                    ElseIf t_dtr("id_sucursal") <> "" And t_str_gen_zona_zona_codigo = "" Then
                        Dim t_dtt_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("sucursal_codigo = '" & f_str_textoSql(t_dtr("id_sucursal")) & "'", "", "id, sucursal_codigo, gen_zona_zona_codigo", m_str_eid)
                        If t_dtt_sucursal.Rows.Count = 0 Then
                            Return "Fallo no existe la id_sucursal = " & t_dtr("id_sucursal")
                        End If
                        t_dtr("id_zona") = t_dtt_sucursal.Rows(0)("gen_zona_zona_codigo")
                    Else
                        t_dtr("id_zona") = t_dtt_tercero.Rows(0)("gen_zona_zona_codigo")
                    End If
                End If
                ' The code values in id_tercero, id_sucursal and id_zona are turned into numeric
                ' ids inside f_str_valorRegistro because their column names start with "id_". A
                ' numeric result is the new row's id; any other text is an error message.
                Dim t_str_res1 As String = tablas.f_str_insertar("equ_equipo", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
                If t_str_res1 <> "" And IsNumeric(t_str_res1) Then
                    t_str_res = t_str_res1

                    ' The new equipment is reloaded so that the traceability record takes its
                    ' stored reading, meter, branch, third party and state.
                    Dim t_equ_equipoCreado As equ_equipo = New equ_equipo(CInt(t_str_res1), m_int_idUsuario)
                    Dim t_equ_trazabilidad As equ_trazabilidad = New equ_trazabilidad(m_int_idUsuario)
                    With t_equ_trazabilidad
                        ' A last reading date after 1 January 1900 counts as real; otherwise the
                        ' current time is used.
                        If t_equ_equipoCreado.a_dat_ultimaLectura_fh > #01/01/1900# Then
                            .a_dat_fecha_ff = t_equ_equipoCreado.a_dat_ultimaLectura_fh
                        Else
                            .a_dat_fecha_ff = Now
                        End If
                        .a_int_id_tipoTrazabilidad = 7
                        .a_dbl_horometro = t_equ_equipoCreado.a_dbl_horometroActual
                        .a_int_id_equipo = t_equ_equipoCreado.a_int_id
                        .a_int_id_sucursal = t_equ_equipoCreado.a_int_id_sucursal
                        .a_int_id_tercero = t_equ_equipoCreado.a_int_id_tercero
                        .a_int_id_estadoEquipo = t_equ_equipoCreado.a_int_id_estadoEquipo
                        .a_str_trazabilidad = "creacionEquipo"
                    End With
                    ' The new id is replaced by whatever registering the movement returns, so a
                    ' successful creation reports that text and not the id.
                    t_str_res = f_str_regMovimiento(t_equ_trazabilidad, t_equ_equipoCreado, m_str_uid, m_str_eid)
                Else
                    t_str_res = t_str_res1
                End If
            Else
                Return "Falta el campo id_tercero o esta vacio"
            End If

        Else 'Actualiza información del item
            ' When generaMovimiento is true, the move to the given third party and branch is
            ' registered before the field update, and any message from it stops the update.
            If t_dtr.Table.Columns.Contains("generaMovimiento") AndAlso CBool(t_dtr("generaMovimiento")) = True Then
                Dim t_equ As New equ_equipo(CInt(t_dtt_equipo.Rows(0).Item("id")), m_int_idUsuario)
                If t_dtr.Table.Columns.Contains("id_tercero") And t_dtr.Table.Columns.Contains("id_sucursal") Then
                    Dim t_cat_catalogo_equipo As New cat_catalogo_equipo(t_equ.a_int_id_catalogo_equipo, m_int_idUsuario)
                    Dim t_ter_tercero As DataTable = ter_tercero.f_dttter_terceros("tercero_codigo='" & f_str_textoSql(t_dtr("id_tercero")) & "'", "", "id", m_str_eid)
                    Dim t_ter_sucursal As DataTable = ter_sucursal.f_dttter_sucursales("sucursal_codigo='" & f_str_textoSql(t_dtr("id_sucursal")) & "'", "", "id", m_str_eid)
                    If t_ter_tercero.Rows.Count = 0 Then
                        Return "No existe el id_tercero = " & t_dtr("id_tercero")
                    End If
                    If t_ter_sucursal.Rows.Count = 0 Then
                        Return "Fallo no existe la id_sucursal = " & t_dtr("id_sucursal")
                    End If
                    Dim t_str_resMov As String = ""
                    ' Equipment whose catalog tracks a meter needs the reading and its date from
                    ' the request; otherwise the move is dated now with zero readings.
                    If t_cat_catalogo_equipo.a_bol_manejaHorometro Then
                        If t_dtr.Table.Columns.Contains("horometroActual") And t_dtr.Table.Columns.Contains("ultimaLectura_fh") Then
                            t_str_resMov = f_str_registrarMovimientoHaciaSucursal(t_equ, CInt(t_ter_tercero.Rows(0)("id")), CInt(t_ter_sucursal.Rows(0)("id")), 0, CDate(t_dtr("ultimaLectura_fh")), "", m_int_idUsuario, CDbl(t_dtr("horometroActual")), 0, 0)
                        Else
                            Return "datosIncompletos"
                        End If
                    Else
                        t_str_resMov = f_str_registrarMovimientoHaciaSucursal(t_equ, CInt(t_ter_tercero.Rows(0)("id")), CInt(t_ter_sucursal.Rows(0)("id")), 0, Now, "", m_int_idUsuario, 0, 0, 0)
                    End If
                    If t_str_resMov <> "" Then
                        Return t_str_resMov
                    End If
                Else
                    Return "datosIncompletos"
                End If
            End If
            ' All row columns that exist in equ_equipo are overwritten, including the renamed
            ' serial and description columns.
            t_str_res = tablas.f_str_actualizar("equ_equipo", f_str_actualizacionCampos(t_dtr, "equ_equipo"), CInt(t_dtt_equipo.Rows(0).Item("id")))
        End If
        Return t_str_res
    End Function

    ''' <summary>
    ''' Writes a catalog entry as a parent cat_catalogo row plus a child row in "cat_catalogo."
    ''' followed by the type, both sharing one id. The DataTable is renamed so that the helpers can
    ''' derive both table names from it.
    ''' </summary>
    Private Function f_str_crearCatalogo(ByVal t_dtr As DataRow, ByVal p_str_tipoCatalogo As String) As String
        Dim t_str_res As String = ""
        Dim t_dtt_catalogo As DataTable
        t_dtr.Table.TableName = "cat_catalogo_" & p_str_tipoCatalogo
        t_dtr.Table.Columns("codigo").ColumnName = "codigoInventario"
        t_dtr.Table.Columns("descripcion").ColumnName = "catalogo"
        ' An empty or null code is rejected before any query, because the code is the only key
        ' used to find an existing entry.
        If Not f_bol_esDBNULL(t_dtr.Item("codigoInventario").GetType) AndAlso t_dtr.Item("codigoInventario") <> "" Then 'Validación de codigoInventario = "" o codigoInventario = NULL
            ' The lookup runs against the parent table, so a code already used by any catalog type
            ' leads to an update instead of an insert.
            t_dtt_catalogo = cat_catalogo.f_dttcat_catalogos("codigoInventario='" & f_str_textoSql(t_dtr.Item("codigoInventario")) & "'", "", "id", m_str_eid)
        Else
            Return "Campo codigo vacio/null"
        End If


        If t_dtt_catalogo.Rows.Count = 0 Then
            ' In parent mode the table name is cut at the first underscore at or after index 5:
            ' "cat_catalogo_repuesto" is cut at index 12, giving "cat_catalogo".
            Dim t_str_resCatalogo = tablas.f_str_insertar("cat_catalogo", f_str_nombreCampos(t_dtr.Table, True), f_str_valoresCampos(t_dtr, True))
            If t_str_resCatalogo <> "" And IsNumeric(t_str_resCatalogo) Then
                ' The name column is renamed so that it matches the child table's column, for
                ' example "catalogo.repuesto".
                t_dtr.Table.Columns("catalogo").ColumnName = "catalogo." & p_str_tipoCatalogo
                Dim t_int_id_Catalogo = CInt(t_str_resCatalogo)
                ' The child row gets the parent's new id as its own id, prepended to both the
                ' column list and the value list.
                t_str_resCatalogo = tablas.f_str_insertar("cat_catalogo." & p_str_tipoCatalogo, "id," & f_str_nombreCampos(t_dtr.Table, False), t_str_resCatalogo & "," & f_str_valoresCampos(t_dtr, False))
                ' When the child insert reports an error, the parent row just created is
                ' deactivated with active=0 and the child's message is returned; success leaves
                ' the result empty.
                If t_str_resCatalogo <> "" And Not IsNumeric(t_str_resCatalogo) Then
                    tablas.f_str_actualizar("cat_catalogo", "active=0", t_int_id_Catalogo)
                    t_str_res = t_str_resCatalogo
                End If
            Else
                t_str_res = t_str_resCatalogo
            End If
        Else 'Actualiza el catálogo
            ' Both updates use the parent id, and their messages are concatenated.
            t_str_res = tablas.f_str_actualizar("cat_catalogo", f_str_actualizacionCampos(t_dtr, "cat_catalogo"), CInt(t_dtt_catalogo.Rows(0).Item("id")))
            t_str_res += tablas.f_str_actualizar("cat_catalogo." & p_str_tipoCatalogo, f_str_actualizacionCampos(t_dtr, "cat_catalogo." & p_str_tipoCatalogo), CInt(t_dtt_catalogo.Rows(0).Item("id")))
        End If
        Return t_str_res
    End Function

    ''' <summary>
    ''' Inserts one attribute row keyed by equipment code and attribute code, then deactivates older
    ''' active rows for the same pair.
    ''' </summary>
    Private Function f_str_crearAtributo(ByVal t_dtr As DataRow) As String
        Dim t_str_res As String = ""
        t_dtr.Table.TableName = "equ_equipoAtributo"
        ' The value tests compare against "", so both columns must be present and non-empty before
        ' anything is written.
        If (t_dtr.Table.Columns.Contains("id_atributo") AndAlso t_dtr("id_atributo") <> "") And t_dtr.Table.Columns.Contains("id_equipo") AndAlso t_dtr("id_equipo") <> "" Then
            Dim t_str_resCrearAtributo As String = tablas.f_str_insertar("equ_equipoAtributo", f_str_nombreCampos(t_dtr.Table), f_str_valoresCampos(t_dtr))
            If t_str_resCrearAtributo <> "" And IsNumeric(t_str_resCrearAtributo) Then
                ' Every other active row for the same equipment and attribute codes is switched
                ' off, excluding the new id, so only the newest value stays active.
                Call tablas.f_dtt_ejecutarcomando("update view_equ_equipoAtributo set active = 0, fechaModificacion = getdate(), id_usuario_modifico = " & m_int_idUsuario & " where equ_equipo_equipo_codigo = '" & f_str_textoSql(t_dtr("id_equipo")) & "' and cat_atributo_atributo_codigo = '" & f_str_textoSql(t_dtr("id_atributo")) & "' and active = 1 and id <> " & t_str_resCrearAtributo)
            Else
                ' The codes are appended so that the caller can tell which attribute row failed.
                t_str_res = t_str_resCrearAtributo & " || id_atributo:" & t_dtr("id_atributo") & ", id_equipo:" & t_dtr("id_equipo")
            End If
        Else
            t_str_res = "Campo id_atributo o id_equipo vacio/null"
        End If
        Return t_str_res
    End Function

    ''' <summary>
    ''' Builds the bracketed column list for an insert: the three fixed columns first, then each
    ''' DataTable column that exists in the target table's definition, in DataTable column order. It
    ''' must filter and order exactly like f_str_valoresCampos, or the values would land in the
    ''' wrong columns.
    ''' </summary>
    Private Function f_str_nombreCampos(ByVal p_dtt As DataTable, ByVal p_bln_tablaPadre As Boolean) As String
        Dim t_str_res As String = "uid,eid,id_usuario_modifico,"
        Dim t_str_tabla As String = ""

        If p_bln_tablaPadre Then
            t_str_tabla = p_dtt.TableName.Substring(0, p_dtt.TableName.IndexOf("_", 5))
        Else
            ' Turns the naming of a type-specific table into its dotted name, for example
            ' "cat_catalogo_repuesto" into "cat_catalogo.repuesto".
            t_str_tabla = p_dtt.TableName.Replace("o_", "o.")
        End If
        ' The definition's "columna" values are joined with commas and split back into an array
        ' for lookup.
        Dim t_str_camposTabla As String() = f_str_campoToComas(columnas.f_dtt_columnas(t_str_tabla), "columna", ",").Split(",")
        For Each columna As DataColumn In p_dtt.Columns
            ' Row columns unknown to the table, such as control flags, are left out without any
            ' error.
            If Array.IndexOf(t_str_camposTabla, columna.ColumnName) <> -1 Then
                t_str_res &= "[" & columna.ColumnName & "],"
            End If
        Next

        ' Removes the trailing comma; with no matching columns only the three fixed names remain.
        Return t_str_res.Substring(0, t_str_res.Length - 1)
    End Function

    Private Function f_str_nombreCampos(ByVal p_dtt As DataTable) As String
        Return f_str_nombreCampos(p_dtt, False)
    End Function

    Private Function f_str_valoresCampos(ByVal t_dtr As DataRow, ByVal p_bln_tablaPadre As Boolean) As String
        ' uid and eid are quoted, while the user id is written as a bare number.
        Dim t_str_res As String = "'" & m_str_uid & "','" & m_str_eid & "'," & CStr(m_int_idUsuario) & ","
        Dim t_str_tabla As String = ""

        If p_bln_tablaPadre Then
            t_str_tabla = t_dtr.Table.TableName.Substring(0, t_dtr.Table.TableName.IndexOf("_", 5))
        Else
            t_str_tabla = t_dtr.Table.TableName.Replace("o_", "o.")
        End If

        Dim t_dtt_columnas As DataTable = columnas.f_dtt_columnas(t_str_tabla)
        Dim t_str_camposTabla As String() = f_str_campoToComas(t_dtt_columnas, "columna", ",").Split(",")
        Dim t_dtr_defColumna As DataRow
        For Each columna As DataColumn In t_dtr.Table.Columns
            If Array.IndexOf(t_str_camposTabla, columna.ColumnName) <> -1 Then
                ' The definition row supplies the type and size that f_str_valorRegistro needs;
                ' the name has just been found in the list, so the first match exists.
                t_dtr_defColumna = t_dtt_columnas.Select("columna='" & columna.ColumnName & "'")(0)
                ' A conversion error throws here and aborts the whole request through the outer
                ' Catch.
                t_str_res &= f_str_valorRegistro(t_dtr_defColumna, t_dtr.Item(columna.ColumnName)) & ","
            End If
        Next
        Return t_str_res.Substring(0, t_str_res.Length - 1)
    End Function

    Private Function f_str_valoresCampos(ByVal t_dtr As DataRow) As String

        Return f_str_valoresCampos(t_dtr, False)
    End Function

    ''' <summary>
    ''' Builds the SET clause for an update from the row columns that exist in the named table,
    ''' which is passed in already resolved instead of being derived from the DataTable name.
    ''' </summary>
    Private Function f_str_actualizacionCampos(ByVal t_dtr As DataRow, ByVal p_str_tabla As String) As String
        Dim t_str_entrada As String = "" 'Manejada para validar que no exista ningún campo en el update. En caso de que no pueda actualizar al regitro se le pone a la tabla eid = eid
        Dim t_str_res As String = ""
        Dim t_dtt_columnas As DataTable = columnas.f_dtt_columnas(p_str_tabla)
        Dim t_str_camposTabla As String() = f_str_campoToComas(t_dtt_columnas, "columna", ",").Split(",")
        Dim t_dtr_defColumna As DataRow
        For Each columna As DataColumn In t_dtr.Table.Columns
            If Array.IndexOf(t_str_camposTabla, columna.ColumnName) <> -1 Then
                t_dtr_defColumna = t_dtt_columnas.Select("columna='" & columna.ColumnName & "'")(0)
                t_str_entrada &= "[" & columna.ColumnName & "]=" & f_str_valorRegistro(t_dtr_defColumna, t_dtr.Item(columna.ColumnName)) & ","
            End If
        Next
        If t_str_entrada = "" Then
            t_str_res = "eid=eid"
        Else
            t_str_res = t_str_entrada.Substring(0, t_str_entrada.Length - 1)
        End If
        Return t_str_res
    End Function

    ''' <summary>
    ''' Converts one text value into a SQL literal chosen by the column's "tipo", and throws on any
    ''' value that cannot be converted.
    ''' </summary>
    Private Function f_str_valorRegistro(ByVal p_dtr_defColumna As DataRow, ByVal p_str_valor As String) As String
        Dim t_str_res As String = ""
        Dim t_int_id As Integer
        If p_dtr_defColumna("tipo").ToString.IndexOf("char") <> -1 Then 'Campo tipo char
            ' Length is checked against "tamano": a 12-character value for a size-10 column throws
            ' instead of being truncated.
            If p_dtr_defColumna("tamano") >= p_str_valor.Length Then
                t_str_res = "'" & f_str_textoSql(p_str_valor) & "'"
            Else
                Throw New Exception("campo" & p_dtr_defColumna("columna") & "ExcedeLongitud")
            End If
        ElseIf p_dtr_defColumna("tipo") = "smalldatetime" Then 'Campo tipo smalldatetime
            ' Style 112 expects the date as yyyymmdd.
            t_str_res = "convert(smalldatetime,'" & f_str_textoSql(p_str_valor) & "',112)"
        ElseIf p_dtr_defColumna("tipo") = "int" Then
            ' Int columns starting with "id_" carry a foreign record's code, which is resolved
            ' here to that record's numeric id.
            If Left(p_dtr_defColumna("columna"), 3) = "id_" Then 'Para campo tipo int con codigo de foránea
                If p_str_valor <> "" Then
                    Dim t_str_nombreTablaForanea As String = f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3))
                    If t_str_nombreTablaForanea = "" AndAlso p_dtr_defColumna("columna") = "id_tercero_comprador" Then
                        t_str_nombreTablaForanea = "ter_tercero"
                    End If
                    ' For doc_estadoTipoDocumento no lookup runs, so t_int_id keeps its initial 0
                    ' and 0 is written.
                    If t_str_nombreTablaForanea.ToLower <> "doc_estadotipodocumento" Then 'doc_estadoTipoDocumento no tiene campo fijo
                        Dim t_str_nombreCampoFijoTablaForanea As String = ""
                        If t_str_nombreTablaForanea.Contains(".") Then ' Tablas poliformicas
                            t_str_nombreCampoFijoTablaForanea = t_str_nombreTablaForanea.Substring(4, t_str_nombreTablaForanea.Length - 4)
                            If t_str_nombreCampoFijoTablaForanea.Contains("catalogo.") Then ' Tabla polimórfica de cat_catalogo_%
                                t_str_nombreCampoFijoTablaForanea = "cat_" & t_str_nombreCampoFijoTablaForanea.Replace(".", "_") & "_codigoInventario"
                            ElseIf t_str_nombreCampoFijoTablaForanea.Contains("documento.") Then ' Tabla polimórfica de doc_documento_%
                                t_str_nombreCampoFijoTablaForanea = "doc_" & t_str_nombreCampoFijoTablaForanea.Replace(".", "_") & "_documento_codigo"
                            ElseIf t_str_nombreTablaForanea = "equ_equipo" Then
                                t_str_nombreCampoFijoTablaForanea = "equipo_serial"
                            End If
                        Else
                            ' The code column is the table name without its first four characters
                            ' plus "_codigo"; for example ter_tercero gives tercero_codigo.
                            t_str_nombreCampoFijoTablaForanea = t_str_nombreTablaForanea.Substring(4, t_str_nombreTablaForanea.Length - 4) & "_codigo" 'La mayoria de tablas maneja el código con esta nomeclatura
                        End If
                        t_int_id = f_int_buscarValor(t_str_nombreCampoFijoTablaForanea, p_str_valor, t_str_nombreTablaForanea)
                        ' For names such as id_tercero_comprador, the part before the next
                        ' underscore names the table, and its plain _codigo column is tried once
                        ' more.
                        If t_int_id < 0 And Not t_str_nombreTablaForanea.Contains(".") Then 'También existen llaves foráneas con códigos adicionales Ejemplo: id_tercero_comprador
                            t_str_nombreTablaForanea = f_str_nombreTabla(p_dtr_defColumna("columna").ToString.Substring(3).Split("_")(0))
                            t_int_id = f_int_buscarValor(t_str_nombreTablaForanea.Substring(4, t_str_nombreTablaForanea.Length - 4) & "_codigo", p_str_valor, t_str_nombreTablaForanea)
                        End If
                    End If
                    If t_int_id >= 0 Then
                        t_str_res = t_int_id
                    Else
                        If t_int_id = -2 Then
                            Throw New Exception("Esta repetida la llave foránea. " & p_dtr_defColumna("columna"))
                        ElseIf t_int_id = -1 Then
                            Throw New Exception("No se encontró la llave foránea. " & p_dtr_defColumna("columna"))
                        Else
                            Throw New Exception("La búsqueda del id produjo un valor no válido: " & t_int_id)
                        End If
                    End If
                Else 'En caso de que sea null o vacio siempre lo va a pasar en 0
                    t_str_res = 0
                End If
            Else 'Columnas tipo int que no son siglas de otras tablas
                If IsNumeric(p_str_valor) Then
                    ' CInt rounds a fractional numeric value instead of rejecting it.
                    t_str_res = CInt(p_str_valor)
                Else
                    Throw New Exception("El campo esperado debería ser tipo entero. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
                End If
            End If
        ElseIf p_dtr_defColumna("tipo") = "float" Or p_dtr_defColumna("tipo") = "money" Then
            Dim t_dbl_valor As Double
            ' Commas become dots before invariant parsing, and the "R" format always writes a dot
            ' separator; a value such as "1.234,5" becomes "1.234.5", fails to parse and throws.
            If IsNumeric(p_str_valor) AndAlso Double.TryParse(p_str_valor.Replace(",", "."), NumberStyles.Any, CultureInfo.InvariantCulture, t_dbl_valor) Then
                t_str_res = t_dbl_valor.ToString("R", CultureInfo.InvariantCulture)
            Else
                Throw New Exception("El campo esperado debería ser tipo flotante. Columna: " & p_dtr_defColumna("columna") & ". Valor ingresado: " & p_str_valor)
            End If
        ElseIf p_dtr_defColumna("tipo") = "bit" Then
            ' Only empty text, "0" or "false" in any letter case give 0; any other text, even
            ' "no", gives 1.
            If p_str_valor = "" Then
                t_str_res = 0
            ElseIf p_str_valor = "0" Or p_str_valor.ToLower = "false" Then
                t_str_res = 0
            Else
                t_str_res = 1
            End If
        Else
            Throw New Exception("Tipo de dato no incluido en la herramienta de importación. Columna: " & p_dtr_defColumna("columna") & "(" & p_dtr_defColumna("tipo") & ")")
        End If
        Return t_str_res
    End Function


    ''' <summary>
    ''' Busca el valor del campo fijo de registros y retorna el valor del campo especificado en la columna
    ''' </summary>
    ''' <param name="p_str_campoBusqueda">Campo y columna asociado en la tabla</param>
    ''' <param name="p_str_valorCampoBusqueda">Valor del registro relacionado al campo</param>
    ''' <param name="p_str_tabla">Tabla donde se desea buscar el campoBusqueda y valorCampoBusqueda</param>
    ''' <returns>Identificador del registro</returns>
    ''' <remarks>returnInteger sale con valor "-2" cuando encuentra más de un registro;   "-1" cuando no encuentra registros; "un identificador" que es el id de la tabla (reemplaza el "xxx_codigo Y id_xxx")</remarks>
    Public Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByVal p_str_tabla As String) As Integer
        ' Also stays -1 when the class is not found, the query returns Nothing or no row matches.
        Dim returnInteger As Integer = -1
        ' Finds the data-layer class by name in the assembly that holds cat_atributo, with dots in
        ' the table name changed to underscores.
        Dim t_typ_tablaLogica As Type = System.Reflection.Assembly.GetAssembly(GetType(cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        If t_typ_tablaLogica IsNot Nothing Then 'Valida si existe la tabla
            ' The method name is "f_dtt" followed by the pluralized name; if no such method
            ' exists, the Invoke below fails inside the Try.
            Dim t_mtd_obtenerTabla = t_typ_tablaLogica.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            Dim t_args As Object = New String() {p_str_campoBusqueda & "='" & f_str_textoSql(p_str_valorCampoBusqueda) & "'", "", "id", m_str_eid}
            Dim t_dtt_columna As DataTable = Nothing
            Try
                ' Called as a shared method with the same four arguments (filter, "", "id", eid)
                ' that the direct lookups in this class use.
                t_dtt_columna = t_mtd_obtenerTabla.Invoke(Nothing, t_args)
                If t_dtt_columna IsNot Nothing Then
                    If t_dtt_columna.Rows.Count = 1 Then 'si la consulta por codigo de la tabla foránea me trajo datos
                        returnInteger = t_dtt_columna.Rows(0)("id")
                    ElseIf t_dtt_columna.Rows.Count > 1 Then
                        returnInteger = -2
                    End If
                End If
            Catch ex As Exception
                ' Any failure, including a missing method, is rethrown with the method name as
                ' prefix.
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If
        Return returnInteger
    End Function

    ''' <summary>
    ''' Maps Nothing and DBNull to an empty string and doubles single quotes, so that each row value
    ''' can sit inside a quoted literal in the filters and values built in this class.
    ''' </summary>
    Private Function f_str_textoSql(ByVal p_obj_valor As Object) As String
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then
            Return ""
        End If
        Return CStr(p_obj_valor).Replace("'", "''")
    End Function

End Class
