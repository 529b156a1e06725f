' A pop-up control for receiving a purchase order into a warehouse. s_establecerParametro takes
' the document id and prepares the pickers. s_cargarItems then fills the grid of inventory items,
' and each warehouse change or sort refills it. On accept, the control claims the document for the
' current user and sends the grid rows to Documento.f_str_recibirOC. It then releases the claim.
' The sort column and direction are kept in ViewState, so a re-sort survives postbacks.
Imports samm_logica
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_doc_pop_recibirOC
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState so the sort direction survives postbacks. Before the first sort it reads
    ''' as False, because CBool of an empty entry is False.
    ''' </summary>
    Public Property a_bln_ascendente() As Boolean
        Get
            Return ViewState("a_bln_ascendente")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_ascendente") = value
        End Set
    End Property

    ''' <summary>
    ''' The column used in the grid's DefaultView.Sort. Before the first sort it is Nothing, which
    ''' VB treats as equal to "", so s_cargarItems skips sorting.
    ''' </summary>
    Public Property a_str_campo() As String
        Get
            Return ViewState("a_str_campo")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_campo") = value
        End Set
    End Property

    ''' <summary>
    ''' The call order matters. s_inicializarControles must run first, because it may preselect the
    ''' preferred warehouse that s_cargarItems needs. The currency check runs last, so a document
    ''' without a currency disables accept even when s_cargarItems has just enabled it.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The parameter string is turned into the document id by an implicit conversion. Every
        ' later lookup, and the claim on the document, uses this id.
        Me.a_int_idRegistro = p_str
        s_inicializarControles()
        s_cargarItems()
        If (New samm_datos.doc_documento(a_int_idRegistro, web.f_str_empresaActual)).a_int_id_moneda > 0 Then
            bus_bodega.a_bol_deshabilitar = False
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "sinmoneda")
            bti_aceptar.Enabled = False
            txt_observaciones.Enabled = False
            bus_bodega.a_bol_deshabilitar = True
        End If
    End Sub

    Private Sub s_inicializarControles()
        bti_limpiar.Visible = False
        'Obtener la bodega preferida del usuario
        Dim l_dtt As DataTable = samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual, "", "id_bodega,sugerir", web.f_str_empresaActual)
        Dim l_int_bodegaPreferida As Integer = 0
        Dim l_str_bodega As String = ""
        ' Each active warehouse of the user is added to a comma list. If several rows have sugerir
        ' set, the last one read becomes the preferred warehouse.
        For Each lfila As DataRow In l_dtt.Rows
            l_str_bodega &= lfila("id_bodega") & ","
            If CBool(lfila("sugerir")) Then
                l_int_bodegaPreferida = lfila("id_bodega")
            End If
        Next
        ' This drops the trailing comma, so 3 and 7 give "3,7". An empty list is left empty, and
        ' then the warehouse filter is not applied.
        If l_str_bodega <> "" Then
            l_str_bodega = l_str_bodega.Remove(l_str_bodega.LastIndexOf(","), 1)
        End If
        grd_recibido.AllowSorting = True
        Me.lbl_bodega.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
        Me.lbl_entrada.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_entrada_documento_entrada")
        Me.lbl_bodegasDif.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "bodegasDif")
        Me.lbl_observaciones.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "observaciones")
        bus_bodega.s_enlazar()
        ' The pickers are only configured for a real document id. With 0, the warehouse picker is
        ' hidden and accept stays disabled.
        If Me.a_int_idRegistro > 0 Then
            'Obtener las entradas permitidas
            Dim l_docOC As New samm_datos.doc_documento_ordenCompra(a_int_idRegistro, web.f_int_usuarioActual)
            ' The allowed flows are those whose origin state matches the order's state, or 0, and
            ' whose origin subtype matches the order's subtype. Only flows whose destination is an
            ' entry document type are kept. Their destination subtypes become the entry choices.
            l_dtt = samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("(id_estadoTipoDocumento_origen=" & l_docOC.a_int_id_estadoTipoDocumento & " or id_estadoTipoDocumento_origen=0) and id_subtipoDocumento_origen=" & l_docOC.a_int_id_subtipoDocumento & " and doc_subtipoDocumento_destino_id_tipoDocumento =" & samm_logica.Enumeraciones.doc_tipoDocumento.doc_tipoDocumento_entrada, "", "id,id_subtipoDocumento_destino as id_destino", web.f_str_empresaActual("doc_flujoDocumento"))
            'Se requiere al menos una secuencia de entrada para recibir la OC
            If l_dtt.Rows.Count > 0 Then
                ' The entry picker is limited to the destination subtype ids. For example,
                ' destinations 12 and 15 give "id in (12,15)".
                bus_entrada.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(l_dtt, "id_destino", ",") & ")"
                bus_bodega.Visible = True
                If l_str_bodega <> "" Then
                    bus_bodega.a_str_filtros = " id in(" & l_str_bodega & ")"
                End If
                If l_int_bodegaPreferida > 0 Then
                    bus_bodega.ValorSeleccionado = l_int_bodegaPreferida
                End If
                bus_bodega.s_enlazar()
                bus_entrada.Visible = True
                bus_entrada.a_str_filtros = "id_tipoDocumento=" & samm_logica.Enumeraciones.doc_tipoDocumento.doc_tipoDocumento_entrada
                bus_entrada.s_enlazar()
                ' Accept and observations stay disabled here. s_cargarItems enables them only when
                ' the grid gets rows.
                bti_aceptar.Enabled = False
                txt_observaciones.Enabled = False
                'Si solo existe un posible destino, se selecciona automáticamente
                If l_dtt.Rows.Count = 1 Then
                    bus_entrada.ValorSeleccionado = l_dtt.Rows(0)("id_destino")
                    bus_entrada.a_bol_deshabilitar = True
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
                bus_bodega.Visible = False
                bus_entrada.Visible = False
                bti_aceptar.Enabled = False
                txt_observaciones.Enabled = False
            End If
        Else
            bus_bodega.Visible = False
            bti_aceptar.Enabled = False
        End If
        ' The client-side clear button receives the grid's ClientID and the index of the column
        ' whose header is "ent".
        bti_limpiar.Attributes("onClick") = "javascript:limpiar('" & grd_recibido.ClientID & "'," & f_int_index("ent") & ");return false;"
    End Sub

    ''' <summary>
    ''' Every column is scanned and the last matching index wins. With no match, the function
    ''' returns the Integer default of 0.
    ''' </summary>
    Private Function f_int_index(ByVal p_str_nombreColumna As String) As Integer
        For i = 0 To grd_recibido.Columns.Count - 1
            If grd_recibido.Columns(i).HeaderText = p_str_nombreColumna Then
                f_int_index = i
            End If
        Next
    End Function

    ''' <summary>
    ''' The grid is only filled for a selected warehouse that does not use localization. A warehouse
    ''' with localization empties the grid and disables accept, and no warehouse at all also
    ''' disables accept.
    ''' </summary>
    Private Sub s_cargarItems()
        If Me.bus_bodega.ValorSeleccionado > 0 Then
            Dim l_bodega As New samm_datos.gen_bodega(bus_bodega.ValorSeleccionado, -1)
            Dim l_str_bodegas As String = web.f_str_empresaActual("cat_catalogo_bodega")
            ' Only items that have a catalog entry are loaded, and only if that entry's subtype
            ' belongs to an active catalog type marked as affecting inventory. The existencia
            ' column starts at 0.0, and localizacion is added afterwards for the stock lookup to
            ' fill.
            Dim l_dtt_items As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo>0 and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipocatalogo where active=1 and id_tipoCatalogo in(select id from cat_tipoCatalogo where afectaInventario=1 and active=1)) and id_documento=" & a_int_idRegistro, "", "id,id_catalogo,id_bodega,itemDocumento as item,cantidadPlaneado,cantidadEjecutado,0.0 as existencia,cat_catalogo_codigoInventario as referencia,gen_bodega_usaLocalizacion", _
                                                                                web.f_str_empresaActual("doc_itemdocumento"))
            l_dtt_items.Columns.Add(New DataColumn("localizacion", GetType(String)))
            Dim l_int_bodega As Integer = -1
            If Not l_bodega.a_bol_usaLocalizacion Then
                Dim l_dtt_existencias As DataTable
                For Each l_fila As DataRow In l_dtt_items.Rows
                    ' One query per item reads its stock in the chosen warehouse. If there is no
                    ' row, existencia stays 0.0 and localizacion stays empty.
                    l_dtt_existencias = samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active=1 and id_catalogo=" & l_fila("id_catalogo") & " and id_bodega=" & l_bodega.a_int_id, "", "id,existencia, localizacion", l_str_bodegas)
                    If l_dtt_existencias.Rows.Count > 0 Then
                        ' FormatNumber rounds to two decimals before CDbl converts the text back.
                        ' For example, 12.345 becomes 12.35 under the current culture.
                        l_fila("existencia") = CDbl(FormatNumber(l_dtt_existencias.Rows(0)("existencia"), 2))
                        l_fila("localizacion") = l_dtt_existencias.Rows(0)("localizacion")
                    End If
                    ' The first item's id_bodega is remembered. If any later item names another
                    ' warehouse, the warning label is shown.
                    If l_int_bodega <> -1 Then
                        If l_int_bodega <> l_fila("id_bodega") Then
                            lbl_bodegasDif.Visible = True
                        End If
                    Else
                        l_int_bodega = l_fila("id_bodega")
                    End If

                Next
                'Verifica si existe ordenamiento    
                If (a_str_campo <> "") Then
                    If (a_bln_ascendente) Then
                        l_dtt_items.DefaultView.Sort = a_str_campo & " asc"
                    Else
                        l_dtt_items.DefaultView.Sort = a_str_campo & " desc"
                    End If
                    ' ToTable copies the rows in sorted order, so the grid binds to the sorted
                    ' copy and not the unsorted source.
                    l_dtt_items = l_dtt_items.DefaultView.ToTable()
                End If

                grd_recibido.DataSource = l_dtt_items
                grd_recibido.DataBind()
                'Escode los labels y muestra las cajas de texto para modificar el valor recibido
                For Each lfila As GridViewRow In grd_recibido.Rows
                    If CType(lfila.FindControl("txt_recibido"), TextBox).Text = 0 Then
                        lfila.FindControl("txt_recibido").Visible = False
                        lfila.FindControl("lbl_recibido").Visible = True
                        lfila.FindControl("txt_localizacion").Visible = False
                        lfila.FindControl("lbl_localizacion").Visible = True
                    Else
                        lfila.FindControl("txt_recibido").Visible = True
                        lfila.FindControl("lbl_recibido").Visible = False
                        lfila.FindControl("txt_localizacion").Visible = True
                        lfila.FindControl("lbl_localizacion").Visible = False
                    End If
                Next
                ' Accept, observations and the clear button are enabled only when at least one row
                ' was bound.
                If grd_recibido.Rows.Count > 0 Then
                    bti_aceptar.Enabled = True
                    CType(grd_recibido.HeaderRow.FindControl("lbl_recibir"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "recibido")
                    bti_limpiar.Visible = True
                    bti_limpiar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "limpiar")
                    'Se habilita añadir solo cuando se obtiene existencia de al menos 1 documento allegado
                    bti_aceptar.Enabled = True
                    txt_observaciones.Enabled = True
                    lbl_mensaje.Text = ""
                    'Verifica si existe moneda
                    Dim l_doc As New samm_datos.doc_documento(Me.a_int_idRegistro, web.f_int_usuarioActual)
                    Dim l_moneda As New samm_datos.gen_moneda(l_doc.a_int_id_moneda, web.f_int_usuarioActual)
                    ' For any currency other than id 1, a warning shows the exchange rate in place
                    ' of "%". A rate of 3.5 appears as "$3.5".
                    If (l_doc.a_int_id_moneda <> 1) Then
                        lbl_mensaje_error.Text = Replace(web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mensajeMoneda"), "%", "$" & l_moneda.a_dbl_cambio)
                        lbl_mensaje_error.Visible = True
                    End If
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
                    bti_aceptar.Enabled = False
                    txt_observaciones.Enabled = False
                End If
            Else
                grd_recibido.DataSource = Nothing
                grd_recibido.DataBind()
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "ajustaLocal")
                bti_aceptar.Enabled = False
            End If
        Else
            bti_aceptar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' A new warehouse changes both the stock figures and the localization check, so the grid is
    ''' rebuilt.
    ''' </summary>
    Protected Sub bus_bodega_seleccionar(sender As Object, e As System.EventArgs) Handles bus_bodega.seleccionar
        s_cargarItems()
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lbl_mensaje.Text = ""
        ' A nonzero id counts as True here, so a click with no document does nothing but the final
        ' reload check.
        If Me.a_int_idRegistro Then
            lbl_mensaje.Text = f_str_verficarUsuario()
            If lbl_mensaje.Text = "" Then
                Dim l_doc As New samm_datos.doc_documento_ordenCompra(a_int_idRegistro, web.f_int_usuarioActual)
                ' Receiving is refused when the order's state equals the one
                ' Documento.f_int_estadoDocumento returns for "CER" and 7.
                If l_doc.a_int_id_estadoTipoDocumento <> samm_logica.Documento.f_int_estadoDocumento("CER", 7, web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    Dim l_dtt_datosTabla As DataTable = f_dtt_datosTabla()
                    ' An empty result means success, and the control then raises its accept event
                    ' with command "recibir" and the document id. Any text is an error, shown as
                    ' is, except flow errors.
                    lbl_mensaje.Text = Documento.f_str_recibirOC(a_int_idRegistro, bus_entrada.ValorSeleccionado, l_dtt_datosTabla, bus_bodega.ValorSeleccionado, txt_observaciones.Text, "", web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
                    If lbl_mensaje.Text = "" Then
                        MyBase.OnAceptar(New CommandEventArgs("recibir", Me.a_int_idRegistro))
                    Else
                        ' A result containing "errorFlujoDocumento=" is replaced by the resource
                        ' text for a subtype error.
                        If lbl_mensaje.Text.Contains("errorFlujoDocumento=") Then
                            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "errorSubtipoDocumento")
                        End If
                    End If
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ocCerrada")
                End If
                ' Runs on every path that holds the document, success or not, and sets the in-use
                ' holder back to 0; another user's hold is left alone.
                s_desasignar()
            End If
        End If
        ' The grid is reloaded only after a clean run, so received quantities and stock are
        ' refreshed. After an error, the user's typed values stay on screen.
        If String.IsNullOrEmpty(lbl_mensaje.Text) Then
            s_cargarItems()
        End If
    End Sub

    ''' <summary>
    ''' This claims a free document by saving the current user as its holder. If another user holds
    ''' it, the message names that user. The function returns the message, which is empty when the
    ''' click handler cleared it first and the claim succeeded or was already this user's.
    ''' </summary>
    Private Function f_str_verficarUsuario() As String
        Dim l_doc As New samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        If l_doc.a_int_id_usuario_enUso = 0 Then
            l_doc.a_int_id_usuario_enUso = web.f_int_usuarioActual
            l_doc.f_strActualizar(Nothing)
        ElseIf l_doc.a_int_id_usuario_enUso = web.f_int_usuarioActual Then
            lbl_mensaje.Text = ""
        Else
            Dim l_seg_usuario As New samm_datos.seg_usuario(l_doc.a_int_id_usuario_enUso, web.f_int_usuarioActual)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & l_seg_usuario.a_str_nombre
        End If
        Return lbl_mensaje.Text
    End Function
    ''' <summary>
    ''' For an Integer, comparing with Nothing compares with 0, so only a real document is updated.
    ''' The holder is set to 0 without checking who held it.
    ''' </summary>
    Public Sub s_desasignar()
        If a_int_idRegistro <> Nothing Then
            Dim l_doc As New samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
            l_doc.a_int_id_usuario_enUso = 0
            l_doc.f_strActualizar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' One row is built per grid row, from the labels and text boxes the user sees. This table is
    ''' what f_str_recibirOC receives.
    ''' </summary>
    Private Function f_dtt_datosTabla() As DataTable
        Dim l_dtt As New DataTable
        l_dtt.Columns.Add(New DataColumn("id", GetType(Integer)))
        l_dtt.Columns.Add(New DataColumn("ejecutado", GetType(Decimal)))
        l_dtt.Columns.Add(New DataColumn("recibir", GetType(Decimal)))
        l_dtt.Columns.Add(New DataColumn("existencia", GetType(Decimal)))
        l_dtt.Columns.Add(New DataColumn("saldo", GetType(Decimal)))
        l_dtt.Columns.Add(New DataColumn("localizacion", GetType(String)))
        Dim l_lbl As Label
        Dim l_txt As TextBox
        Dim l_drw As DataRow
        For Each lfila As GridViewRow In grd_recibido.Rows
            l_drw = l_dtt.NewRow
            l_txt = CType(lfila.FindControl("txt_recibido"), TextBox)
            ' Non-numeric or empty input counts as receiving 0, so the saldo calculation below
            ' does not fail on it.
            If IsNumeric(l_txt.Text) Then
                l_drw("recibir") = l_txt.Text
            Else
                l_drw("recibir") = 0
            End If

            l_lbl = CType(lfila.FindControl("lbl_id"), Label)
            l_drw("id") = l_lbl.Text
            l_lbl = CType(lfila.FindControl("lbl_ejecutado"), Label)
            l_drw("ejecutado") = l_lbl.Text
            l_lbl = CType(lfila.FindControl("lbl_existencia"), Label)
            l_drw("existencia") = l_lbl.Text
            ' Saldo is the shown stock minus the quantity to receive. For example, stock 10 and
            ' receive 4 give 6.
            l_drw("saldo") = (CDbl(l_drw("existencia")) - CDbl(l_drw("recibir")))
            l_txt = CType(lfila.FindControl("txt_localizacion"), TextBox)
            l_drw("localizacion") = l_txt.Text
            l_dtt.Rows.Add(l_drw)
        Next
        Return l_dtt
    End Function
    ''' <summary>
    ''' On each data row, the current culture's currency decimal separator is allowed in the
    ''' recibido box.
    ''' </summary>
    Protected Sub grd_recibido_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grd_recibido.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            Dim ftb_recibido As AjaxControlToolkit.FilteredTextBoxExtender = CType(e.Row.FindControl("ftb_recibido"), AjaxControlToolkit.FilteredTextBoxExtender)
            Dim txt_recibido As TextBox = CType(e.Row.FindControl("txt_recibido"), TextBox)
            ftb_recibido.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ' Only when that separator is a comma does a keypress handler also receive it, through
            ' pulsaNumero.
            If ftb_recibido.ValidChars = "," Then
                txt_recibido.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every sort click flips the direction, even when the user picks a different column. The first
    ''' click sorts ascending, the next descending, and so on. The grid is then rebuilt through
    ''' s_cargarItems.
    ''' </summary>
    Protected Sub grd_recibido_Sorting(ByVal sender As Object, ByVal e As GridViewSortEventArgs) Handles grd_recibido.Sorting
        'Establece el proceso para el ordenamiento
        If (a_bln_ascendente) Then
            a_bln_ascendente = False
        Else
            a_bln_ascendente = True
        End If
        a_str_campo = e.SortExpression
        s_cargarItems()
    End Sub

End Class

End Namespace
