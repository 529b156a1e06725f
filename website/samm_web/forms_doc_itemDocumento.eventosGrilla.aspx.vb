' Handles the events of the document's item grid and the item actions around it. While the grid
' binds, each data row is set up: search controls, a stock check on the quantity, client-side key
' filters and the price component wiring. The footer gets planned and executed totals. The stock
' table, the document subtype and the document are loaded lazily into members and reused on later
' rows, and m_intV_idCatalogo collects catalog ids as rows bind so repeated catalogs can be
' marked. Selecting a row sets a_int_idItem, which s_permisosItemSeleccionado then reads to enable
' or disable the edit and delete buttons.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports samm_logica
Imports samm_logica.utilidades
Imports capadatos.samm_datos
Imports samcore
Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento


    ''' <summary>
    ''' Runs once per grid row, including header and footer, so the lazy loads below happen on the
    ''' first row and later rows reuse the cached members.
    ''' </summary>
    Protected Sub grd_itemDocumento_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_itemDocumento.RowDataBound
        ' The separator is passed into every pulsaNumero call, so client-side key filtering
        ' follows the server's current culture; the decimal count is used only for the footer
        ' totals.
        Dim l_str_separadorDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Dim l_int_decimales As Integer = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
        Dim l_txt_numero As TextBox
        Dim l_lbl_numero As Label
        Dim l_lbl_numero1 As Label
        Dim l_PVItemDocumento As samm_componentes.PrecioVentaItemDocumento
        Dim l_lbl_valorBase As Label
        Dim l_hdd_porcDescuento As HiddenField
        Dim l_hdd_idlistaprecio_ppal As HiddenField
        Dim l_hdd_vlrenLista As HiddenField
        Dim l_dbl_ExistenciaBodega As Double = 0
        Dim l_dbl_UnidadEquivalente As Double = 0

        'carga las existencias de los items
        If a_dtt_inventarioCatalogo Is Nothing Then
            ' Fetches id_catalogo, id_bodega and existencia for the catalogs in this document
            ' whose subtype affects inventory; bti_aplicarOpcion_Click reloads the same query
            ' after changing items.
            a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & a_int_idDocumento & ")", "1", "id_catalogo,id_bodega, existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
        End If
        If a_obj_subtipoDocumento Is Nothing Then
            a_obj_subtipoDocumento = New doc_subtipoDocumento(m_obj_documento.a_int_id_subtipoDocumento, -1)
        End If
        Dim dttInventario As DataView
        dttInventario = a_dtt_inventarioCatalogo.DefaultView
        Dim bol_perfilHistorico As Boolean
        ' Computed on every row event, not only data rows; it only decides whether each row's
        ' history button is shown.
        bol_perfilHistorico = (New Seguridad(web.f_str_rolActual, web.f_dtt_permisos)).f_bln_tienePermiso("itemDocumento", "historicoDocumento")
        If e.Row.RowType = DataControlRowType.DataRow Then

            'carga el centro de costos
            Dim l_bus_centroCosto As website.samm_controles.busquedaAvanzada
            l_bus_centroCosto = e.Row.FindControl("bus_centrocosto")
            l_bus_centroCosto.ValorSeleccionado = DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_centroCosto")
            ' Rows with id_catalogo 0 or less never show the cost center search, but s_enlazar
            ' still binds it whenever the subtype enables cost centers.
            l_bus_centroCosto.Visible = (a_obj_subtipoDocumento.a_bol_verCentroCosto And DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_catalogo") > 0)
            If a_obj_subtipoDocumento.a_bol_verCentroCosto Then
                l_bus_centroCosto.s_enlazar()
            End If

            ' A non-empty detalle becomes the code label's tooltip, and the Chocolate colour marks
            ' those rows.
            If DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("detalle").ToString <> "" Then
                l_lbl_numero = DirectCast(e.Row.FindControl("lbl_codigo"), Label)
                l_lbl_numero.ToolTip = DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("detalle").ToString
                l_lbl_numero.Style("color") = "Chocolate"
            End If

            'carga el Incoterm
            Dim l_bus_Incoterm As website.samm_controles.busquedaAvanzada
            l_bus_Incoterm = e.Row.FindControl("bus_incoterm")
            l_bus_Incoterm.ValorSeleccionado = DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_incoterm")
            l_bus_Incoterm.Visible = (a_obj_subtipoDocumento.a_bol_verIncoterm And DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_catalogo") > 0)
            If a_obj_subtipoDocumento.a_bol_verIncoterm Then
                l_bus_Incoterm.s_enlazar()
            End If

            l_PVItemDocumento = DirectCast(e.Row.FindControl("precioVentaItemDocumento1"), samm_componentes.PrecioVentaItemDocumento)
            l_PVItemDocumento.a_bol_inhabilitar = Not m_bol_mostrarValorUnitario

            l_lbl_numero = DirectCast(e.Row.FindControl("lbl_costear"), Label)

            Dim l_lbl_idx As Label
            l_lbl_idx = e.Row.FindControl("lbl_id")
            l_lbl_valorBase = e.Row.FindControl("txt_vlrbase")
            l_hdd_porcDescuento = e.Row.FindControl("hdd_porcDescuento")
            l_lbl_numero1 = e.Row.FindControl("lbl_idBodega")
            l_hdd_idlistaprecio_ppal = e.Row.FindControl("hdd_idlistaprecio_ppal")
            l_hdd_vlrenLista = e.Row.FindControl("hdd_vlrenLista")

            ' lbl_costear holds a Boolean rendered as text, so only the exact string "False" sets
            ' the row to black.
            If l_lbl_numero.Text = "False" Then
                e.Row.ForeColor = drawing.Color.Black
            End If
            ' From here l_lbl_numero holds the catalog id and l_txt_numero the planned quantity
            ' box.
            l_lbl_numero = e.Row.FindControl("lbl_id_catalogo")
            l_txt_numero = DirectCast(e.Row.FindControl("txt_cantidadPlaneado"), TextBox)
            l_txt_numero.CssClass = "txt_numeroGrilla"
            Dim l_sbt_contador As Short = 0
            Dim l_sbt_max As Short = 0
            ' Catalog "0" rows get no stock check and are not added to the duplicate list.
            If l_lbl_numero.Text <> "0" Then
                'valida si la cantidad desemboladada en la existencia del catalogo
                If CInt(l_lbl_numero1.Text) = 0 Then
                    dttInventario.RowFilter = "id_catalogo=" + l_lbl_numero.Text
                Else
                    dttInventario.RowFilter = "id_catalogo=" + l_lbl_numero.Text + " and id_bodega=" + l_lbl_numero1.Text
                End If
                ' The filter is set on the cached table's DefaultView, so it stays applied after
                ' this row until the next row replaces it.
                If dttInventario.Count > 0 Then
                    l_dbl_ExistenciaBodega = 0
                    l_sbt_max = CShort(dttInventario.Count - 1)
                    For l_sbt_contador = 0 To l_sbt_max
                        ' Existencia values that do not parse as Double are skipped rather than
                        ' counted as zero.
                        If Double.TryParse((dttInventario(l_sbt_contador)("existencia")), l_dbl_UnidadEquivalente) Then
                            l_dbl_ExistenciaBodega += l_dbl_UnidadEquivalente
                        End If
                    Next
                    ' The summed stock is written into the script so the browser can recheck the
                    ' quantity when the box loses focus.
                    l_txt_numero.Attributes("onblur") = "javascript:validarExistencia('" & l_dbl_ExistenciaBodega & "','" & l_txt_numero.ClientID & "');"
                    ' Example: stock 6 and quantity 8 gives the red class; quantity 6 keeps the
                    ' normal class because equal stock is enough.
                    If l_dbl_ExistenciaBodega < CDbl(l_txt_numero.Text) Then
                        l_txt_numero.CssClass = "txt_numeroGrilla_rojo"
                    End If
                End If
                ' The first row of a catalog is recorded and later rows of the same catalog get
                ' Chocolate item text. The list is not reset here, so the result depends on its
                ' contents when binding starts.
                If m_intV_idCatalogo.Contains(l_lbl_numero.Text) Then
                    DirectCast(e.Row.FindControl("txt_item"), TextBox).Style("color") = "Chocolate"
                Else
                    m_intV_idCatalogo.Add(l_lbl_numero.Text)
                End If
            End If
            ' The third pulsaNumero argument follows a_bol_permiteCantidadesNegativas for
            ' quantity. The unit value and IVA boxes always pass false, and the discount box
            ' always passes true.
            If a_bol_permiteCantidadesNegativas Then
                l_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & l_str_separadorDecimal & "');"
            Else
                l_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & l_str_separadorDecimal & "');"
            End If
            l_txt_numero = DirectCast(e.Row.FindControl("txt_valorUnitarioPlaneado"), TextBox)
            l_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & l_str_separadorDecimal & "');"

            ' Validamos que no sea una preliquidacion para evitar algunos datos que se asocian a la devolucion de la informacion
            If Not m_bln_esPreliquidacion Then
                ' Handing over client ids lets the price component write into this row's value,
                ' base value, discount and price list fields on the client.
                l_PVItemDocumento.a_str_clientIDTXT = l_txt_numero.ClientID
                l_PVItemDocumento.a_bol_esSalida = m_bol_docSalida
                ' The label text is assigned to the integer property and converted implicitly, so
                ' a non-numeric warehouse label would fail here.
                l_PVItemDocumento.a_int_idBodega = l_lbl_numero1.Text
                l_PVItemDocumento.a_str_clientIDTXTvlrBase = l_lbl_valorBase.ClientID
                l_PVItemDocumento.a_str_clientIDTXTdescuento = l_hdd_porcDescuento.ClientID
                l_PVItemDocumento.a_str_clientIDHDDid_listaprecio = l_hdd_idlistaprecio_ppal.ClientID
                l_PVItemDocumento.a_str_clientIDHDDvalor_listaprecio = l_hdd_vlrenLista.ClientID
                l_PVItemDocumento.a_int_idtercero = m_obj_documento.a_int_id_tercero_cliente
                l_PVItemDocumento.a_bol_VerLista = Not m_bol_mostrarValorUnitario
                l_PVItemDocumento.a_obj_moneda = a_obj_moneda
                ' Bound with the catalog id text, after all properties above are set.
                l_PVItemDocumento.s_enlazar(l_lbl_numero.Text)
            End If

            l_txt_numero = DirectCast(e.Row.FindControl("txt_porciva"), TextBox)
            l_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & l_str_separadorDecimal & "');"
            l_txt_numero = DirectCast(e.Row.FindControl("txt_porcdto"), TextBox)
            l_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & l_str_separadorDecimal & "');"

            If a_obj_subtipoDocumento.a_bol_cantidadAuxiliar Then
                l_txt_numero = DirectCast(e.Row.FindControl("txt_cantidadAuxiliar"), TextBox)
                l_txt_numero.Visible = True
            Else
                l_txt_numero = DirectCast(e.Row.FindControl("txt_cantidadAuxiliar"), TextBox)
                l_txt_numero.Visible = False
            End If
            ' With tempario editing checked, every row without a catalog hides the auxiliary
            ' quantity. Unchecked, only rows without a catalog that also have a parent item
            ' (id_itemDoc_sup not "0") hide it.
            If chb_editarTempario.Checked Then
                If DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_catalogo").ToString = "0" Then
                    l_txt_numero = DirectCast(e.Row.FindControl("txt_cantidadAuxiliar"), TextBox)
                    ' FindControl returns Nothing when the row template has no such control, hence
                    ' the check.
                    If l_txt_numero IsNot Nothing Then
                        l_txt_numero.Visible = False
                    End If
                End If
            Else
                If DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_catalogo").ToString = "0" And DirectCast(e.Row.DataItem(), System.Data.DataRowView).Row.Item("id_itemDoc_sup").ToString <> "0" Then
                    l_txt_numero = DirectCast(e.Row.FindControl("txt_cantidadAuxiliar"), TextBox)
                    If l_txt_numero IsNot Nothing Then
                        l_txt_numero.Visible = False
                    End If
                End If
            End If
            e.Row.FindControl("bti_duplicar").Visible = a_bol_permiteDuplicarItem
            e.Row.FindControl("bti_historico").Visible = bol_perfilHistorico
        ElseIf e.Row.RowType = DataControlRowType.Footer Then
            ' The document is built only if not already loaded; bti_aplicarOpcion_Click replaces
            ' it after a change, so the footer shows fresh totals.
            If a_obj_documento Is Nothing Then
                a_obj_documento = New doc_documento(a_int_idDocumento, web.f_int_usuarioActual)
            End If
            l_lbl_numero = e.Row.FindControl("lbl_TOTdtoPlaneado")
            ' Every total is formatted with the culture's currency decimal count read at the top.
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_descuentoPlaneado, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTivaPlaneado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_ivaPlaneado, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTsubTotalPlaneado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_subtotalPlaneado, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTTotalPlaneado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_totalPlaneado, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTcostoPlaneado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_costoPlaneado, l_int_decimales)

            l_lbl_numero = e.Row.FindControl("lbl_TOTdtoEjecutado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_descuento, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTsubTotalEjecutado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_subtotal, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTivaEjecutado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_iva, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTTotalEjecutado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_total, l_int_decimales)
            l_lbl_numero = e.Row.FindControl("lbl_TOTcostoEjecutado")
            l_lbl_numero.Text = f_str_AgregarformatoMoneda(a_obj_documento.a_dbl_costo, l_int_decimales)
        End If
        ' Runs for every row type, so the column loop repeats on each bound row. Columns are
        ' matched by their localized header text, so a header that differs from the resource
        ' string is never toggled.
        If a_obj_subtipoDocumento.a_bol_cantidadAuxiliar Then
            ' si la empresa usa la cantidad auxiliar se hace visible la columna
            Dim l_colm_auxiliar As DataControlField
            For Each l_colm_auxiliar In grd_itemDocumento.Columns
                If l_colm_auxiliar.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar") Then
                    l_colm_auxiliar.Visible = True
                End If
            Next
        Else
            ' de lo contrario se deshabilita
            Dim l_colm_auxiliar As DataControlField
            For Each l_colm_auxiliar In grd_itemDocumento.Columns
                If l_colm_auxiliar.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar") Then
                    l_colm_auxiliar.Visible = False
                End If
            Next
        End If
    End Sub

    Protected Sub grd_itemDocumento_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grd_itemDocumento.RowDeleting
    End Sub

    ''' <summary>
    ''' Selecting the already selected row clears the selection and cancels the event, so a second
    ''' click acts as a toggle.
    ''' </summary>
    Protected Sub grd_itemDocumento_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_itemDocumento.SelectedIndexChanging

        Dim l_lbl_numero As Label
        If e.NewSelectedIndex <> grd_itemDocumento.SelectedIndex Then

            ' The popup gets the row's lbl_id only when lbl_id_itemDoc is "0"; otherwise
            ' a_int_idItem becomes 0. Example: lbl_id 37 with lbl_id_itemDoc "0" opens the editor
            ' for 37, and lbl_id_itemDoc "12" opens it with 0.
            l_lbl_numero = grd_itemDocumento.Rows(e.NewSelectedIndex).FindControl("lbl_id")

            Dim lbl_id_item As Label = DirectCast(grd_itemDocumento.Rows(e.NewSelectedIndex).FindControl("lbl_id_itemDoc"), Label)
            If lbl_id_item.Text = "0" Then
                a_int_idItem = l_lbl_numero.Text
            Else
                a_int_idItem = 0
            End If
            s_propiedadesPopup("doc/pop_agregarItemDocumento.ascx", website.Resources.res_etiquetas_doc.pop_editarItemDocumento, CType(a_int_idItem, String))
        Else
            grd_itemDocumento.SelectedIndex = -1
            e.Cancel = True
        End If
        ' Runs on both branches, so after a deselect the buttons follow whatever a_int_idItem
        ' still holds.
        s_permisosItemSeleccionado()
    End Sub

    ''' <summary>
    ''' Loads the selected item, checks whether it belongs to a tempario and reads three permissions
    ''' for the document's type. Tempario items need editarTempario before edit or delete can be
    ''' enabled; other items use editarLinea and borrarLinea directly. Example: a tempario item with
    ''' editarTempario and borrarLinea but no editarLinea gets delete enabled and edit disabled.
    ''' </summary>
    Private Sub s_permisosItemSeleccionado()
        Dim l_itemSeleccionado As New doc_itemDocumento(a_int_idItem, -1)
        Dim l_bol_esTempario As Boolean = Documento.f_bol_perteneceATempario(l_itemSeleccionado, web.f_str_empresaActual("doc_itemDocumento"))
        Dim l_seguridad As New Seguridad
        l_seguridad.s_setPermisos(web.f_str_rolActual)
        ' These member flags outlive the call; s_validarAgregarItemsEnTempario reads
        ' m_bol_borrarLinea.
        m_bol_borrarLinea = l_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, enu_tipoDocumento), "borrarLinea")
        m_bol_editarLinea = l_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, enu_tipoDocumento), "editarLinea")
        m_bol_editaTempario = l_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, enu_tipoDocumento), "editarTempario")
        If l_bol_esTempario Then
            If m_bol_editaTempario Then
                bti_editarItem.Enabled = m_bol_editarLinea
                bti_eliminar.Enabled = m_bol_borrarLinea
            Else
                bti_editarItem.Enabled = False
                bti_eliminar.Enabled = False
            End If
        Else
            bti_editarItem.Enabled = m_bol_editarLinea
            bti_eliminar.Enabled = m_bol_borrarLinea
        End If
    End Sub

    ''' <summary>
    ''' Walks from the item up through its parents until it finds one with no catalog that is listed
    ''' in the document's tempario catalog table, or until an id of 0 ends the chain. A match hides
    ''' the add-item controls, and no match shows them.
    ''' </summary>
    Private Sub s_validarAgregarItemsEnTempario(p_item As doc_itemDocumento, ByVal p_str_eid As String)
        Dim l_dtv_catalogo As DataView
        If a_dtt_catalogoTempario Is Nothing Then
            ' Loaded once for the document and kept in a_dtt_catalogoTempario; a fresh DataView
            ' per call keeps its filter separate from other users of the table.
            a_dtt_catalogoTempario = capadatos.samm_datos.doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("id_documento=" & a_int_idDocumento, "1", "id,id_itemDocumento", p_str_eid)
        End If
        l_dtv_catalogo = New DataView(a_dtt_catalogoTempario)
        Dim l_bol_esActualizado As Boolean
        Dim l_lbl_item As Label
        While p_item.a_int_id <> 0 And l_bol_esActualizado = False
            l_dtv_catalogo.RowFilter = "id_itemDocumento = " & p_item.a_int_id
            If l_dtv_catalogo.ToTable.Rows.Count > 0 And p_item.a_int_id_catalogo = 0 Then
                ' Needs a selected grid row when a match is found. Example: selected item 50
                ' (catalog 12) with parent 40 (catalog 0, listed) matches at 40; since 50 is not
                ' 40, delete is disabled.
                l_lbl_item = CType(grd_itemDocumento.SelectedRow.FindControl("lbl_id"), Label)
                If CDbl(l_lbl_item.Text) = p_item.a_int_id Then
                    ' When the match is the selected item itself, it can be deleted only if
                    ' nothing of it has been executed and the user may delete lines.
                    bti_eliminar.Enabled = p_item.a_dbl_cantidadEjecutado = 0 And m_bol_borrarLinea
                Else
                    bti_eliminar.Enabled = False
                End If
                l_bol_esActualizado = True
                s_habilitarAgregarItemsParaTemparios(False)
            Else
                ' Moves up one level, loading the parent item by its id.
                p_item = New doc_itemDocumento(p_item.a_int_id_itemDocumento_superior, -1)
            End If
        End While
        If l_bol_esActualizado = False Then
            s_habilitarAgregarItemsParaTemparios(True)
        End If
    End Sub

    Private Sub s_habilitarAgregarItemsParaTemparios(ByVal p_bol_habilitar As Boolean)
        If p_bol_habilitar Then
            s_mostrarControles()
        Else
            s_ocultarControles(True, False)
        End If
    End Sub

    Protected Sub bti_editarItem_Click(sender As Object, e As ImageClickEventArgs) Handles bti_editarItem.Click
        ' The checkbox state is stored so it travels in the popup payload, which has the form
        ' items|documentId|documentType|flag.
        a_bol_editarDetalleTempario = chb_editarTempario.Checked
        ' An empty selection string gives an empty first element, which VB treats as equal to
        ' Nothing, so the payload then starts with 0.
        If f_str_itemsSeleccionados.Split(",")(0) <> Nothing Then
            s_propiedadesPopup("doc/pop_aplicarvariositems.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_aplicarvariositems"), f_str_itemsSeleccionados & "|" & a_int_idDocumento & "|" & CInt(m_enu_tipoDocumento) & "|" & a_bol_editarDetalleTempario)
        Else
            s_propiedadesPopup("doc/pop_aplicarvariositems.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_aplicarvariositems"), CStr(0) & "|" & a_int_idDocumento & "|" & CInt(m_enu_tipoDocumento) & "|" & a_bol_editarDetalleTempario)
        End If

    End Sub

    Protected Sub bus_tempario_seleccionar(sender As Object, e As EventArgs) Handles bus_tempario.seleccionar
        ' The popup opens only for a positive selection, but the reload and search reset below run
        ' either way.
        If bus_tempario.ValorSeleccionado > 0 Then
            s_propiedadesPopup("doc/pop_agregarTempario.ascx", website.Resources.res_etiquetas_doc.pop_agregarTempario, a_int_idDocumento & "|" & a_int_idItem & "|" & bus_tempario.ValorSeleccionado)
        End If

        s_cargarPagina(True)
        s_actualizarValoresGrilla()
        s_cargarPagina(True) ' se llama otra vez al cargapagina para que cargue los valores de los impuesto q_encontro_en_la_base
        bus_tempario.s_limpiar()
    End Sub

    Protected Sub bti_aplicarOpcion_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aplicarOpcion.Click
        Dim l_str_resultado As String
        ' Grid edits are saved first; any message left in lbl_mensaje stops the option from being
        ' applied.
        s_actualizarValoresGrilla()
        If lbl_mensaje.Text = "" Then
            Dim l_str_campos As String
            l_str_campos = f_str_itemsSeleccionados()
            If l_str_campos = "" Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & ": " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarItem")
            ElseIf f_bol_tieneTituloOpcionSeleccionado() Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & ": " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noAplicarOpcionTitulo")
            Else
                ' An empty result means success; any other text is shown after the save error
                ' prefix.
                l_str_resultado = doc_itemDocumento.f_str_aplicarOpcion(a_int_idDocumento, l_str_campos, drp_opcion.SelectedValue, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)
                If l_str_resultado <> "" Then
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & ": " & l_str_resultado
                Else
                    ' The document and the stock cache are replaced before s_cargarPagina rebinds
                    ' the grid, so footer totals and stock checks use the new data.
                    a_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idDocumento, web.f_int_usuarioActual)
                    a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & a_int_idDocumento & ")", "1", "id_catalogo,id_bodega, existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
                    s_cargarPagina(True)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the option dropdown with active options sorted by name, after a leading "no option"
    ''' entry with value 0. Clearing first keeps repeated calls from duplicating entries.
    ''' </summary>
    Private Sub s_cargarOpciones()
        Dim l_dtt_opcion As DataTable
        l_dtt_opcion = doc_opcion.f_dttdoc_opciones("active=1", "opcion", "id,opcion", web.f_str_empresaActual("doc_opcion"))
        drp_opcion.Items.Clear()
        drp_opcion.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "sinOpcion"), "0"))
        For Each l_dtr As DataRow In l_dtt_opcion.Rows
            drp_opcion.Items.Add(New ListItem(l_dtr("opcion").ToString, l_dtr("id").ToString))
        Next
    End Sub

End Class
End Namespace
