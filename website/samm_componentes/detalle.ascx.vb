' Renders a document's line items in a GridView, nested so that each item's children follow it
' with deeper indentation, with money and quantity values turned into display strings. s_enlazar
' loads the document and its subtype, then s_enlazarDetalle reads the items and has the recursive
' s_estructuraItemDocumento build the string table m_dtt_tableFinal. After binding, it adds to
' each row a popup listing the parent and suggested-from documents. s_mostrarCheck then fills the
' column-chooser checklist and applies the columns saved as a per-page user preference.
' s_permisoVerCostosYValores runs last, so the role permissions always decide whether the cost and
' value columns can be seen. The grid column index is the checklist value plus one, and the
' methods and event handlers share the document, the currency in ViewState and the final table.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports web = website.samm_web.web

Namespace samm_componentes

    Partial Class controles_doc_inc_detalle
        Inherits Componente

        ''' <summary>
        ''' Flattened, display-ready copy of the items, with every column typed as String so that
        ''' formatted amounts fit. It is filled by s_estructuraItemDocumento and is the grid's data
        ''' source. Grid rows are matched to its rows by position.
        ''' </summary>
        Private m_dtt_tableFinal As DataTable

        ''' <summary>
        ''' Document being shown. The footer totals and the permission checks read it, so it must be
        ''' loaded before binding and before s_permisoVerCostosYValores runs.
        ''' </summary>
        Private m_obj_documento As capadatos.samm_datos.doc_documento

        ''' <summary>
        ''' Grid column indices 5 to 8. These are the same columns that s_permisoVerCostosYValores
        ''' hides when the value or cost permission is missing.
        ''' </summary>
        Private Const INT_COLUMNA_VALORPLA As Integer = 5
        Private Const INT_COLUMNA_VALOREJE As Integer = 6
        Private Const INT_COLUMNA_COSTOPLA As Integer = 7
        Private Const INT_COLUMNA_COSTOEJE As Integer = 8
        ''' <summary>
        ''' Subtype of the document. Its flags decide whether the incoterm (3) and auxiliary
        ''' quantity (17) options and columns exist.
        ''' </summary>
        Private t_obj_subTipoDocumento As capadatos.samm_datos.doc_subtipoDocumento

        ''' <summary>
        ''' Kept in ViewState so it survives postbacks. Before any value is stored, CInt of the
        ''' missing entry yields 0.
        ''' </summary>
        Private Property m_int_ingresos As Integer
            Set(value As Integer)
                Me.ViewState("m_int_ingresos") = value
            End Set
            Get
                Return CInt(Me.ViewState("m_int_ingresos"))
            End Get
        End Property

        ''' <summary>
        ''' Currency of the document, kept in ViewState. It is reset for each item row and for the
        ''' footer, and both formatting helpers read its abbreviation, so it must be set before
        ''' either is called.
        ''' </summary>
        Private Property a_obj_moneda() As capadatos.samm_datos.gen_moneda

            Get
                Return DirectCast(Me.ViewState("a_obj_moneda"), capadatos.samm_datos.gen_moneda)
            End Get

            Set(p_val As capadatos.samm_datos.gen_moneda)
                Me.ViewState("a_obj_moneda") = p_val
            End Set
        End Property

        ''' <summary>
        ''' Formats a value as currency and swaps the culture's currency symbol for the document
        ''' currency's abbreviation. For example, with symbol "$", abbreviation "USD" and 2 digits,
        ''' "1234.5" becomes "$1,234.50" and then "USD1,234.50". If the value already holds the
        ''' abbreviation, that is stripped first so it can be parsed again.
        ''' </summary>
        Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, p_int_numero_digitos As Integer) As String
            Dim l_str_valorFinal = a_str_valor
            If Not a_str_valor.Contains(a_obj_moneda.a_str_abreviatura) Then
                l_str_valorFinal = FormatCurrency(a_str_valor, p_int_numero_digitos).Replace(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencySymbol, a_obj_moneda.a_str_abreviatura)
            Else
                l_str_valorFinal = FormatCurrency(f_str_QuitarformatoMoneda(a_str_valor), p_int_numero_digitos).Replace(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencySymbol, a_obj_moneda.a_str_abreviatura)
            End If
            Return l_str_valorFinal
        End Function

        ''' <summary>
        ''' Strips the currency marker from formatted text. A "$" is removed wherever it appears.
        ''' Otherwise the currency abbreviation followed by one space is removed, so "USD 10.00"
        ''' gives "10.00" but "USD10.00" is left as is. Any exception leaves the result empty.
        ''' </summary>
        Private Function f_str_QuitarformatoMoneda(ByRef a_str_valor As String) As String
            Dim l_str_valorFinal = ""
            Try
                If InStr(a_str_valor, "$") > 0 Then
                    l_str_valorFinal = a_str_valor.Replace("$", "")
                Else
                    l_str_valorFinal = a_str_valor.Replace(a_obj_moneda.a_str_abreviatura & " ", "")
                End If
            Catch ex As Exception

            End Try
            Return l_str_valorFinal
        End Function

        ''' <summary>
        ''' Entry point for binding. The base call sets a_int_idRegistro, which every later step
        ''' uses as the document id.
        ''' </summary>
        Public Overrides Sub s_enlazar(p_id As Integer)
            MyBase.s_enlazar(p_id)

            ' Column 0 shows the item order. Its header uses the same resource text as checklist
            ' option -1.
            grd_items.Columns(0).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_orden")

            ' With no positive record id, nothing is loaded and the grid stays unbound.
            If a_int_idRegistro > 0 Then
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
                t_obj_subTipoDocumento = New capadatos.samm_datos.doc_subtipoDocumento(m_obj_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual)
                s_enlazarDetalle()
            End If
        End Sub

        ''' <summary>
        ''' Loads the items of the current document, adds two helper sort columns, builds the nested
        ''' display table, binds it and adds the per-row document popups. It finishes by applying
        ''' permissions and the column preferences.
        ''' </summary>
        Private Sub s_enlazarDetalle()

            'Ordenar Grilla
            Dim t_dtt_items = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idRegistro, "id,cat_catalogo_codigoInventario", "id," &
                                                                                             "doc_incoterm_incoterm," &
                                                                                             "cat_catalogo_catalogo_codigo," &
                                                                                             "id_catalogo," &
                                                                                             "id_itemDocumento_superior," &
                                                                                             "cat_catalogo_codigoInventario," &
                                                                                             "itemDocumento," &
                                                                                             "detalle," &
                                                                                             "cantidadPlaneado," &
                                                                                             "cantidadEjecutado," &
                                                                                             "totalPlaneado," &
                                                                                             "totalEjecutado," &
                                                                                             "costoPlaneado," &
                                                                                             "costoEjecutado," &
                                                                                             "IVAplaneado, " &
                                                                                             "dtoplaneado, " &
                                                                                             "VALORUNITARIOplaneado, " &
                                                                                             "SUBTOTALplaneado, " &
                                                                                             "COSTOejecutado, " &
                                                                                             "subtotalPlaneado," &
                                                                                             "subtotalEjecutado,dtoPlaneado ," &
                                                                                             "dtoEjecutado," &
                                                                                             "ivaPlaneado," &
                                                                                             "ivaEjecutado," &
                                                                                             "doc_itemDocumento_padre_id_documento," &
                                                                                             "id_documento," &
                                                                                             "cantAuxiliar," &
                                                                                             "orden",
                                                                                             web.f_str_empresaActual("doc_itemdocumento"))

            ' ordenActual keeps the load position as a final tie-breaker. ordenSinPrioridad puts
            ' items without an explicit order after the ordered ones.
            If Not t_dtt_items.Columns.Contains("ordenActual") Then
                t_dtt_items.Columns.Add("ordenActual", GetType(Integer))
            End If

            If Not t_dtt_items.Columns.Contains("ordenSinPrioridad") Then
                t_dtt_items.Columns.Add("ordenSinPrioridad", GetType(Integer))
            End If

            Dim l_int_contador As Integer = 0
            ' Example: items loaded with orden 2, empty and 1 get ordenActual 0, 1, 2 and
            ' ordenSinPrioridad 0, 1, 0. Sorted by ordenSinPrioridad, orden, ordenActual, this
            ' gives the item with 1, then 2, then the empty one.
            For Each l_dtr_item As DataRow In t_dtt_items.Rows
                l_dtr_item("ordenActual") = l_int_contador

                If IsDBNull(l_dtr_item("orden")) OrElse
                    l_dtr_item("orden").ToString.Trim = "" OrElse
                    CInt(l_dtr_item("orden")) <= 0 Then
                    l_dtr_item("ordenSinPrioridad") = 1
                Else
                    l_dtr_item("ordenSinPrioridad") = 0
                End If

                l_int_contador += 1
            Next

            ' The helper sort columns are left out of the final table. Every other column becomes
            ' a String so it can hold formatted text.
            m_dtt_tableFinal = New DataTable
            m_dtt_tableFinal.TableName = t_dtt_items.TableName

            For Each t_dtc_column As DataColumn In t_dtt_items.Columns
                If t_dtc_column.ColumnName = "ordenActual" = False Then
                    If t_dtc_column.ColumnName = "ordenSinPrioridad" = False Then
                        m_dtt_tableFinal.Columns.Add(t_dtc_column.ColumnName, GetType(String))
                    End If
                End If
            Next

            ' Starts the recursion at the top level, where items have id_itemDocumento_superior
            ' equal to 0, with no indentation.
            s_estructuraItemDocumento(t_dtt_items, 0, "")

            grd_items.DataSource = m_dtt_tableFinal
            grd_items.DataBind()

            ' Grid rows are walked in step with m_dtt_tableFinal rows, so the grid must render
            ' rows in the same order as the table.
            If t_dtt_items.Rows.Count > 0 Then
                Dim l_int_contador_i As Integer = 0
                For Each t_gvr_fila As GridViewRow In grd_items.Rows
                    Dim l_lbl_documentoSugerido As Label
                    Dim l_str_padres As String = ""
                    Dim l_str_sugerido As String = ""
                    ' Finds the source row by id. Every final row was copied from t_dtt_items, so
                    ' Select returns at least one row.
                    Dim l_dtr_itemFila As DataRow = t_dtt_items.Select("id=" & m_dtt_tableFinal.Rows(l_int_contador_i)("id").ToString)(0)

                    ' When the item came from another document, builds a link to that document's
                    ' form page. The page is named by its document type code, and the link text is
                    ' its prefix and number.
                    If l_dtr_itemFila("doc_itemDocumento_padre_id_documento") > 0 Then
                        Dim t_obj_padre As New capadatos.samm_datos.doc_documento(l_dtr_itemFila("doc_itemDocumento_padre_id_documento"), web.f_int_usuarioActual)

                        If t_obj_padre.a_int_id_tipodocumento > 0 Then
                            Dim t_obj_tipoDocumento As New capadatos.samm_datos.doc_tipoDocumento(t_obj_padre.a_int_id_tipodocumento, -1)

                            Dim l_str_codigoTipoDocumento = t_obj_tipoDocumento.a_str_tipoDocumento_codigo
                            l_str_padres += "<a href=""../../forms/doc/" + l_str_codigoTipoDocumento + ".aspx?id=" + t_obj_padre.a_int_id.ToString + """ target=""_blank"">" +
                                 New capadatos.samm_datos.doc_documento(t_obj_padre.a_int_id, -1).a_str_prefijo + " - " +
                                 New capadatos.samm_datos.doc_documento(t_obj_padre.a_int_id, -1).a_int_documento_numero.ToString + "</a><br />"
                        End If
                    End If

                    ' Looks for active pending-document links on this item. Only the first one
                    ' found is shown as the suggested-from document.
                    If l_dtr_itemFila("id_documento") > 0 Then
                        Dim t_dt_documentosugerido As DataTable
                        t_dt_documentosugerido = capadatos.samm_datos.doc_pendienteDocumento_doc_itemDocumento.f_dttdoc_pendienteDocumento_doc_itemDocumentos("active = 1 and id_itemDocumento = " & l_dtr_itemFila("id"), "", "", web.f_str_empresaActual)

                        If t_dt_documentosugerido.Rows.Count > 0 Then
                            Dim t_obj_sugeridoDesde As capadatos.samm_datos.doc_documento
                            Dim l_int_documentosugerido As Integer = CInt(t_dt_documentosugerido.Rows(0)("doc_pendienteDocumento_id_documento"))
                            t_obj_sugeridoDesde = New capadatos.samm_datos.doc_documento(l_int_documentosugerido, web.f_int_usuarioActual)
                            If t_obj_sugeridoDesde.a_int_id_tipodocumento > 0 Then
                                Dim t_obj_tipoDocumentosugerido As New capadatos.samm_datos.doc_tipoDocumento(t_obj_sugeridoDesde.a_int_id_tipodocumento, -1)

                                Dim l_str_codigoTipoDocumentosugerido As String = t_obj_tipoDocumentosugerido.a_str_tipoDocumento_codigo
                                l_str_sugerido += "<a href=""../../forms/doc/" + l_str_codigoTipoDocumentosugerido + ".aspx?id=" + t_obj_sugeridoDesde.a_int_id.ToString + """ target=""_blank"">" +
                                 t_obj_sugeridoDesde.a_str_prefijo + " - " + t_obj_sugeridoDesde.a_int_documento_numero.ToString + "</a><br />"

                            End If
                        End If
                    End If

                    ' The popup receives the collected anchor markup as a string, built on the
                    ' client by s_mostrarBocadillo. A double-click hides it.
                    Dim l_lbl_usoDato As Label = t_gvr_fila.FindControl("lbl_uso_datos")
                    l_lbl_documentoSugerido = t_gvr_fila.FindControl("lbl_documentoOrigen")
                    l_lbl_documentoSugerido.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'Doc Padre:" + l_str_padres + " <br> Sugerido de: " + l_str_sugerido + " ')"
                    l_lbl_documentoSugerido.Attributes.Item("ondblclick") = "javascript:ocultar_bocadillo();"
                    l_int_contador_i += 1
                Next
            End If


            ' Permissions run before the checklist setup. s_mostrarCheck applies them again after
            ' changing column visibility.
            s_permisoVerCostosYValores()
            s_mostrarCheck()
        End Sub

        ''' <summary>
        ''' Rebuilds the column-chooser checklist and sets which grid columns are visible from the
        ''' saved preference. With no preference saved, every listed column is shown. The document
        ''' and subtype are reloaded here because the method also runs on the accept-button
        ''' postback, where fields set by s_enlazar in an earlier request are gone.
        ''' </summary>
        Private Sub s_mostrarCheck()

            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
            t_obj_subTipoDocumento = New capadatos.samm_datos.doc_subtipoDocumento(m_obj_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual)

            chbValores.Items.Clear()
            Dim l_item As ListItem

            Dim l_obj_seguridad = New samm_logica.Seguridad
            l_obj_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
            ' Each option's value is its grid column index minus one, so -1 maps to column 0 and
            ' 17 maps to column 18.
            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_orden"), -1)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_reemplazo_cat_catalogo_repuesto_1_codigoInventario"), 0)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_catalogo_codigo"), 1)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_itemdocumento"), 2)
            chbValores.Items.Add(l_item)

            ' Options 3 and 17 are added only when the subtype enables them. The visibility loops
            ' below check the same flags again, because a saved preference may still name those
            ' options.
            If t_obj_subTipoDocumento.a_bol_verIncoterm Then
                l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_incoterm_incoterm"), 3)
                chbValores.Items.Add(l_item)
            End If

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadplaneado"), 4)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadejecutado"), 5)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalplaneado"), 6)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalejecutado"), 7)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoplaneado"), 8)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoejecutado"), 9)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaplaneado"), 10)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaejecutado"), 11)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalplaneado"), 12)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalejecutado"), 13)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_descuentoplaneado"), 14)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_descuentoejecutado"), 15)
            chbValores.Items.Add(l_item)

            l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_evento_catalogo_valorunitario"), 16)
            chbValores.Items.Add(l_item)

            If t_obj_subTipoDocumento.a_bol_cantidadAuxiliar Then
                l_item = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar"), 17)
                chbValores.Items.Add(l_item)
            End If

            ' Items are found by value, matching grid columns value + 1 as hidden in s_permisoVerCostosYValores.
            If l_obj_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, samm_logica.enu_tipoDocumento), "verValores") Then
                ' FindByValue expects options 4 to 7 to exist. They are added unconditionally
                ' above.
                chbValores.Items.FindByValue("4").Attributes.Add("style", "display:block")
                chbValores.Items.FindByValue("5").Attributes.Add("style", "display:block")
            Else
                chbValores.Items.FindByValue("4").Attributes.Add("style", "display:none")
                chbValores.Items.FindByValue("5").Attributes.Add("style", "display:none")
            End If

            If l_obj_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, samm_logica.enu_tipoDocumento), "verCosto") Then
                chbValores.Items.FindByValue("6").Attributes.Add("style", "display:block")
                chbValores.Items.FindByValue("7").Attributes.Add("style", "display:block")
            Else
                chbValores.Items.FindByValue("6").Attributes.Add("style", "display:none")
                chbValores.Items.FindByValue("7").Attributes.Add("style", "display:none")
            End If

            ' The preference key is "detalle_" plus the page file name without its extension. For
            ' example, a path ending in "abc.aspx" gives the key "detalle_abc".
            Dim l_str_url_a_dividir() As String
            l_str_url_a_dividir = HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)
            Dim l_str_url_final() As String
            l_str_url_final = l_str_url_a_dividir(l_str_url_a_dividir.Length - 1).Split("."c)
            Dim l_str_preferencias() As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.detalle.ToString & "_" & l_str_url_final(0)).Split(","c)
            Dim l_int_columna As Integer

            ' Every column starts hidden. Only the columns named by the preference, or all listed
            ' options when there is none, are shown again.
            For i = 0 To grd_items.Columns.Count - 1
                grd_items.Columns(i).Visible = False
            Next

            Dim l_int_pos As Integer = 0
            ' The saved value has a leading comma, for example ",-1,0,4". Splitting it gives an
            ' empty first entry, which is skipped, and then "-1", "0" and "4", which show columns
            ' 0, 1 and 5 and tick those options.
            For Each l_str_pref As String In l_str_preferencias
                If l_str_pref <> "" Then
                    For Each item As ListItem In chbValores.Items
                        If item.Value = l_str_pref Then
                            item.Selected = True
                        End If
                    Next
                    l_int_columna = CInt(l_str_pref) + 1
                    grd_items.Columns(l_int_columna).Visible = True
                    l_int_pos = l_int_pos + 1

                    ' A saved 3 or 17 is shown only while the subtype still enables that column,
                    ' so disabling the flag hides it even if the preference names it.
                    If CDbl(l_str_pref) = 3.0 Then
                        If t_obj_subTipoDocumento.a_bol_verIncoterm Then
                            grd_items.Columns(l_int_columna).Visible = True
                        Else
                            grd_items.Columns(l_int_columna).Visible = False
                        End If
                    ElseIf CDbl(l_str_pref) = 17.0 Then
                        If t_obj_subTipoDocumento.a_bol_cantidadAuxiliar Then
                            grd_items.Columns(l_int_columna).Visible = True
                        Else
                            grd_items.Columns(l_int_columna).Visible = False
                        End If
                    End If
                End If
            Next
            ' No usable preference entries were found, so every option in the checklist is ticked
            ' and its column is shown. The subtype flags still control 3 and 17.
            If l_int_pos = 0 Then
                For Each l_pref As ListItem In chbValores.Items

                    Dim l_col As Integer = CInt(l_pref.Value) + 1

                    If CDbl(l_pref.Value) = 3.0 Then
                        If t_obj_subTipoDocumento.a_bol_verIncoterm Then
                            grd_items.Columns(l_col).Visible = True
                        Else
                            grd_items.Columns(l_col).Visible = False
                        End If
                    ElseIf CDbl(l_pref.Value) = 17.0 Then
                        If t_obj_subTipoDocumento.a_bol_cantidadAuxiliar Then
                            grd_items.Columns(l_col).Visible = True
                        Else
                            grd_items.Columns(l_col).Visible = False
                        End If
                    Else
                        grd_items.Columns(l_col).Visible = True
                    End If

                    l_pref.Selected = True
                Next
                ' Column 19 is always shown whatever the selection. In this path the last column
                ' is left as the hiding loop set it.
                grd_items.Columns(19).Visible = True
                ' Runs again after the columns were shown, so the permission checks can override
                ' the preference and hide cost and value columns.
                s_permisoVerCostosYValores()
                Exit Sub
            End If
            ' When a preference exists, the last column and column 19 are always shown in addition
            ' to the chosen ones.
            grd_items.Columns(grd_items.Columns.Count - 1).Visible = True
            grd_items.Columns(19).Visible = True
            s_permisoVerCostosYValores()
        End Sub

        ''' <summary>
        ''' Appends to m_dtt_tableFinal the direct children of p_int_idSuperior in sort order. After
        ''' each item it recurses for that item's own children with three more spaces of padding, so
        ''' a parent A with a child B gives rows "A" and "   B". The recursion depth equals the
        ''' nesting depth of the items.
        ''' </summary>
        Private Sub s_estructuraItemDocumento(p_dtt_items As DataTable, p_int_idSuperior As Integer, p_str_tab As String)
            Dim l_dtv_items As New DataView(p_dtt_items, "id_itemDocumento_superior=" & p_int_idSuperior, "ordenSinPrioridad,orden,ordenActual", DataViewRowState.CurrentRows)
            Dim l_dtt_tableItemOrden As DataTable = l_dtv_items.ToTable
            Dim l_dtr_fila As DataRow

            ' Amount decimals come from the current culture's currency digits. Quantity decimals
            ' come from the general decimalesCant configuration row.
            Dim l_int_decimales As Integer = CInt(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            For Each l_dtr_item As DataRow In l_dtt_tableItemOrden.Rows
                l_dtr_fila = m_dtt_tableFinal.NewRow()

                Dim contador As Integer = 0
                Dim l_obj_documento As capadatos.samm_datos.doc_documento
                ' The document and its currency are reloaded for every row. a_obj_moneda must be
                ' set here because the formatting helpers below read its abbreviation.
                l_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
                a_obj_moneda = New capadatos.samm_datos.gen_moneda(l_obj_documento.a_int_id_moneda, web.f_int_usuarioActual)

                Dim l_dtt_config As DataTable
                Dim l_int_decimalesCantidad As Integer = 0
                l_dtt_config = capadatos.samm_datos.gen_config.f_dttgen_configes(" config='" & samm_logica.enu_config.decimalesCant.ToString & "' and modulo='general'", "", "", "")
                ' The quantity decimals stay 0 when the configuration row is missing or its value
                ' is "0". Otherwise the stored value is used.
                If l_dtt_config.Rows.Count > 0 Then
                    If Not l_dtt_config.Rows(0)("valor").ToString = "0" Then
                        If samm_logica.enu_config.decimalesCant.ToString = samm_logica.enu_config.decimalesCant.ToString Then
                            l_int_decimalesCantidad = CInt(l_dtt_config.Rows(0)("valor").ToString)
                        Else
                            l_int_decimalesCantidad = CInt(l_dtt_config.Rows(0)("valor").ToString)
                        End If
                    Else
                        l_int_decimalesCantidad = 0
                    End If

                End If

                ' contador counts only the copied columns. The first eight are copied unformatted
                ' unless they are named in one of the lists below.
                For Each l_cln_columna As DataColumn In l_dtt_tableItemOrden.Columns
                    If Not (l_cln_columna.ColumnName = "ordenActual" _
                        Or l_cln_columna.ColumnName = "ordenSinPrioridad") Then
                        ' An empty order is stored as an empty string, so the grid shows a blank
                        ' cell rather than a null.
                        If l_cln_columna.ColumnName = "orden" Then
                            l_dtr_fila(l_cln_columna.ColumnName) = IIf(IsDBNull(l_dtr_item(l_cln_columna.ColumnName)), "", l_dtr_item(l_cln_columna.ColumnName).ToString)
                        ElseIf l_cln_columna.ColumnName = "dtoplaneado" _
                          Or l_cln_columna.ColumnName = "totalPlaneado" _
                          Or l_cln_columna.ColumnName = "totalEjecutado" _
                          Or l_cln_columna.ColumnName = "costoPlaneado" _
                          Or l_cln_columna.ColumnName = "costoEjecutado" _
                          Or l_cln_columna.ColumnName = "VALORUNITARIOplaneado" _
                          Or l_cln_columna.ColumnName = "SUBTOTALplaneado" _
                          Or l_cln_columna.ColumnName = "COSTOejecutado1" _
                          Or l_cln_columna.ColumnName = "subtotalPlaneado1" _
                          Or l_cln_columna.ColumnName = "subtotalEjecutado" _
                          Or l_cln_columna.ColumnName = "ivaPlaneado1" _
                          Or l_cln_columna.ColumnName = "ivaEjecutado" _
                          Or l_cln_columna.ColumnName = "IVAplaneado" Then
                            ' For purchase-order subtypes, amounts are shown without a currency
                            ' marker. For example, under a culture whose symbol is "$", 1500
                            ' becomes "$1,500.00" and then "1,500.00". Other subtypes get the
                            ' abbreviation through f_str_AgregarformatoMoneda.
                            If l_obj_documento.a_int_id_subtipoDocumento = capadatos.samm_datos.doc_subTipoDocumentoEnum.ordenCompra Then
                                l_dtr_fila(l_cln_columna.ColumnName) = f_str_QuitarformatoMoneda(FormatCurrency(l_dtr_item(l_cln_columna.ColumnName), l_int_decimales))
                            Else
                                l_dtr_fila(l_cln_columna.ColumnName) = f_str_AgregarformatoMoneda(l_dtr_item(l_cln_columna.ColumnName), l_int_decimales)
                            End If

                        ElseIf l_cln_columna.ColumnName = "cantidadPlaneado" _
                            Or l_cln_columna.ColumnName = "cantidadEjecutado" _
                            Or l_cln_columna.ColumnName = "dtoEjecutado" Then
                            ' Quantities are formatted with the quantity decimals, and the
                            ' currency marker is then stripped. For example, 3 with 2 decimals and
                            ' a "$" symbol gives "3.00".
                            l_dtr_fila(l_cln_columna.ColumnName) = f_str_QuitarformatoMoneda(FormatCurrency(l_dtr_item(l_cln_columna.ColumnName), l_int_decimalesCantidad))
                        Else
                            ' From the ninth copied column onward, any column not named above is
                            ' also treated as a number. It is formatted with the quantity
                            ' decimals, plain for purchase orders and with the abbreviation
                            ' otherwise.
                            If contador >= 8 Then
                                If l_obj_documento.a_int_id_subtipoDocumento = capadatos.samm_datos.doc_subTipoDocumentoEnum.ordenCompra Then
                                    l_dtr_fila(l_cln_columna.ColumnName) = f_str_QuitarformatoMoneda(FormatCurrency(l_dtr_item(l_cln_columna.ColumnName), l_int_decimalesCantidad))
                                Else
                                    l_dtr_fila(l_cln_columna.ColumnName) = f_str_AgregarformatoMoneda(l_dtr_item(l_cln_columna.ColumnName), l_int_decimalesCantidad)
                                End If
                            Else
                                l_dtr_fila(l_cln_columna.ColumnName) = l_dtr_item(l_cln_columna.ColumnName)
                            End If
                        End If
                        contador += 1
                    End If
                Next

                ' Indents the item text by its nesting depth.
                l_dtr_fila("itemDocumento") = p_str_tab & l_dtr_fila("itemDocumento")

                m_dtt_tableFinal.Rows.Add(l_dtr_fila)

                ' Recursion runs right after adding the parent row, so each item's whole subtree
                ' follows it before its next sibling.
                s_estructuraItemDocumento(p_dtt_items, CInt(l_dtr_item("id")), p_str_tab + samm_logica.Miscelanea.f_str_espacios(3))
            Next
        End Sub

        ''' <summary>
        ''' After binding, connects each row's attachment control to the row's item. The item id is
        ''' read from the hidden label lbl_id, and the control's s_enlazar receives the document id.
        ''' </summary>
        Protected Sub grd_items_DataBound(sender As Object, e As EventArgs) Handles grd_items.DataBound
            Dim l_int_idDocumento As Integer = 0
            For Each t_gvr_fila As GridViewRow In grd_items.Rows
                Dim l_obj_item As capadatos.samm_datos.doc_itemDocumento

                l_int_idDocumento = CInt(DirectCast(t_gvr_fila.FindControl("lbl_id"), Label).Text)
                l_obj_item = New capadatos.samm_datos.doc_itemDocumento(l_int_idDocumento, -1)
                l_int_idDocumento = l_obj_item.a_int_id

                Dim t_adj_adjunto As samm_controles.adjunto

                t_adj_adjunto = DirectCast(t_gvr_fila.FindControl("adjuntos"), samm_controles.adjunto)
                t_adj_adjunto.str_nombre_tabla = "doc_itemDocumento"
                t_adj_adjunto.int_id_documento = l_int_idDocumento
                t_adj_adjunto.str_tabla = "doc_itemDocumento"

                t_adj_adjunto.s_enlazar(a_int_idRegistro)
            Next
        End Sub

        ''' <summary>
        ''' Fills the footer totals from the loaded document, and in data rows shortens long item
        ''' text.
        ''' </summary>
        Protected Sub grd_items_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_items.RowDataBound

            If e.Row.RowType = DataControlRowType.Footer Then


                Dim lbl_totalplaneado, lbl_costoplaneado, lbl_totalejecutado, lbl_costoejecutado As Label
                ' The footer reloads the currency before formatting. The totals themselves come
                ' from m_obj_documento, which s_enlazar must have loaded.
                Dim l_obj_documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
                a_obj_moneda = New capadatos.samm_datos.gen_moneda(l_obj_documento.a_int_id_moneda, web.f_int_usuarioActual)

                Dim l_int_decimales As Integer = CInt(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)

                lbl_totalplaneado = DirectCast(e.Row.FindControl("lbl_TOTTotalPlaneado"), Label)
                lbl_totalplaneado.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_totalPlaneado, l_int_decimales)

                lbl_costoplaneado = DirectCast(e.Row.FindControl("lbl_TOTcostoPlaneado"), Label)
                lbl_costoplaneado.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_costoPlaneado, l_int_decimales)

                lbl_totalejecutado = DirectCast(e.Row.FindControl("lbl_TOTTotalEjecutado"), Label)
                ' The executed total and cost come from the document's a_dbl_total and
                ' a_dbl_costo.
                lbl_totalejecutado.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_total, l_int_decimales)


                lbl_costoejecutado = DirectCast(e.Row.FindControl("lbl_TOTcostoEjecutado"), Label)
                lbl_costoejecutado.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_costo, l_int_decimales)

                Dim lbl_ivaPlaneado As Label
                lbl_ivaPlaneado = DirectCast(e.Row.FindControl("lbl_TOTIvaPlaneado"), Label)
                lbl_ivaPlaneado.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_ivaPlaneado, l_int_decimales)


            End If

            If e.Row.RowType = DataControlRowType.DataRow Then

                Dim lbl_item As Label = DirectCast(e.Row.FindControl("lbl_item"), Label)


                ' Only the part after the last ";" is limited. For example, "A;B;" followed by 25
                ' characters keeps "A;B;" plus the first 20 characters, and the full last part
                ' goes into the tooltip.
                Dim l_int_tamanoMaximo As Integer = 20

                If lbl_item.Text.Split(";"c)(lbl_item.Text.Split(";"c).Length - 1).Length > l_int_tamanoMaximo Then
                    lbl_item.ToolTip = lbl_item.Text.Split(";"c)(lbl_item.Text.Split(";"c).Length - 1)
                    lbl_item.Text = lbl_item.Text.Substring(0, lbl_item.Text.LastIndexOf(";") + 1) +
                                    Left(lbl_item.Text.Split(";"c)(lbl_item.Text.Split(";"c).Length - 1), l_int_tamanoMaximo)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Hides grid columns 7 and 8 without the verCosto permission, and columns 5 and 6 without
        ''' verValores, for the current role and the document's type. It only hides columns, so
        ''' calling it after any visibility change keeps restricted columns hidden.
        ''' </summary>
        Private Sub s_permisoVerCostosYValores()

            Dim l_obj_seguridad = New samm_logica.Seguridad
            l_obj_seguridad.s_setPermisos(CInt(web.f_str_rolActual))
            If Not l_obj_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, samm_logica.enu_tipoDocumento), "verCosto") Then
                grd_items.Columns(8).Visible = False
                grd_items.Columns(7).Visible = False
            End If
            If Not l_obj_seguridad.f_bol_tienePermisoItemDocumento(CType(m_obj_documento.a_int_id_tipodocumento, samm_logica.enu_tipoDocumento), "verValores") Then
                grd_items.Columns(6).Visible = False
                grd_items.Columns(5).Visible = False
            End If
        End Sub

        ''' <summary>
        ''' Saves the ticked options as the page's column preference and then reapplies the columns.
        ''' The saved string starts with a comma, for example ",0,4,5", and selecting nothing saves
        ''' an empty string, which shows all columns again.
        ''' </summary>
        Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
            For i = 0 To grd_items.Columns.Count - 1
                grd_items.Columns(i).Visible = False
            Next
            Dim l_item As String = ""

            For Each item As ListItem In chbValores.Items
                If item.Selected = True Then
                    l_item += "," + item.Value
                End If
            Next
            Dim l_str_url_a_dividir() As String
            l_str_url_a_dividir = HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)
            Dim l_str_url_final() As String
            l_str_url_final = l_str_url_a_dividir(l_str_url_a_dividir.Length - 1).Split("."c)
            web.s_guardarPreferencia(samm_logica.enu_preferencias.detalle.ToString & "_" & l_str_url_final(0), l_item)
            ' Clears the Session "preferencias" entry before s_mostrarCheck reads the preference
            ' back.
            Page.Session("preferencias") = Nothing

            s_mostrarCheck()
        End Sub

    End Class
End Namespace
