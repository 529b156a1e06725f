' Turns caller-supplied DataTables into stored documents. f_str_crearAlquiler builds a rental
' document from the first row of the first table and inserts it. When a second table is present,
' it passes that table through f_str_detalleDocumentoALQ to f_str_detalleDocumento, which inserts
' one line item per row. Codes sent by the caller become record ids through f_int_buscarValor and
' f_dtt_consultar, which find a data-layer class by table name through reflection and call its
' static plural query method. The f_Str_validarcampos functions only inspect columns and values
' and return a message; none of the insert methods call them. Inserts and lookups share the
' instance fields m_str_uid, m_str_eid and m_int_idUsuario.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports capadatos
Imports System.Reflection
Imports System.Web.Script.Services
Imports samm_logica.Integracion
Imports samcore
Imports capadatos.samm_datos
Imports samm_logica

Partial Public Class docsSamm
    Inherits System.Web.Services.WebService

#Region " Variables "


#End Region

#Region "Detalle de documento"

    ''' <summary>
    ''' Funcion para insertar un item del Detalle de Documento
    ''' </summary>
    ''' <param name="p_dtt">Datos del detalle</param>
    ''' <param name="t_obj_documento">Documento al que se adiciona el Item</param>
    ''' <returns>Estado de la insercion</returns>

    Public Function f_str_detalleDocumento(ByRef p_dtt As DataTable, ByRef t_obj_documento As samm_datos.doc_documento) As String
        ' Returns the f_strInsertar messages of the inserted items, joined without a separator in
        ' row order. An empty table adds nothing. Each field comes from its column when that
        ' column exists and is non-empty; otherwise it is defaulted or derived. The order of the
        ' blocks below matters: quantity, unit price and discount must be set before the subtotal,
        ' and the subtotal and IVA rate before the IVA and total.
        Dim l_obj_itemDocumento As samm_datos.doc_itemDocumento
        Dim l_str_Result As String = ""
        Dim l_int_usuario As Integer = 0

        ' A non-positive user id is passed to each item constructor as 0.
        If (m_int_idUsuario > 0) Then
            l_int_usuario = m_int_idUsuario
        End If


        For Each l_dtr_data As DataRow In p_dtt.Rows
            l_obj_itemDocumento = New samm_datos.doc_itemDocumento(l_int_usuario)

            ' t_obj_documento must already carry its id, because that id is each item's default
            ' document link.
            l_obj_itemDocumento.a_int_id_documento = t_obj_documento.a_int_id

            If l_dtr_data.Table.Columns.Contains("catalogo") Then
                ' IIf evaluates both branches, so the codigoInventario lookup runs even for an
                ' empty code, and its result is then discarded in favour of 0. The item name
                ' starts as the catalogue's name.
                l_obj_itemDocumento.a_int_id_catalogo = IIf(l_dtr_data("catalogo").ToString <> "", f_int_buscarValor("codigoInventario", l_dtr_data("catalogo"), GetType(cat_catalogo).Name), 0)
                l_obj_itemDocumento.a_str_itemDocumento = New samm_datos.cat_catalogo(l_obj_itemDocumento.a_int_id_catalogo).a_str_catalogo
            ElseIf Not l_dtr_data.Table.Columns.Contains("catalogo") Then
                l_obj_itemDocumento.a_int_id_catalogo = 0
            End If

            ' Rows whose catalogue id is 0 (no column, an empty code or no match) are skipped with
            ' no insert and no message in the result.
            If l_obj_itemDocumento.a_int_id_catalogo <> 0 Then

                ' A non-empty itemDocumento column replaces the catalogue name; otherwise a null
                ' name becomes an empty string.
                If l_dtr_data.Table.Columns.Contains("itemDocumento") AndAlso l_dtr_data("itemDocumento").ToString <> "" Then
                    l_obj_itemDocumento.a_str_itemDocumento = l_dtr_data("itemDocumento")
                Else
                    l_obj_itemDocumento.a_str_itemDocumento = If(l_obj_itemDocumento.a_str_itemDocumento, "")
                End If

                If l_dtr_data.Table.Columns.Contains("itemDocumento_codigo") Then
                    l_obj_itemDocumento.a_str_itemDocumento_codigo = IIf(l_dtr_data("itemDocumento_codigo").ToString <> "", l_dtr_data("itemDocumento_codigo"), "")
                Else
                    l_obj_itemDocumento.a_str_itemDocumento_codigo = ""
                End If

                If l_dtr_data.Table.Columns.Contains("documento_codigo") Then
                    ' A documento_codigo column moves the line to the document matching that code,
                    ' replacing t_obj_documento's id. An empty or unmatched code gives 0.
                    l_obj_itemDocumento.a_int_id_documento = IIf(l_dtr_data("documento_codigo").ToString <> "", f_int_buscarValor("documento_codigo", l_dtr_data("documento_codigo"), GetType(doc_documento).Name), 0)
                End If

                If l_dtr_data.Table.Columns.Contains("bodega") Then
                    l_obj_itemDocumento.a_int_id_bodega = IIf(l_dtr_data("bodega").ToString <> "", f_int_buscarValor("bodega_codigo", l_dtr_data("bodega"), GetType(gen_bodega).Name), 0)
                Else
                    l_obj_itemDocumento.a_int_id_bodega = 0
                End If

                If l_dtr_data.Table.Columns.Contains("centroCosto") Then
                    l_obj_itemDocumento.a_int_id_centroCosto = IIf(l_dtr_data("centroCosto").ToString <> "", f_int_buscarValor("centroCosto_codigo", l_dtr_data("centroCosto"), GetType(doc_centroCosto).Name), 0)
                Else
                    l_obj_itemDocumento.a_int_id_centroCosto = 0
                End If

                If l_dtr_data.Table.Columns.Contains("cantidad") Then
                    l_obj_itemDocumento.a_dbl_cantidadPlaneado = If(l_dtr_data("cantidad").ToString <> "", CDbl(l_dtr_data("cantidad")), 0)
                Else
                    l_obj_itemDocumento.a_dbl_cantidadPlaneado = 0
                End If

                ' The catalogue is loaded here because it feeds both the computed sale price and
                ' the default tax rate below.
                Dim l_obj_catalogo As New samm_datos.cat_catalogo(l_obj_itemDocumento.a_int_id_catalogo)
                If l_dtr_data.Table.Columns.Contains("valorUnitario") Then
                    l_obj_itemDocumento.a_dbl_valorUnitarioPlaneado = If(l_dtr_data("valorUnitario").ToString <> "", CDbl(l_dtr_data("valorUnitario")), 0)
                Else
                    ' Without a valorUnitario column, only exit-type documents (a_bol_esSalida)
                    ' get a price. That price comes from f_dbl_cobrar, which receives the item as
                    ' filled so far, with quantity, warehouse and cost centre. Other types keep
                    ' the item's default price.
                    Dim l_obj_tipoDocumento As New doc_tipoDocumento(t_obj_documento.a_int_id_tipodocumento)
                    If l_obj_tipoDocumento.a_bol_esSalida Then
                        l_obj_itemDocumento.a_dbl_valorUnitarioPlaneado = samm_logica.Documento.f_dbl_cobrar(l_obj_catalogo, l_obj_itemDocumento, t_obj_documento.a_int_id_tipodocumento, m_str_uid, m_str_eid)
                    End If

                End If

                If l_dtr_data.Table.Columns.Contains("descuento") Then
                    l_obj_itemDocumento.a_dbl_porcdto = IIf(l_dtr_data("descuento").ToString <> "", l_dtr_data("descuento"), 0)
                Else
                    l_obj_itemDocumento.a_dbl_porcdto = 0
                End If

                If l_dtr_data.Table.Columns.Contains("subTotal") Then
                    l_obj_itemDocumento.a_dbl_subtotalPlaneado = IIf(l_dtr_data("subTotal").ToString <> "", l_dtr_data("subTotal"), 0)
                Else
                    ' The derived subtotal is quantity times unit price, less the discount
                    ' percentage. For example, 3 units at 100 with descuento 10 give 300 -
                    ' 300*10/100 = 270.
                    l_obj_itemDocumento.a_dbl_subtotalPlaneado = l_obj_itemDocumento.a_dbl_cantidadPlaneado * l_obj_itemDocumento.a_dbl_valorUnitarioPlaneado
                    l_obj_itemDocumento.a_dbl_subtotalPlaneado -= l_obj_itemDocumento.a_dbl_subtotalPlaneado * l_obj_itemDocumento.a_dbl_porcdto / 100
                End If

                If l_dtr_data.Table.Columns.Contains("iva") Then
                    l_obj_itemDocumento.a_dbl_porciva = IIf(l_dtr_data("iva").ToString <> "", l_dtr_data("iva"), 0)
                Else
                    ' The default rate is the a_dbl_valor of the catalogue's impuesto record, used
                    ' as a percentage.
                    Dim l_obj_impuesto As New samm_datos.gen_impuesto(l_obj_catalogo.a_int_id_impuesto)
                    l_obj_itemDocumento.a_dbl_porciva = l_obj_impuesto.a_dbl_valor
                End If

                If l_dtr_data.Table.Columns.Contains("ivaPlaneado") Then
                    l_obj_itemDocumento.a_dbl_ivaPlaneado = IIf(l_dtr_data("ivaPlaneado").ToString <> "", l_dtr_data("ivaPlaneado"), 0)
                Else
                    ' Continuing the example, 270 at a 19 percent rate gives 51.3 of IVA and a
                    ' total of 321.3. A supplied subTotal feeds these formulas in place of the
                    ' derived one.
                    l_obj_itemDocumento.a_dbl_ivaPlaneado = (l_obj_itemDocumento.a_dbl_subtotalPlaneado * l_obj_itemDocumento.a_dbl_porciva) / 100
                End If

                If l_dtr_data.Table.Columns.Contains("total") Then
                    l_obj_itemDocumento.a_dbl_totalPlaneado = IIf(l_dtr_data("total").ToString <> "", l_dtr_data("total"), 0)
                Else
                    l_obj_itemDocumento.a_dbl_totalPlaneado = l_obj_itemDocumento.a_dbl_subtotalPlaneado + l_obj_itemDocumento.a_dbl_ivaPlaneado
                End If

                If l_dtr_data.Table.Columns.Contains("detalle") Then
                    l_obj_itemDocumento.a_str_detalle = IIf(l_dtr_data("detalle").ToString <> "", l_dtr_data("detalle"), 0)
                End If

                l_str_Result += l_obj_itemDocumento.f_strInsertar(m_str_uid, m_str_eid)
            End If

        Next

        Return l_str_Result
    End Function

