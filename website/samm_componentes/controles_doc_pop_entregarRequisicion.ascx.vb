' Code-behind for a popup control that delivers the items of a requisition from a chosen
' warehouse. s_establecerParametro sets the record id, prepares the warehouse, receiver and
' exit-document pickers, then fills the grid. Each delivery quantity is typed into the grid, read
' back by f_dtt_datosTabla and passed to Documento.f_str_entregarRQ when Accept is clicked. The
' document is first marked as in use by the current user and released afterwards. The sort column
' and direction live in ViewState, so they survive postbacks between grid reloads.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web


Namespace samm_componentes
''' <summary>
''' Controles de usuario del POPUP para hacer la entrega de una requisicion
''' </summary>
Partial Public Class controles_doc_pop_entregarRequisicion
    Inherits Componente

    Public Property a_bln_ascendente() As Boolean
        Get
            ' An unset ViewState entry converts to False, so the first sort event turns this to
            ' True and gives ascending order.
            Return CType(ViewState("a_bln_ascendente"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_ascendente") = value
        End Set
    End Property

    Public Property a_str_campo() As String
        Get
            ' Empty until the first sort event, and s_cargarItems skips sorting while it is empty.
            Return CType(ViewState("a_str_campo"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_campo") = value
        End Set
    End Property
    ''' <summary>
    ''' Sobreescribre el método estableciendo el valor del id recibido
    ''' </summary>
    ''' <param name="p_str">Id del registro a entregar</param>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The id must be stored before the two calls below, because both read a_int_idRegistro.
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)
        ' This must run before s_cargarItems, because it may preselect the suggested warehouse
        ' that s_cargarItems reads from bus_bodega.
        s_inicializarControles()
        s_cargarItems()
    End Sub

    ''' <summary>
    ''' Inicializar los controles modales del pop
    ''' </summary>
    Private Sub s_inicializarControles()

        bti_limpiar.Visible = False
        ' Lists the current user's active warehouses. str_bodegas collects their ids, and
        ' int_bodega keeps the last one flagged sugerir, or 0 if none is flagged.
        Dim dtt_bodegas As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual(), "", "id_bodega,sugerir", web.f_str_empresaActual())
        Dim int_bodega As Integer = 0
        Dim str_bodegas As String = ""
        For Each dr_bodega As DataRow In dtt_bodegas.Rows
            str_bodegas &= dr_bodega("id_bodega") & ","
            If (CType(dr_bodega("sugerir"), Boolean)) Then
                int_bodega = CType(dr_bodega("id_bodega"), Integer)
            End If
        Next
        If str_bodegas <> "" Then
            ' Drops the trailing comma, so "3,7," becomes "3,7" for use in the in() filter below.
            str_bodegas = str_bodegas.Remove(str_bodegas.LastIndexOf(","), 1)
        End If


        grd_entrega.AllowSorting = True

        '----------------- Asignando etiquetas ------------------------------------
        lbl_bodega.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
        lbl_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_salida_id_usuario_recibe")
        lbl_salida.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_salida_documento_salida")
        lbl_bodegasDif.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "bodegasDif")

        lbl_observaciones.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "observaciones")

        bus_bodega.s_enlazar()
        bus_usuario.a_str_filtros = "habilitado=1"
        bus_usuario.s_enlazar()
        If a_int_idRegistro > 0 Then
            ' Loads the requisition so its current state and subtype can select the allowed flows
            ' toward type 6 exit documents. A state origin of 0 in a flow row matches any state.
            Dim doc_rq As New doc_documento_requisicion(a_int_idRegistro, web.f_int_usuarioActual)

            '----------------------- Cargarndo los destinos posibles ------------------------
            Dim dtt_flujo As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("(id_estadoTipoDocumento_origen=" & doc_rq.a_int_id_estadoTipoDocumento & " or id_estadoTipoDocumento_origen=0) and id_subtipoDocumento_origen=" & doc_rq.a_int_id_subtipoDocumento & " and doc_subtipoDocumento_destino_id_tipoDocumento =" & 6, "", "id,id_subtipoDocumento_destino as id_destino", web.f_str_empresaActual("doc_flujoDocumento"))
            ' With no allowed flow, the pickers are hidden and Accept is disabled, leaving only
            ' the "state not allowed" message.
            If dtt_flujo.Rows.Count > 0 Then
                ' Limits the exit-document picker to the destination subtypes the flows allow,
                ' passed as a comma-separated id list.
                bus_salida.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(dtt_flujo, "id_destino", ",") & ")"
                bus_bodega.Visible = True
                If str_bodegas <> "" Then
                    bus_bodega.a_str_filtros = " id in(" & str_bodegas & ")"
                End If
                If int_bodega > 0 Then
                    bus_bodega.ValorSeleccionado = int_bodega
                End If
                bus_bodega.s_enlazar()
                bus_salida.Visible = True
                bus_salida.a_str_filtros = "id_tipoDocumento=" & 6
                bus_salida.s_enlazar()
                bti_aceptar.Enabled = True
                ' With exactly one allowed destination, it is selected automatically and the
                ' picker is locked.
                If (dtt_flujo.Rows.Count = 1) Then
                    bus_salida.ValorSeleccionado = CInt(dtt_flujo.Rows(0)("id_destino"))
                    bus_salida.a_bol_deshabilitar = True
                End If
            Else

                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
                bus_bodega.Visible = False
                bus_salida.Visible = False
                bti_aceptar.Enabled = False
            End If
        Else
            ' With no record, nothing can be delivered, so the warehouse picker is hidden and
            ' Accept is disabled.
            bus_bodega.Visible = False
            bti_aceptar.Enabled = False
        End If

        ' The client-side clear button gets the grid's client id and the index of the column whose
        ' header is "ent".
        bti_limpiar.Attributes("onClick") = "javascript:limpiar('" & grd_entrega.ClientID & "'," & f_int_index("ent") & ");return false;"
    End Sub

    ''' <summary>
    ''' Retorna el índice de la columna
    ''' </summary>
    ''' <param name="p_str_nombreColumna">Nombre de la columna, generalmente en castellano</param>
    ''' <returns>Índice de la columna</returns>
    Private Function f_int_index(ByVal p_str_nombreColumna As String) As Integer
        ' If several columns share the name, the last match wins. If none matches, the result is
        ' the Function's default of 0.
        For i As Integer = 0 To grd_entrega.Columns.Count - 1
            If grd_entrega.Columns(i).HeaderText = p_str_nombreColumna Then
                f_int_index = i
            End If
        Next
    End Function

    ''' <summary>
    ''' Cargar la lista de items a entregara para la requisicion
    ''' </summary>
    Private Sub s_cargarItems()
        ' Stays True unless some loaded item has a non-empty location. It decides whether the last
        ' grid column is hidden below.
        Dim bol_localizacionVacio As Boolean = True
        ' With no warehouse selected, the grid and column visibility are left untouched.
        If bus_bodega.ValorSeleccionado > 0 Then
            Dim gen_bodega As New gen_bodega(bus_bodega.ValorSeleccionado, -1)
            Dim str_empresaCache As String = web.f_str_empresaActual("cat_catalogo_bodega")
            ' Fetches the document's items that have a catalog entry whose type affects inventory.
            ' existencia starts at 0.0 and is filled per item below, and a localizacion column is
            ' added after the query.
            Dim dtt_items As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo>0 and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipocatalogo where active=1 and id_tipoCatalogo in(select id from cat_tipoCatalogo where afectaInventario=1 and active=1)) and id_documento=" & a_int_idRegistro, "", "id,id_catalogo,id_bodega,itemDocumento as item,cantidadPlaneado,cantidadEjecutado,0.0 as existencia,cat_catalogo_codigoInventario as referencia,gen_bodega_usaLocalizacion", web.f_str_empresaActual("doc_itemdocumento"))
            'LINEAS NUEVAS
            dtt_items.Columns.Add(New DataColumn("localizacion", GetType(String)))

            ' Holds the id_bodega of the first item, so later items can be compared against it.
            Dim int_estadoActivo As Integer = -1

            '---------- Consultar si se esta usando una bodega con maneja localizaciones ------------------
            If Not gen_bodega.a_bol_usaLocalizacion Then
                For Each dr_item As DataRow In dtt_items.Rows
                    ' Reads stock for each item in the selected warehouse. If no active stock row
                    ' exists, existencia keeps 0 and localizacion stays empty.
                    Dim dtt_existencia As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active=1 and id_catalogo=" & dr_item("id_catalogo") & " and id_bodega=" & gen_bodega.a_int_id, "", "id,existencia, localizacion", str_empresaCache)
                    If dtt_existencia.Rows.Count > 0 Then
                        ' Stock is rounded to two decimals through FormatNumber and parsed back to
                        ' a number.
                        dr_item("existencia") = CDbl(FormatNumber(dtt_existencia.Rows(0)("existencia"), 2))
                        dr_item("localizacion") = dtt_existencia.Rows(0)("localizacion")
                        If dr_item("localizacion").ToString() <> "" And bol_localizacionVacio = True Then
                            bol_localizacionVacio = False
                        End If
                    End If
                    ' Items from bodegas 2, 2 and 5 show the mixed-warehouse label when the third
                    ' row is reached. The label is only ever made visible here, never hidden.
                    If int_estadoActivo <> -1 Then
                        If int_estadoActivo <> dr_item("id_bodega") Then
                            lbl_bodegasDif.Visible = True
                        End If
                    Else
                        int_estadoActivo = CType(dr_item("id_bodega"), Integer)
                    End If
                Next
                If a_str_campo <> "" Then    'ORDENAMIENTO
                    If a_bln_ascendente Then
                        dtt_items.DefaultView.Sort = Me.a_str_campo & " asc"
                    Else
                        dtt_items.DefaultView.Sort = Me.a_str_campo & " desc"
                    End If
                    ' ToTable copies the rows in sorted order, so the grid binds in that order.
                    dtt_items = dtt_items.DefaultView.ToTable()
                End If
                'FIN CODIGO NUEVO


                grd_entrega.DataSource = dtt_items
                ' The header label and Accept depend on whether any rows were bound. An empty
                ' result shows the "empty grid" message instead.
                grd_entrega.DataBind()
                If grd_entrega.Rows.Count > 0 Then
                    CType(grd_entrega.HeaderRow.FindControl("lbl_entregar"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "entrega")
                    bti_limpiar.Visible = True
                    bti_limpiar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "limpiar")
                    bti_aceptar.Enabled = True
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
                    bti_aceptar.Enabled = False
                End If
            Else

                ' Warehouses that track locations are not handled in this popup, so the grid is
                ' cleared and Accept is disabled.
                grd_entrega.DataSource = Nothing
                grd_entrega.DataBind()
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "ajustaLocal")
                bti_aceptar.Enabled = False
            End If


            ' Only the last grid column is hidden, and only when no item had a location. In the
            ' location-tracking branch the flag stays True, so that column is hidden there too.
            Dim int_columna As Integer = 1
            For Each colm As DataControlField In grd_entrega.Columns
                If int_columna = grd_entrega.Columns.Count And bol_localizacionVacio = True Then
                    colm.Visible = False
                Else
                    colm.Visible = True
                End If
                int_columna = int_columna + 1
            Next
        End If
    End Sub

    Protected Sub bus_bodega_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bodega.seleccionar
        ' Changing the warehouse reloads stock and locations for the newly chosen one.
        s_cargarItems()

    End Sub


    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' The message label doubles as the error channel. Each step continues only while it is
        ' empty.
        lbl_mensaje.Text = ""
        Dim bol_enUsoOtro As Boolean = False
        ' Any nonzero id counts as True here.
        If a_int_idRegistro Then
            lbl_mensaje.Text = f_str_verficarUsuario()
            bol_enUsoOtro = (lbl_mensaje.Text <> "")
            If lbl_mensaje.Text = "" Then
                Dim rq As New doc_documento_requisicion(a_int_idRegistro, web.f_int_usuarioActual)
                ' A requisition already in the closed state ("CER" for document type 3) is not
                ' delivered, and the "requisition closed" message is shown instead.
                If rq.a_int_id_estadoTipoDocumento <> Documento.f_int_estadoDocumento("CER", 3, web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    ' The delivery routine reports failure through a non-empty message. The grid
                    ' is sent as the table built by f_dtt_datosTabla, along with the chosen exit
                    ' document, warehouse, receiver and notes.
                    lbl_mensaje.Text = Documento.f_str_entregarRQ(a_int_idRegistro, bus_salida.ValorSeleccionado, f_dtt_datosTabla(), bus_bodega.ValorSeleccionado, txt_observaciones.Text, "", web.f_int_usuarioActual(), web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True), bus_usuario.ValorSeleccionado)
                    If (lbl_mensaje.Text = "") Then
                        ' The container is told to continue only on success, with command
                        ' "entregar" and the record id.
                        MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("entregar", a_int_idRegistro))
                    End If
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "rqCerrada")
                End If
            End If
        End If

        ' This runs on every click unless another user holds the document, so the in-use mark on
        ' the document is reset to 0 after each attempt.
        If Not bol_enUsoOtro Then
            s_desasignar()
        End If
    End Sub

    ''' <summary>
    ''' Verificar que el documento que ordena la función anterior no esta siendo usado por ningún otro usuario
    ''' </summary>
    ''' <returns>Mensaje con el usuario, asociado al documento en función</returns>
    Private Function f_str_verficarUsuario() As String
        ' Three cases are handled. An unclaimed document is claimed for the current user and
        ' saved, a document the user already holds passes, and one held by someone else returns a
        ' message naming that holder.
        Dim doc_documento As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        If doc_documento.a_int_id_usuario_enUso = 0 Then
            doc_documento.a_int_id_usuario_enUso = web.f_int_usuarioActual()
            doc_documento.f_strActualizar(Nothing)
        ElseIf doc_documento.a_int_id_usuario_enUso = web.f_int_usuarioActual() Then
            lbl_mensaje.Text = ""
        Else
            Dim seg_usuario As New seg_usuario(doc_documento.a_int_id_usuario_enUso, web.f_int_usuarioActual())
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & seg_usuario.a_str_nombre
        End If
        ' An empty string means the current user may proceed.
        Return lbl_mensaje.Text
    End Function

    ''' <summary>
    ''' Desasignar el documento pendiente a procesar
    ''' </summary>
    Public Sub s_desasignar()
        ' Clears the in-use mark whoever holds it. Callers must skip this when another user holds
        ' the document.
        If a_int_idRegistro <> 0 Then
            Dim doc_documento As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual())
            doc_documento.a_int_id_usuario_enUso = 0
            doc_documento.f_strActualizar(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Retorna una tabla temporal con los datos de items entregados en pantalla
    ''' </summary>
    ''' <returns>Tabla temporal</returns>
    Private Function f_dtt_datosTabla() As DataTable
        ' Rebuilds the delivery data from the rendered grid rows rather than from the bound table,
        ' so it reflects what the user typed.
        Dim dtt_salida As New DataTable
        'Creando la estructura de la tabla
        dtt_salida.Columns.Add(New DataColumn("id", GetType(Integer)))
        dtt_salida.Columns.Add(New DataColumn("ejecutado", GetType(Decimal)))
        dtt_salida.Columns.Add(New DataColumn("entregar", GetType(Decimal)))
        dtt_salida.Columns.Add(New DataColumn("existencia", GetType(Decimal)))
        dtt_salida.Columns.Add(New DataColumn("saldo", GetType(Decimal)))

        'Procesamientos
        Dim lbl_aux As Label
        Dim txt_aux As TextBox
        Dim dr_temp As DataRow
        For Each Row As GridViewRow In grd_entrega.Rows
            dr_temp = dtt_salida.NewRow
            txt_aux = CType(Row.FindControl("txt_entrega"), TextBox)
            ' Non-numeric or blank input counts as a delivery of 0.
            If IsNumeric(txt_aux.Text) Then
                dr_temp("entregar") = txt_aux.Text
            Else
                dr_temp("entregar") = 0
            End If

            lbl_aux = CType(Row.FindControl("lbl_id"), Label)
            dr_temp("id") = lbl_aux.Text

            lbl_aux = CType(Row.FindControl("lbl_ejecutado"), Label)
            dr_temp("ejecutado") = lbl_aux.Text

            lbl_aux = CType(Row.FindControl("lbl_existencia"), Label)
            dr_temp("existencia") = lbl_aux.Text

            ' The remaining stock is stock minus delivery, so existencia 10 and entregar 4 give a
            ' saldo of 6.
            dr_temp("saldo") = CType(dr_temp("existencia"), Double) - CType(dr_temp("entregar"), Double)
            'Agregrando fila a la tabla
            dtt_salida.Rows.Add(dr_temp)
        Next

        Return dtt_salida
    End Function
#Region "Definiciones de Controles"

    Protected Sub grd_entrega_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_entrega.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim punto As AjaxControlToolkit.FilteredTextBoxExtender = CType(e.Row.FindControl("ftb_entrega"), AjaxControlToolkit.FilteredTextBoxExtender)
            Dim cantidadEntrega As TextBox = CType(e.Row.FindControl("txt_entrega"), TextBox)
            ' The filter allows the culture's decimal separator. When that separator is a comma,
            ' the textbox also gets a keypress handler that receives the separator.
            punto.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If punto.ValidChars = "," Then
                cantidadEntrega.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If

        End If
    End Sub

#End Region

#Region "Ordernar"
    Protected Sub grd_entrega_Sorting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSortEventArgs) Handles grd_entrega.Sorting
        ' The direction flips on every sort event, even when a different column is clicked.
        If a_bln_ascendente Then
            a_bln_ascendente = False
        Else
            a_bln_ascendente = True
        End If
        a_str_campo = e.SortExpression
        ' The grid is reloaded from the data source with the new order.
        s_cargarItems()
    End Sub

#End Region
End Class
End Namespace
