' Builds the click-to-open popups ("bocadillos") and genealogy tables for the item grid of a
' document form, and handles several smaller form events. s_ponerBocadillosDetalleItems walks the
' bound grid rows. When the checkbox is on, it attaches a per-warehouse stock table to each
' planned-quantity box. It also asks f_str_obtenerHTMLBocadilloGenealogia_desc for each row's
' descendant-genealogy popup and colours the row's genealogy icon. Both methods read
' a_lst_itemsGenealogiaDocumento_desc, and s_renderGenealogiaAscendente reads
' a_obj_itemsGenealogiaDocumento_asc, so those must be filled before they run. The remaining
' members filter catalog searchers, format and parse currency text with the document currency, and
' POST item ids to a synchronisation API.
Imports samm_logica.ItemDocumentoModels
Imports samm_logica.Inventarios
Imports samm_logica
Imports samm_logica.PuntoVenta
Imports capadatos
Imports System.Data
Imports samm_logica.Proyectos
Imports samm_logica.NominaModels
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_itemDocumento
    Inherits FormularioDocumento

    ''' <summary>
    ''' For each grid row, optionally sets a stock popup on the planned-quantity box, then always
    ''' sets visibility, onclick and icon colour of the row's genealogy button.
    ''' </summary>
    Private Sub s_ponerBocadillosDetalleItems()
        Dim lbl_id As Label
        Dim lbl_idBodega As Label
        Dim lbl_idCatalogo As Label
        Dim txt_item As TextBox
        Dim txt_cantidadPlaneado As TextBox
        Dim bti_genealogia As ImageButton
        Dim genealogiaDesc As GenealogiaItemDocumento
        Dim totalNivelesJerarquicos As Integer
        Dim cadena_tabla_ubicaciones As String = ""
        Dim cadena_bocadillo_genealogiaDescendente As String = ""
        Dim dtv_bodegas As DataView

        'Se capturan las bodegas y existencias en las cuales está disponible cada item
        If chb_mostrarUbicacionesExistencia.Checked Then
            ' A single query loads catalog/warehouse stock for every item of this document whose
            ' subtype affects inventory; each row below then reuses this DataView by changing
            ' RowFilter instead of querying again.
            dtv_bodegas = New DataView(samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & Me.a_int_idDocumento & ")", "1", "id_catalogo,id_bodega,gen_bodega_bodega as bodega, existencia, disponible, reservado, enOrdenes", web.f_str_empresaActual("cat_catalogo_bodega")))
        Else
            ' Left as Nothing when the checkbox is off; the loop only touches it under the same
            ' checkbox test.
            dtv_bodegas = Nothing
        End If


        For Each dataRowView_grd_itemDocumento As GridViewRow In grd_itemDocumento.Rows
            txt_cantidadPlaneado = dataRowView_grd_itemDocumento.FindControl("txt_cantidadPlaneado")
            lbl_id = dataRowView_grd_itemDocumento.FindControl("lbl_id")
            If Me.chb_mostrarUbicacionesExistencia.Checked Then
                lbl_idBodega = dataRowView_grd_itemDocumento.FindControl("lbl_idBodega")
                lbl_idCatalogo = dataRowView_grd_itemDocumento.FindControl("lbl_id_catalogo")
                ' Rows with catalog id 0 get no stock popup at all.
                If lbl_idCatalogo.Text <> 0 Then

                    'Siempre debe llegar la bodega en el datarowview ya que puede estar en cero
                    If CInt(lbl_idBodega.Text) = 0 Then
                        ' Warehouse 0 means the row has no specific warehouse, so every warehouse
                        ' holding the item is listed; otherwise only the matching one, e.g.
                        ' catalog 15 and warehouse 3 give "id_catalogo=15 and id_bodega=3".
                        dtv_bodegas.RowFilter = "id_catalogo=" & lbl_idCatalogo.Text
                    Else
                        dtv_bodegas.RowFilter = "id_catalogo=" & lbl_idCatalogo.Text & " and id_bodega=" & lbl_idBodega.Text
                    End If

                    cadena_tabla_ubicaciones = "<table>"

                    ' Header captions come from the resource file so the table follows the user's
                    ' language.
                    cadena_tabla_ubicaciones &= "<tr class=gri_titulo><td>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_id_bodega") & "</td><td>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_existencia") & "</td><td>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_disponible") & "</td><td>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_reservado") & "</td><td>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_enordenes") & "</td>"
                    cadena_tabla_ubicaciones &= "</tr>"

                    ' If the filter matches nothing, the table keeps only its header row.
                    For i As Int16 = 0 To dtv_bodegas.Count - 1
                        cadena_tabla_ubicaciones &= "<tr class=gri_item>"
                        ' The warehouse name is HTML-encoded as free text; the numeric stock
                        ' columns are concatenated as their default string form.
                        cadena_tabla_ubicaciones &= "<td>" & HttpUtility.HtmlEncode(dtv_bodegas.Item(i)("bodega").ToString()) & "</td>" & "<td>" & dtv_bodegas.Item(i)("existencia") & "</td>" & "<td>" & dtv_bodegas.Item(i)("disponible") & "</td>" & "<td>" & dtv_bodegas.Item(i)("reservado") & "</td>" & "<td>" & dtv_bodegas.Item(i)("enOrdenes") & "</td>"
                        cadena_tabla_ubicaciones &= "</tr>"
                    Next

                    cadena_tabla_ubicaciones &= "</table>"


                    ' The whole popup (close link, title, table) is JavaScript-string-encoded so
                    ' quotes in the HTML cannot end the single-quoted argument passed to
                    ' s_mostrarBocadillo.
                    txt_cantidadPlaneado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode("<div align=right><a href=# onclick=""ocultar_bocadillo(); return false;""><FONT COLOR=red><b>" & web.f_str_textoDesdeArchivoRecurso("res_botones", "cerrarBocadillo") & "</b></font></a></div><br><br><b>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_existencia") & "</b></br> " & cadena_tabla_ubicaciones) & "');"
                End If
            Else
                ' Clearing the handler removes a stock popup attached while the checkbox was on.
                txt_cantidadPlaneado.Attributes("onclick") = ""
            End If

            bti_genealogia = dataRowView_grd_itemDocumento.FindControl("bti_genealogia")
            txt_item = dataRowView_grd_itemDocumento.FindControl("txt_item")

            'Render ícono para genealogía descendente del ítem
            cadena_bocadillo_genealogiaDescendente = f_str_obtenerHTMLBocadilloGenealogia_desc(lbl_id.Text, txt_item.Text)
            ' An empty string from the helper means no descendant genealogy, so the button is
            ' hidden.
            bti_genealogia.Visible = Not String.IsNullOrWhiteSpace(cadena_bocadillo_genealogiaDescendente)
            bti_genealogia.Attributes("onclick") = cadena_bocadillo_genealogiaDescendente

            'Cambiar imagen si hay hijos en estados diferentes a "Nuevo"
            If bti_genealogia.Visible Then
                ' A visible button means the helper found an entry for this id, so First has a
                ' match here.
                genealogiaDesc = a_lst_itemsGenealogiaDocumento_desc.Where(Function(g) g.id_itemDocumento = lbl_id.Text).First
                totalNivelesJerarquicos = genealogiaDesc.genealogia.Count

                ' Green when every entry is in state CER, blue when every entry is NUE, orange for
                ' any mix; e.g. three entries with two CER and one NUE give orange.
                If genealogiaDesc.genealogia.Where(Function(item) item.id_estadoDocumento = "CER").Count = totalNivelesJerarquicos Then
                    bti_genealogia.ImageUrl = "~/images/iconos/genealogia_green.png"
                ElseIf genealogiaDesc.genealogia.Where(Function(item) item.id_estadoDocumento = "NUE").Count = totalNivelesJerarquicos Then
                    bti_genealogia.ImageUrl = "~/images/iconos/genealogia_blue.png"
                Else
                    bti_genealogia.ImageUrl = "~/images/iconos/genealogia_orange.png"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns "" when there is no genealogy, otherwise a ready "javascript:" onclick string whose
    ''' table indents each entry by its hierarchy level.
    ''' </summary>
    Private Function f_str_obtenerHTMLBocadilloGenealogia_desc(p_int_idItemDocumento As Integer, p_str_itemDocumentoNombre As String) As String
        Dim str_html As String
        Dim linkDocumento As String = web.f_str_sitioWeb & "/forms/doc/itemdocumento.aspx?d="
        Dim genealogiaDesc As GenealogiaItemDocumento
        Dim colSpan As Integer
        Dim contadorColumnas As Integer = 0
        Dim cadena_tabla_genealogia As String = ""

        'Recupera la genealogía de la lista en memoria que se calculó anteriormente
        genealogiaDesc = a_lst_itemsGenealogiaDocumento_desc.Where(Function(g) g.id_itemDocumento = p_int_idItemDocumento).FirstOrDefault

        ' A missing entry, a Nothing list or an empty list all yield "", which the caller uses to
        ' hide the button.
        If genealogiaDesc Is Nothing OrElse genealogiaDesc.genealogia Is Nothing OrElse Not genealogiaDesc.genealogia.Any Then
            Return ""
        End If

        'Título para bocadillo
        str_html = "<div align=right><a href=# onclick=""ocultar_bocadillo(); return false;""><font color=red><b>" & web.f_str_textoDesdeArchivoRecurso("res_botones", "cerrarBocadillo") & "</b></font></a></div><br><b>" &
            HttpUtility.HtmlEncode(p_str_itemDocumentoNombre) & " - " & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "genealogiaDescendenteItemDocumento") & "</b></br>"

        'Calcular total de niveles jerárquicos para saber cuántos td colspan=desc debe haber
        colSpan = genealogiaDesc.genealogia.Last().id_nivelJerarquico - 1

        'Headers
        cadena_tabla_genealogia = "<table><tr class=gri_titulo>"

        ' Headers come from the columns of the first entry's row table; columns starting with id_
        ' are hidden and the _withLink suffix is dropped from the shown name.
        For Each col As DataColumn In genealogiaDesc.genealogia.Item(0).datosAdicionales.Table.Columns
            If Not col.ColumnName.StartsWith("id_") Then
                ' Only the first visible header spans colSpan cells, so it sits over the indented
                ' name column.
                cadena_tabla_genealogia = cadena_tabla_genealogia & IIf(contadorColumnas = 0, "<td colspan=""" & colSpan & """>", "<td>") & HttpUtility.HtmlEncode(col.ColumnName.Replace("_withLink", "")) & "</td>"
                contadorColumnas = contadorColumnas + 1
            End If
        Next

        cadena_tabla_genealogia = cadena_tabla_genealogia & "</tr>"

        'Items (con estructura jerárquica)
        For Each item As DataItemsDocumento In genealogiaDesc.genealogia
            contadorColumnas = 0
            cadena_tabla_genealogia = cadena_tabla_genealogia & "<tr class=gri_item>"

            For Each col As DataColumn In item.datosAdicionales.Table.Columns
                If Not col.ColumnName.StartsWith("id_") Then
                    If contadorColumnas = 0 Then
                        'Primera columna (nombre de item) con estructura jerárquica
                        For i = 1 To item.id_nivelJerarquico - 2
                            cadena_tabla_genealogia = cadena_tabla_genealogia & "<td>></td>"
                        Next

                        cadena_tabla_genealogia = cadena_tabla_genealogia & "<td colspan=""" & (colSpan - item.id_nivelJerarquico + 2) & """>"
                    Else
                        cadena_tabla_genealogia = cadena_tabla_genealogia & "<td>"
                    End If

                    ' Columns whose names end in _withLink become links that open the entry's own
                    ' document in a new tab through the itemdocumento.aspx?d= address.
                    If Not col.ColumnName.EndsWith("_withLink") Then
                        cadena_tabla_genealogia = cadena_tabla_genealogia & HttpUtility.HtmlEncode(Convert.ToString(item.datosAdicionales.Item(col.ColumnName)))
                    Else
                        cadena_tabla_genealogia = cadena_tabla_genealogia & "<a href=""" & linkDocumento & item.id_documento & """ target=""_blank"">" & HttpUtility.HtmlEncode(Convert.ToString(item.datosAdicionales.Item(col.ColumnName))) & "</a>"
                    End If

                    cadena_tabla_genealogia = cadena_tabla_genealogia & "</td>"
                    contadorColumnas = contadorColumnas + 1
                End If
            Next

            cadena_tabla_genealogia = cadena_tabla_genealogia & "</tr>"

        Next

        cadena_tabla_genealogia = cadena_tabla_genealogia & "</table>"

        ' Wrapping the encoded HTML in a javascript: call lets the caller assign the result
        ' straight to onclick.
        str_html = "javascript:s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(str_html & cadena_tabla_genealogia) & "');"

        Return str_html
    End Function

    ''' <summary>
    ''' Renders the ascending genealogy as a flat table, without indentation, into
    ''' ltl_genealogia_asc inside a collapsible panel.
    ''' </summary>
    Private Sub s_renderGenealogiaAscendente()
        Dim linkDocumento As String = web.f_str_sitioWeb & "/forms/doc/itemdocumento.aspx?d="
        Dim cadena_tabla_genealogia As String

        'Verificar existencia de genealogía
        If a_obj_itemsGenealogiaDocumento_asc?.genealogia Is Nothing OrElse Not a_obj_itemsGenealogiaDocumento_asc.genealogia.Any Then
            pnl_genealogia_asc.Visible = False
            lbl_genealogia.Visible = False
            imb_ext_genAsc.Visible = False
            Return
        End If

        'Headers
        cadena_tabla_genealogia = "<table><tr class=gri_titulo>"

        ' Headers follow the same rule as the descendant table: id_ columns hidden, _withLink
        ' suffix removed.
        For Each col As DataColumn In a_obj_itemsGenealogiaDocumento_asc.genealogia.Item(0).datosAdicionales.Table.Columns
            If Not col.ColumnName.StartsWith("id_") Then
                cadena_tabla_genealogia = cadena_tabla_genealogia & "<td>" & HttpUtility.HtmlEncode(col.ColumnName.Replace("_withLink", "")) & "</td>"
            End If
        Next

        cadena_tabla_genealogia = cadena_tabla_genealogia & "</tr>"

        'Items (con estructura jerárquica)
        For Each item As DataItemsDocumento In a_obj_itemsGenealogiaDocumento_asc.genealogia
            cadena_tabla_genealogia = cadena_tabla_genealogia & "<tr class=gri_item>"

            For Each col As DataColumn In item.datosAdicionales.Table.Columns
                If Not col.ColumnName.StartsWith("id_") Then
                    cadena_tabla_genealogia = cadena_tabla_genealogia & "<td>"

                    If Not col.ColumnName.EndsWith("_withLink") Then
                        cadena_tabla_genealogia = cadena_tabla_genealogia & HttpUtility.HtmlEncode(Convert.ToString(item.datosAdicionales.Item(col.ColumnName)))
                    Else
                        ' Same link rule as the descendant table, pointing to the entry's
                        ' document.
                        cadena_tabla_genealogia = cadena_tabla_genealogia & "<a href='" & linkDocumento & item.id_documento & "' target='_blank'>" & HttpUtility.HtmlEncode(Convert.ToString(item.datosAdicionales.Item(col.ColumnName))) & "</a>"
                    End If

                    cadena_tabla_genealogia = cadena_tabla_genealogia & "</td>"
                End If
            Next

            cadena_tabla_genealogia = cadena_tabla_genealogia & "</tr>"
        Next

        cadena_tabla_genealogia = cadena_tabla_genealogia & "</table>"
        ltl_genealogia_asc.Text = cadena_tabla_genealogia

        ' The panel title also serves as the collapsed caption, while the expanded caption is just
        ' "-".
        pnl_genealogia_asc.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "genealogiaAscendenteItemDocumento")
        clp_genealogia_asc.ExpandedText = "-"
        clp_genealogia_asc.CollapsedText = pnl_genealogia_asc.GroupingText
    End Sub

    ''' <summary>
    ''' Clears the temporary filter of all six catalog searchers, then, for a family above 0, sets
    ''' each one with its own column name, e.g. family 7 gives "id_familia=7" for the general
    ''' searcher and "cat_catalogo_equipo_id_familia=7" for equipment; every searcher is rebound
    ''' either way.
    ''' </summary>
    Protected Sub bus_familia_seleccionar(sender As Object, e As EventArgs) Handles bus_familia.seleccionar
        bus_catalogo.a_str_filtroTemporal = ""
        bus_catalogo_actividad.a_str_filtroTemporal = ""
        bus_catalogo_equipo.a_str_filtroTemporal = ""
        bus_catalogo_otro.a_str_filtroTemporal = ""
        bus_catalogo_producto.a_str_filtroTemporal = ""
        bus_catalogo_repuesto.a_str_filtroTemporal = ""
        If bus_familia.ValorSeleccionado > 0 Then
            bus_catalogo.a_str_filtroTemporal = "id_familia=" & bus_familia.ValorSeleccionado
            bus_catalogo_actividad.a_str_filtroTemporal = "cat_catalogo_actividad_id_familia=" & bus_familia.ValorSeleccionado
            bus_catalogo_equipo.a_str_filtroTemporal = "cat_catalogo_equipo_id_familia=" & bus_familia.ValorSeleccionado
            bus_catalogo_otro.a_str_filtroTemporal = "cat_catalogo_otro_id_familia=" & bus_familia.ValorSeleccionado
            bus_catalogo_producto.a_str_filtroTemporal = "cat_catalogo_producto_id_familia=" & bus_familia.ValorSeleccionado
            bus_catalogo_repuesto.a_str_filtroTemporal = "cat_catalogo_repuesto_id_familia=" & bus_familia.ValorSeleccionado
        End If
        bus_catalogo.s_enlazar()
        bus_catalogo_actividad.s_enlazar()
        bus_catalogo_equipo.s_enlazar()
        bus_catalogo_otro.s_enlazar()
        bus_catalogo_producto.s_enlazar()
        bus_catalogo_repuesto.s_enlazar()
    End Sub

    Protected Sub bti_disponibles_Click(sender As Object, e As ImageClickEventArgs) Handles bti_disponibles.Click
        ' Opens the available-equipment popup control, passing the current document id as text.
        s_propiedadesPopup("alq/pop_consultaDisponibles.ascx", web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "equiposdisponibles"), CStr(a_int_idDocumento))
    End Sub

    ''' <summary>
    ''' Función que retorna un valor entero de la relación de un idDocumento con su tipo de documento.
    ''' Si el documento padre tiene relación con su idTipo y es alquiler, entonces retorna su Id de lo contrario retorna 0.
    ''' </summary>
    ''' <returns>Retorna un valor numérico del documento que lo relaciona.</returns>
    Private Function f_int_esAlquilerelDocumentoPadre() As Integer


        ' Loads the document whose id is held in m_obj_documento.a_int_id_documento, with -1 as
        ' second argument.
        Dim obj_documento As New samm_datos.doc_documento(m_obj_documento.a_int_id_documento, -1)

        ' Returns that document's id only when it loaded with an id above 0, is of type L and the
        ' current form type is M or N; every other case gives 0.
        If obj_documento.a_int_id > 0 Then
            If obj_documento.a_int_id_tipodocumento = samm_logica.enu_tipoDocumento.L Then
                If m_enu_tipoDocumento = samm_logica.enu_tipoDocumento.M Or m_enu_tipoDocumento = samm_logica.enu_tipoDocumento.N Then
                    Return (obj_documento.a_int_id)
                End If
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' When the checkbox is checked, widens the searcher's current filter with an OR so catalog
    ''' items of the serviciosProyecto subtype also appear; an empty filter becomes just that
    ''' clause.
    ''' </summary>
    Private Sub s_filtrartarifas()
        Dim filtro As String
        filtro = bus_catalogo.a_str_filtroTemporal
        If (chk_filtraTarifas.Checked) Then
            If (filtro = "") Then
                filtro = "id in(select id from cat_catalogo where id_subtipocatalogo in(" & CatalogoModels.enu_cat_catalogoSubtipo.serviciosProyecto & " ))"
            Else
                ' The outer parentheses keep the OR grouped as one condition.
                filtro = "( " & filtro & " or id in(select id from cat_catalogo where id_subtipocatalogo in(" & CatalogoModels.enu_cat_catalogoSubtipo.serviciosProyecto & " )))"
            End If
        End If
        bus_catalogo.a_str_filtroTemporal = filtro
        bus_catalogo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Formats with FormatCurrency in the current culture, then swaps the culture's currency symbol
    ''' for the document currency abbreviation; e.g. "1234.5" with 2 digits in a culture using "$",
    ''' "," and "." becomes "$1,234.50" and then "USD1,234.50" for abbreviation USD.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, p_int_numero_digitos As Integer) As String
        Dim str_valorMoneda As String = a_str_valor
        'Si el valor no contiene la abreviatura, agregamos el fomarto
        'Sino, lo formateamos para que no quede el número con dos formatos.
        If Not a_str_valor.Contains(a_obj_moneda.a_str_abreviatura) Then
            str_valorMoneda = FormatCurrency(a_str_valor, p_int_numero_digitos).Replace(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencySymbol, a_obj_moneda.a_str_abreviatura)
        Else
            ' A value that already carries the abbreviation is first reduced to a bare number, so
            ' the result does not hold two currency formats.
            str_valorMoneda = FormatCurrency(f_str_QuitarformatoMoneda(a_str_valor), p_int_numero_digitos).Replace(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencySymbol, a_obj_moneda.a_str_abreviatura)
        End If
        Return str_valorMoneda
    End Function

    ''' <summary>
    ''' Strips spaces and the currency abbreviation, then keeps the first number found using the
    ''' culture's currency separators; e.g. "USD 1,234.50" gives "1,234.50", and the group
    ''' separators stay in the result.
    ''' </summary>
    Private Function f_str_QuitarformatoMoneda(ByRef p_str_valor As String) As String
        ' elimina espacios 
        Dim numero = p_str_valor.Replace(" ", String.Empty)

        ' quita abreviatura de la moneda
        If Not String.IsNullOrEmpty(a_obj_moneda.a_str_abreviatura) Then
            ' The whole string is lower-cased so the abbreviation is removed whatever its case.
            numero = numero.ToLower.Replace(a_obj_moneda.a_str_abreviatura.ToLower, String.Empty)
        End If

        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Dim nfi = culture.NumberFormat

        ' Separators are escaped because characters such as "." have special meaning in a regular
        ' expression.
        Dim gs = Text.RegularExpressions.Regex.Escape(nfi.CurrencyGroupSeparator)
        Dim ds = Text.RegularExpressions.Regex.Escape(nfi.CurrencyDecimalSeparator)

        ' Matches an optional minus, digits, any groups of exactly three digits after the group
        ' separator, and an optional decimal part.
        Dim p = "-?\d+(?:" & gs & "\d{3})*(?:" & ds & "\d+)?"

        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(numero, p)

        If m.Success Then
            ' A negative amount shown in parentheses keeps its sign.
            numero = If(numero.Contains("(") AndAlso Not m.Value.StartsWith("-"), "-" & m.Value, m.Value)
        Else
            ' Text with no digits becomes "0".
            numero = "0"
        End If

        Return numero
    End Function

    ''' <summary>
    ''' Shows the model dropdown and the tempario searcher when the selected catalog type contains
    ''' "4", then registers InitItemsSuperiores to run on the client after every load, postbacks
    ''' included.
    ''' </summary>
    Protected Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        ' Contains is a substring test, so a value such as "14" also matches.
        If drp_tipoCatalogo.SelectedValue.Contains("4") Then
            drp_modelos.Visible = True
            lbl_modelo.Visible = True
            lbl_tempario.Visible = True
            lbl_catalogo.Visible = False
            bus_tempario.Visible = True
        Else
            drp_modelos.Visible = False
            lbl_modelo.Visible = False
        End If

        '' Registro de funcion para que se ejecute al terminar de cargar la pagina.
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "InitItemsSuperiores();", True)
    End Sub

    ''' <summary>
    ''' Returns True when there is nothing to synchronise or the POST succeeds, and False only after
    ''' an exception, with p_str_rta holding the failure text.
    ''' </summary>
    Private Function f_bol_consumirSincronizador(p_arr_idsItemDocumento As ArrayList, ByRef p_str_rta As String) As Boolean

        ''Se busca el punto de integración getcatalogobodega para el codigo de tenant 01
        Dim dtt_syn_puntoIntegracion As DataTable = samm_datos.syn_puntoIntegracion.f_dttsyn_puntoIntegraciones("puntoIntegracion_codigo = 'getcatalogobodega'", "", "id", "01")

        ''El punto de integración no existe
        If dtt_syn_puntoIntegracion.Rows.Count = 0 Then
            ' With no integration point configured, it counts as success and p_str_rta is left
            ' untouched.
            Return True
        End If

        ''Sólo obtenemos el id punto de integración y siempre obtenemos el rowIndex = 0
        Dim idPuntoIntegracion As Integer

        If dtt_syn_puntoIntegracion.Rows.Count > 0 Then
            idPuntoIntegracion = dtt_syn_puntoIntegracion.Rows(0)("id")
        End If

        ''Para esta pare no se usa un JsonResult del método js_Get sino que se instancia sólo la ruta hacia el API
        Dim baseUrl As String = ""
        Try
            ' The "urlAPI" setting has "api/syn/sincronizar" appended directly, so it must end
            ' with a slash; a missing key makes the reader throw, which is also treated as nothing
            ' to do.
            baseUrl = New System.Configuration.AppSettingsReader().GetValue("urlAPI", GetType(String)) & "api/syn/sincronizar"
        Catch ex As Exception
            Return True
        End Try

        ''Se arma el BodySamm
        Dim bodySamm As String = f_str_bodySammApi(p_arr_idsItemDocumento, idPuntoIntegracion)
        Dim client As System.Net.WebClient = New Net.WebClient
        Try

            client.Headers("content-type") = "application/json; charset=utf-8"
            ' Basic credentials use the fixed user "token@itemDocumento" with the current session
            ' id as password, encoded with Encoding.Default.
            client.Headers("authorization") = "Basic " + Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@itemDocumento:" + System.Web.HttpContext.Current.Session.SessionID))

            Dim byteBodySamm As Byte() = System.Text.Encoding.UTF8.GetBytes(bodySamm)
            ' UploadData throws WebException for non-success HTTP statuses, which the handler
            ' below turns into a message.
            Dim responseByte As Byte() = client.UploadData(baseUrl, "POST", byteBodySamm)
            ' The response is decoded as UTF-8.
            Dim responseBody As String = System.Text.Encoding.UTF8.GetString(responseByte)
            p_str_rta = responseBody
            client.Dispose()
            Return True


        Catch ex As Net.WebException
            ' When the server answered, the message carries the status code, the response body and
            ' the request body; otherwise only the exception text and the request body.
            If ex.Response IsNot Nothing Then
                Dim httResponse As Net.HttpWebResponse = ex.Response
                Dim rawResponse As IO.StreamReader = New IO.StreamReader(httResponse.GetResponseStream)
                Dim bodyResponse As String = rawResponse.ReadToEnd()
                Dim rta = "mensaje: " & ex.Message & "; statusCode: " & httResponse.StatusCode & "; bodyResponse: " & bodyResponse & "; bodyRequest: " & bodySamm
                rawResponse.Close()
                httResponse.Close()
                p_str_rta = "Fallo al consumir " + baseUrl + "|" + rta
            Else
                p_str_rta = "Fallo al consumir " + baseUrl + "|" + ex.Message + "; bodyRequest: " + bodySamm
            End If

        Catch ex2 As Exception
            ' Any other exception, for example while setting the headers, is reported with the
            ' "Fallo al armar consumo" prefix.
            p_str_rta = "Fallo al armar consumo " + baseUrl + "|" + ex2.Message + "; bodyRequest: " + bodySamm
        Finally
            client.Dispose()
        End Try

        Return False
    End Function

End Class
End Namespace