#End Region

#Region "Solicitud de servicios"

    ''' <summary>
    ''' Funcion para crear una solicitud de servicios de pago
    ''' </summary>
    ''' <param name="p_dts">Datos de la solicitud</param>
    ''' <returns>Estado de la insercion</returns>

    Public Function f_str_crearAlquiler(p_dts As DataSet) As String
        ' Returns the subtype-check message, or "OK|prefix-number|id" when the header insert
        ' reports nothing, or "Fallo" followed by the insert message. Only row 0 of table 0 is
        ' read for the header. tercero_cliente and documento are read without a Contains check, so
        ' a table lacking either column raises an ArgumentException from the DataRow indexer.
        Dim l_str_Result As String = ""
        Dim l_obj_documento_alquiler As doc_documento_alquiler
        l_obj_documento_alquiler = New doc_documento_alquiler
        l_obj_documento_alquiler.a_bol_active = True
        Dim l_str_validarSubtipo As String = ""

        Dim l_dtr_data As DataRow = p_dts.Tables(0).Rows(0)
        Dim l_dtt_Detalle As DataTable = p_dts.Tables(0)

        If l_dtr_data.Table.Columns.Contains("subtipoAlquiler") Then
            ' An empty code falls back to alquilerEquipo, while a non-empty code that matches
            ' nothing resolves to 0 instead.
            l_obj_documento_alquiler.a_int_id_subtipoDocumento = IIf(l_dtr_data("subtipoAlquiler").ToString <> "", f_int_buscarValor("subtipoDocumento_codigo", l_dtr_data("subtipoAlquiler"), GetType(samm_datos.doc_subtipoDocumento).Name), enu_subtipoDocumento.alquilerEquipo)

            ' The subtype must belong to the active document type whose code is the enum member's
            ' name. A mismatch returns the message before anything is inserted.
            l_str_validarSubtipo = f_str_verificarSubtipo(m_enu_tabla.doc_documento_alquiler.ToString(), l_obj_documento_alquiler.a_int_id_subtipoDocumento)
            If l_str_validarSubtipo <> "" Then
                Return l_str_validarSubtipo
            End If
        End If

        ' This block runs after subtipoAlquiler, so when both columns are sent this value wins,
        ' and each value is checked separately. With neither column, the subtype stays at the
        ' object's default and is not checked.
        If l_dtr_data.Table.Columns.Contains("subtipoDocumento") Then
            l_obj_documento_alquiler.a_int_id_subtipoDocumento = IIf(l_dtr_data("subtipoDocumento").ToString <> "", f_int_buscarValor("subtipoDocumento_codigo", l_dtr_data("subtipoDocumento"), GetType(samm_datos.doc_subtipoDocumento).Name), enu_subtipoDocumento.alquilerEquipo)

            l_str_validarSubtipo = f_str_verificarSubtipo(m_enu_tabla.doc_documento_alquiler.ToString(), l_obj_documento_alquiler.a_int_id_subtipoDocumento)
            If l_str_validarSubtipo <> "" Then
                Return l_str_validarSubtipo
            End If
        End If


        Dim l_obj_documento_alquiler_Subtipo As New samm_datos.doc_subtipoDocumento(l_obj_documento_alquiler.a_int_id_subtipoDocumento, 1)
        ' The document prefix is copied from the chosen subtype.
        l_obj_documento_alquiler.a_str_prefijo = l_obj_documento_alquiler_Subtipo.a_str_prefijo

        If l_dtr_data.Table.Columns.Contains("prioridadDocumento") Then

            If l_dtr_data("prioridadDocumento").ToString <> "" Then
                ' Single quotes in the code are doubled so the value stays inside the filter
                ' literal, and the first matching id is used.
                Dim l_dtt_prioridadDocumento As DataTable = f_dtt_consultar(GetType(doc_prioridadDocumento).Name, "id_tipoDocumento=" & enu_tipoDocumento.ordenServicio & " and active=1 and prioridadDocumento_codigo='" & l_dtr_data("prioridadDocumento").ToString.Replace("'", "''") & "'", "id")
                l_obj_documento_alquiler.a_int_id_prioridadDocumento = If(l_dtt_prioridadDocumento.Rows.Count > 0, l_dtt_prioridadDocumento.Rows(0).Item("id"), 0)
            Else
                l_obj_documento_alquiler.a_int_id_prioridadDocumento = 0
            End If
        End If

        ' This overrides prioridadDocumento when both columns are sent. The lookup only matches
        ' active priorities of the service order type. An unknown code leaves no rows and
        ' priority 0.
        If l_dtr_data.Table.Columns.Contains("prioridad") Then

            If l_dtr_data("prioridad").ToString <> "" Then
                Dim l_dtt_prioridadDocumento As DataTable = f_dtt_consultar(GetType(doc_prioridadDocumento).Name, "id_tipoDocumento=" & enu_tipoDocumento.ordenServicio & " and active=1 and prioridadDocumento_codigo='" & l_dtr_data("prioridad").ToString.Replace("'", "''") & "'", "id")
                l_obj_documento_alquiler.a_int_id_prioridadDocumento = If(l_dtt_prioridadDocumento.Rows.Count > 0, l_dtt_prioridadDocumento.Rows(0).Item("id"), 0)
            Else
                l_obj_documento_alquiler.a_int_id_prioridadDocumento = 0
            End If
        End If

        ' The client is found by tercero_codigo; an empty code gives 0.
        l_obj_documento_alquiler.a_int_id_tercero_cliente = IIf(l_dtr_data("tercero_cliente").ToString <> "", f_int_buscarValor("tercero_codigo", l_dtr_data("tercero_cliente"), GetType(ter_tercero).Name), 0)

        l_obj_documento_alquiler.a_str_documento_alquiler = IIf(l_dtr_data("documento").ToString <> "", l_dtr_data("documento").ToString, "")

        If l_dtr_data.Table.Columns.Contains("fechaFin") Then
            ' An empty fechaFin becomes the current time; when the column is absent, the object's
            ' default is kept.
            l_obj_documento_alquiler.a_dat_fechaFin_ff = IIf(l_dtr_data("fechaFin").ToString <> "", l_dtr_data("fechaFin").ToString, Now)
        End If

        If l_dtr_data.Table.Columns.Contains("fechaSugerida") Then
            ' fechaSugerida takes precedence over fechaCompromiso, and an empty value in either
            ' becomes the current time.
            l_obj_documento_alquiler.a_dat_fechaSugerida_fh = IIf(l_dtr_data("fechaSugerida").ToString <> "", l_dtr_data("fechaSugerida").ToString, Now)
        ElseIf l_dtr_data.Table.Columns.Contains("fechaCompromiso") Then
            l_obj_documento_alquiler.a_dat_fechaSugerida_fh = IIf(l_dtr_data("fechaCompromiso").ToString <> "", l_dtr_data("fechaCompromiso").ToString, Now)
        End If

        ' documentoCodigo takes precedence over documento_codigo.
        If l_dtr_data.Table.Columns.Contains("documentoCodigo") Then
            l_obj_documento_alquiler.a_str_documento_codigo = IIf(l_dtr_data("documentoCodigo").ToString <> "", l_dtr_data("documentoCodigo").ToString, "")
        ElseIf l_dtr_data.Table.Columns.Contains("documento_codigo") Then
            l_obj_documento_alquiler.a_str_documento_codigo = IIf(l_dtr_data("documento_codigo").ToString <> "", l_dtr_data("documento_codigo").ToString, "")
        End If

        If l_dtr_data.Table.Columns.Contains("observaciones") Then
            l_obj_documento_alquiler.a_str_observaciones = IIf(l_dtr_data("observaciones").ToString <> "", l_dtr_data("observaciones").ToString, "")
        End If

        ' fecha_fh, when present, overrides fecha. With neither column, the document date is the
        ' current time.
        If (l_dtt_Detalle.Columns.Contains("fecha")) Then
            l_obj_documento_alquiler.a_dat_fecha_fh = l_dtr_data("fecha")
        Else
            l_obj_documento_alquiler.a_dat_fecha_fh = Now()
        End If

        If (l_dtt_Detalle.Columns.Contains("fecha_fh")) Then
            l_obj_documento_alquiler.a_dat_fecha_fh = l_dtr_data("fecha_fh")
        ElseIf Not l_dtt_Detalle.Columns.Contains("fecha") Then
            l_obj_documento_alquiler.a_dat_fecha_fh = Now()
        End If

        ' The deadline is computed only when the date is after 1900 and a priority was resolved.
        ' f_dat_fechaLimite receives an equ_equipo built with id 0.
        If l_obj_documento_alquiler.a_dat_fecha_fh > CDate("01/01/1900") And l_obj_documento_alquiler.a_int_id_prioridadDocumento > 0 Then

            Dim l_obj_equipo As New samm_datos.equ_equipo(0, 1)
            l_obj_documento_alquiler.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(l_obj_documento_alquiler.a_int_id_prioridadDocumento, l_obj_documento_alquiler.a_dat_fecha_fh, l_obj_equipo)
        End If

        ' The state is the "NUE" state of the solicitud document type, resolved with the object's
        ' own eid.
        l_obj_documento_alquiler.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("NUE", enu_tipoDocumento.solicitud, l_obj_documento_alquiler.f_str_getEid)

        '''''''''''''''''Custom'''''''''''''''''''''''
        If (l_dtt_Detalle.Columns.Contains("mesVencido")) Then
            l_obj_documento_alquiler.a_bol_mesVencido = IIf(l_dtr_data("mesVencido").ToString <> "", l_dtr_data("mesVencido").ToString, 0)
        End If

        'buscar documento padre y agregarle a este nuevo documento
        If l_dtr_data.Table.Columns.Contains("documento_padre") Then
            ' documento_padre is read as PREFIX-NUMBER; for example, "OS-125" searches prefijo
            ' 'OS' and documento_numero 125. A non-numeric part after the dash gives 0, segments
            ' after a second dash are ignored, and a value without a dash or with no match leaves
            ' the parent id unset.
            Dim a_str_prefijoNumero As String = l_dtr_data("documento_padre")
            If a_str_prefijoNumero.Contains("-") Then
                Dim l_lng_numero As Long = 0
                Long.TryParse(a_str_prefijoNumero.Split("-")(1), l_lng_numero)
                Dim l_dtt_documentoPadre As DataTable = doc_documento.f_dttdoc_documentos("prefijo='" & a_str_prefijoNumero.Split("-")(0).Replace("'", "''") & "' AND documento_numero=" & l_lng_numero, "", "id", m_str_eid)
                If l_dtt_documentoPadre.Rows.Count > 0 Then
                    l_obj_documento_alquiler.a_int_id_documento = l_dtt_documentoPadre.Rows(0).Item("id")
                    Dim l_obj_documento As New samm_datos.doc_documento(l_obj_documento_alquiler.a_int_id_documento)
                End If
            End If
        Else
            l_obj_documento_alquiler.a_int_id_documento = 0
        End If
        'fin busqueda documento padre y agregar
        l_str_Result = l_obj_documento_alquiler.f_strInsertar(m_str_uid, m_str_eid)

        If l_str_Result = "" Then
            ' The document is reloaded by its new id to read the prefix and number assigned during
            ' the insert.
            Dim l_dtr_docRelacionado As New doc_documento(l_obj_documento_alquiler.a_int_id)
            l_str_Result = "OK" & "|" & l_dtr_docRelacionado.a_str_prefijo & "-" & l_dtr_docRelacionado.a_int_documento_numero & "|" & l_dtr_docRelacionado.a_int_id

            ' Detail lines from the second table are linked to the reloaded id. Their messages are
            ' not added to the returned string, so item results never change the OK answer.
            If p_dts.Tables.Count > 1 Then
                Dim l_dtt_detalle_servicio_alquiler As DataTable = p_dts.Tables(1)
                f_str_detalleDocumentoALQ(l_dtt_detalle_servicio_alquiler, l_obj_documento_alquiler, l_dtr_docRelacionado.a_int_id)
            End If
        Else
            l_str_Result = "Fallo" & l_str_Result
        End If

        Return l_str_Result
    End Function

#End Region

#Region "Integracion"

    ''' <summary>
    ''' Resolves a code to an id. The table name, with dots turned into underscores, names a class
    ''' in capadatos.samm_datos, and its static method "f_dtt" plus the plural name is called with
    ''' (filter, "", "id", m_str_eid). For example, ('bodega_codigo', 'B1', 'gen_bodega') runs the
    ''' filter bodega_codigo='B1'. One or more rows yield the first row's id; no rows, a null table
    ''' or an unknown class give 0.
    ''' </summary>
    Public Function f_int_buscarValor(ByVal p_str_campoBusqueda As String, ByVal p_str_valorCampoBusqueda As String, ByVal p_str_tabla As String) As Integer

        Dim l_int_id As Integer = 0

        Dim l_tp As Type = System.Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim l_mi As MethodInfo
        Dim l_dtt_data As DataTable = Nothing

        If l_tp IsNot Nothing Then
            l_mi = l_tp.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            Dim args() As Object = {p_str_campoBusqueda & "='" & Replace(p_str_valorCampoBusqueda, "'", "''") & "'", "", "id", m_str_eid}
            Try
                l_dtt_data = l_mi.Invoke(Nothing, args)
                If l_dtt_data IsNot Nothing Then
                    If l_dtt_data.Rows.Count = 1 Then
                        l_int_id = l_dtt_data.Rows.Item(0).Item("id")
                    ElseIf l_dtt_data.Rows.Count > 1 Then
                        l_int_id = l_dtt_data.Rows.Item(0).Item("id")
                    End If
                End If
            Catch ex As Exception
                ' Any failure during the call is rethrown as a new exception whose message is
                ' prefixed with the method name.
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If

        Return l_int_id
    End Function

    ''' <summary>
    ''' Funcion para verificar que el subtipoDocumento sea compatible con el proceso que lo quiere (Ejemplo: orden servicios alquiler)
    ''' </summary>
    ''' <param name="p_str_tabla">Tabla a la que pertenece el subtipodocumento</param>
    ''' <param name="p_int_subtipo">Subtipo que quiere usar para la creacion de un documento</param>
    ''' <returns>Mensaje de error si no es compatible el subtipo</returns>

    Public Function f_str_verificarSubtipo(ByVal p_str_tabla As String, ByVal p_int_subtipo As Integer) As String

        f_str_verificarSubtipo = ""

        ' Rows(0) throws when no active type has this code, so an unknown table raises an error
        ' rather than returning the message.
        Dim l_int_id_tipoDocumento As Integer = capadatos.samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 and tipoDocumento_codigo = '" & p_str_tabla & "' ", "", "id", m_str_eid).Rows(0).Item("id")

        Dim l_obj_subtipoDocumento As New samm_datos.doc_subtipoDocumento(p_int_subtipo, 1)

        If l_obj_subtipoDocumento.a_int_id_tipoDocumento <> l_int_id_tipoDocumento Then
            f_str_verificarSubtipo = "Error subtipoDocumento"
        End If

        Return f_str_verificarSubtipo
    End Function

    ''' <summary>
    ''' Uses the same reflection lookup as f_int_buscarValor but returns the whole table, lets the
    ''' caller choose the fields, and passes an empty string as the last argument. It returns
    ''' Nothing for an unknown class, and with no Try block, errors from the call reach the caller.
    ''' </summary>
    Public Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String) As DataTable
        Dim l_tp As Type = System.Reflection.Assembly.GetAssembly(GetType(samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim l_mi As MethodInfo
        Dim l_dtt_data As DataTable = Nothing

        If l_tp IsNot Nothing Then
            l_mi = l_tp.GetMethod("f_dtt" & Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            Dim args() As Object = {p_str_filtro, "", p_str_campos, ""}

            l_dtt_data = l_mi.Invoke(Nothing, args)
        End If

        Return l_dtt_data
    End Function

    ''' <summary>
    ''' A required name counts as present when any column name contains it as a substring, so a
    ''' column named tercero_cliente_codigo satisfies tercero_cliente. Missing names follow
    ''' "faltaDatos: ", separated by commas, as in "faltaDatos: sucursal,medioSolicitud". The result
    ''' is empty when all are found.
    ''' </summary>
    Public Function f_Str_validarcamposSolicitud(ByVal p_dtc As DataColumnCollection) As String
        Dim l_str_columnasInsertar As String = ""
        Dim l_str_listaDeCamposRequeridos As String = "motivoServicio,prioridadDocumento,tercero_cliente,sucursal,departamentoSolicitud,solicitante,medioSolicitud"
        Dim l_blnExisteDatoenTabla As Boolean = True
        'llena columnas a insertar
        For Each Item In l_str_listaDeCamposRequeridos.Split(",")
            For Each l_dtc As DataColumn In p_dtc
                If (Not l_dtc.ColumnName.Contains(Item)) Then
                    l_blnExisteDatoenTabla = False
                Else
                    l_blnExisteDatoenTabla = True
                    Exit For
                End If
            Next
            If (l_blnExisteDatoenTabla = False) Then
                l_str_columnasInsertar &= "," & Item
            End If
            ' The flag is reset so the next required name starts as found. This also means an
            ' empty column collection never enters the inner loop, so no names are reported.
            l_blnExisteDatoenTabla = True
        Next

        If l_str_columnasInsertar <> "" Then
            ' Remove(0, 1) drops the leading comma added before the first missing name.
            l_str_columnasInsertar = "faltaDatos: " & l_str_columnasInsertar.Remove(0, 1)
        End If

        Return l_str_columnasInsertar
    End Function

    ''' <summary>
    ''' Stops at the first problem found and returns its message; an empty table returns "". Every
    ''' row needs non-empty catalogo and cantidad values. Rows with crearElementos = 1 also need a
    ''' sucursal code that resolves through ter_sucursal to an id of 1 or more.
    ''' </summary>
    Public Function f_Str_validarcamposDetalleDocumento(ByRef p_dtt As DataTable) As String
        Dim l_str_Result = ""

        For Each l_dtr_data As DataRow In p_dtt.Rows

            If (Not l_dtr_data.Table.Columns.Contains("catalogo")) Then
                Return "faltaDatos: catalogo"
            End If

            If (Not l_dtr_data.Table.Columns.Contains("cantidad")) Then
                Return "faltaDatos: cantidad"
            End If

            If (l_dtr_data("catalogo") = "") Then
                Return "catalogo vacio"
            End If

            If (l_dtr_data("cantidad") = "") Then
                Return "cantidad vacio"
            End If

            ' AndAlso keeps crearElementos from being read when the column is absent.
            If (l_dtr_data.Table.Columns.Contains("crearElementos") AndAlso l_dtr_data("crearElementos") = 1) Then

                If (Not l_dtr_data.Table.Columns.Contains("sucursal")) Then
                    Return "faltaDatos: sucursal "
                End If

                If (l_dtr_data.Table.Columns.Contains("sucursal") = True And l_dtr_data("sucursal") = "") Then
                    Return "sucursal vacio"
                End If

                Dim l_int_sucursal As Integer = f_int_buscarValor("sucursal_codigo", l_dtr_data("sucursal"), "ter_sucursal")
                If l_int_sucursal < 1 Then
                    Return "no existe sucursal " & l_dtr_data("sucursal")
                End If

            End If
        Next
        Return l_str_Result
    End Function

    ''' <summary>
    ''' Uses the same substring rule and message format as f_Str_validarcamposSolicitud, with the
    ''' quotation's required names.
    ''' </summary>
    Public Function f_Str_validarcamposCotizacion(ByVal p_dtc As DataColumnCollection) As String
        Dim l_str_columnasInsertar As String = ""

        Dim l_str_listaDeCamposRequeridos As String = "prioridadDocumento,tercero_cliente,documento,moneda"
        Dim l_blnExisteDatoenTabla As Boolean = True
        'llena columnas a insertar
        For Each Item In l_str_listaDeCamposRequeridos.Split(",")
            For Each l_dtc As DataColumn In p_dtc
                If (Not l_dtc.ColumnName.Contains(Item)) Then
                    l_blnExisteDatoenTabla = False
                Else
                    l_blnExisteDatoenTabla = True
                    Exit For
                End If
            Next
            If (l_blnExisteDatoenTabla = False) Then
                l_str_columnasInsertar &= "," & Item
            End If
            l_blnExisteDatoenTabla = True
        Next

        If l_str_columnasInsertar <> "" Then
            l_str_columnasInsertar = "faltaDatos: " & l_str_columnasInsertar.Remove(0, 1)
        End If

        Return l_str_columnasInsertar
    End Function

#End Region


    ''' <summary>
    ''' Uses the same substring rule and message format as f_Str_validarcamposSolicitud, with the
    ''' work order's three required names.
    ''' </summary>
    Public Function f_Str_validarCamposOt(ByVal p_dtc As DataColumnCollection) As String
        Dim l_str_columnasInsertar As String = ""

        Dim l_str_listaDeCamposRequeridos As String = "prioridadDocumento,tercero_cliente,motivoServicio"
        Dim l_blnExisteDatoenTabla As Boolean = True
        'llena columnas a insertar
        For Each Item In l_str_listaDeCamposRequeridos.Split(",")
            For Each l_dtc As DataColumn In p_dtc
                If (Not l_dtc.ColumnName.Contains(Item)) Then
                    l_blnExisteDatoenTabla = False
                Else
                    l_blnExisteDatoenTabla = True
                    Exit For
                End If
            Next
            If (l_blnExisteDatoenTabla = False) Then
                l_str_columnasInsertar &= "," & Item
            End If
            l_blnExisteDatoenTabla = True
        Next

        If l_str_columnasInsertar <> "" Then
            l_str_columnasInsertar = "faltaDatos: " & l_str_columnasInsertar.Remove(0, 1)
        End If

        Return l_str_columnasInsertar
    End Function


    ''' <summary>
    ''' Inserta las lineas de detalle de un alquiler recien creado; el documento se relee por su id
    ''' para que las lineas queden con el id asignado al insertar.
    ''' </summary>
    Private Function f_str_detalleDocumentoALQ(ByRef p_dtt As DataTable, ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idDocumento As Integer) As String
        Return f_str_detalleDocumento(p_dtt, New samm_datos.doc_documento(p_int_idDocumento))
    End Function
End Class
