' Shows every condition from the company's condition catalogue in a grid and lets the user keep,
' per quotation document, either a free-text value or a chosen option for each condition, plus a
' print flag. s_enlazar takes the record id, sets the column headers and the save button, loads
' the document's saved condition rows into view state and binds the grid to the catalogue.
' RowDataBound then matches each grid row's condition id in lbl_1 against those saved rows to fill
' and preselect that row's editor. On save, s_guardarCondiciones reads every grid row back,
' updating the saved row for a condition when one exists and inserting one otherwise.
Imports website.samm_web
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace samm_componentes
    Partial Class controles_doc_inc_condiciones
        Inherits Componente

        Private m_dtv As DataView
        ''' <summary>
        ''' Id of the quotation document being edited; as an instance field it does not survive a
        ''' postback, so s_guardarCondiciones reloads it from a_int_idRegistro before use.
        ''' </summary>
        Private m_id As Int32
        ''' <summary>
        ''' Saved condition rows of the current document, kept in view state so they outlive the
        ''' request that filled them; RowDataBound reads it for every grid row, so it must be set
        ''' before the grid binds.
        ''' </summary>
        Private Property a_dtt_cotizacion() As DataTable
            Get
                Return ViewState("a_dtt_cotizacion")
            End Get
            Set(value As DataTable)
                ViewState("a_dtt_cotizacion") = value
            End Set
        End Property

        Public Overrides Sub s_enlazar(p_id As Integer)
            MyBase.s_enlazar(p_id)
            ' Only a positive record id binds anything; with zero or less the grid is not bound
            ' and the save button state is not set.
            If a_int_idRegistro > 0 Then
                m_id = a_int_idRegistro
                ' m_id must be assigned first because s_inicializarControles loads the document by
                ' it, and the grid binds last because its row events depend on the cached saved
                ' rows.
                s_inicializarControles()
                s_enlazarDocumentos()
            End If
        End Sub


        Private Sub s_enlazarDocumentos()
            ' Only active rows with a positive id that belong to this document are cached; m_id is
            ' an Int32, so the concatenated filter always holds a plain number.
            a_dtt_cotizacion = doc_documento_cotizacion_condicion.f_dttdoc_documento_cotizacion_condiciones(" active=1 and id>0 and [id_documento.cotizacion]=" & m_id, "[doc_condicion_condicion]", "id,id_condicion,id_opcionCondicion,[documento.cotizacion_condicion],imprimir", f_str_empresaActual("doc_documento_cotizacion_condiciones"))
            ' The grid rows come from the whole catalogue, not from the saved rows, so a condition
            ' with no saved value still gets a row and an empty editor.
            Me.grd_condiciones.DataSource = doc_condicion.f_dttdoc_condiciones("", "condicion", "id,condicion,textoLibre", f_str_empresaActual("doc_condiciones"))
            Me.grd_condiciones.DataBind()
        End Sub

        Protected Sub grd_condiciones_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_condiciones.RowDataBound
            Dim ddl_condicion As DropDownList
            Dim lbl_id As Label
            Dim contador As Integer = 1
            Dim chb_textoCondicion As CheckBox
            Dim dtt_opcion As DataTable = Nothing
            ' Full catalogue list, fetched again on each row event, header and footer included;
            ' below, a count that differs from the saved rows marks that some conditions may have
            ' no saved value.
            Dim dtt_condicion As DataTable = doc_condicion.f_dttListadoc_condiciones(f_str_empresaActual("doc_condicion"))
            If e.Row.RowType = DataControlRowType.DataRow Then
                ' lbl_1 carries the condition id as text; the match below compares it with the
                ' saved id_condicion through late-bound equality.
                lbl_id = e.Row.FindControl("lbl_1")
                chb_textoCondicion = e.Row.FindControl("chb_textoCondicion")

                '======================================ciclo validacion listar dropdows y tetbox=================================================================

                If a_dtt_cotizacion.Rows.Count > 0 Then
                    For Each fila_dataview As DataRow In a_dtt_cotizacion.Rows

                        If fila_dataview("id_condicion") = lbl_id.Text Then
                            ' chb_textoCondicion picks the editor: when checked the condition is
                            ' free text in txt_condicion, otherwise an option from drp_condicion;
                            ' only the chosen one is made visible, and the save path reads
                            ' whichever is visible.
                            If chb_textoCondicion.Checked Then
                                Dim txt_condicion As TextBox
                                ' This branch has no Exit For, so if several saved rows share the
                                ' condition, the text and print flag of the last one remain.
                                txt_condicion = e.Row.FindControl("txt_condicion")
                                txt_condicion.Text = fila_dataview("documento.cotizacion_condicion")
                                CType(e.Row.FindControl("cbx_imprimir"), CheckBox).Checked = fila_dataview("imprimir")
                                txt_condicion.Visible = True
                            Else
                                ddl_condicion = e.Row.FindControl("drp_condicion")
                                contador = 1
                                ' The placeholder goes at index 0 with value -1 and options follow
                                ' from index 1, so the position counter matches the list index.
                                ' Example: options 7 and 9 give Seleccione, 7, 9; a saved
                                ' id_opcionCondicion of 9 selects index 2.
                                ddl_condicion.Items.Insert(0, New ListItem("Seleccione", -1))
                                ddl_condicion.SelectedIndex = 0
                                ' Options are loaded per row, limited to active ones with a
                                ' positive id for this condition.
                                dtt_opcion = doc_opcionCondicion.f_dttdoc_opcionCondiciones(" active=1 and id>0 and id_condicion=" & lbl_id.Text, "", "id,opcionCondicion,id_condicion", f_str_empresaActual("doc_opcionCondicion"))
                                For Each fila As DataRow In dtt_opcion.Rows
                                    ddl_condicion.Items.Insert(contador, New ListItem(fila("opcionCondicion"), fila("id")))
                                    If fila("id") = fila_dataview("id_opcionCondicion") Then
                                        ddl_condicion.SelectedIndex = contador
                                    End If
                                    contador += 1
                                Next
                                ddl_condicion.Visible = True
                                CType(e.Row.FindControl("cbx_imprimir"), CheckBox).Checked = fila_dataview("imprimir")
                                ' The dropdown branch stops at the first matching saved row, so
                                ' the list is filled only once in this pass.
                                Exit For
                            End If
                        End If
                    Next

                    ' A count mismatch, or no saved row for this condition, means it may have no
                    ' saved term yet. Those rows still need their empty editor shown.
                    If dtt_condicion.Rows.Count <> a_dtt_cotizacion.Rows.Count OrElse a_dtt_cotizacion.Select("id_condicion=" & lbl_id.Text).Length = 0 Then

                        contador = 1
                        ' Example: a catalogue of 5 conditions with 4 saved rows sends every grid
                        ' row through this pass, including rows already filled above.
                        For Each fila As DataRow In dtt_condicion.Rows
                            If fila("id") = lbl_id.Text Then
                                If chb_textoCondicion.Checked Then
                                    Dim txt_condicion As TextBox
                                    txt_condicion = e.Row.FindControl("txt_condicion")
                                    txt_condicion.Visible = True
                                Else
                                    ddl_condicion = e.Row.FindControl("drp_condicion")
                                    ' The empty-list check keeps rows already filled by the first
                                    ' pass from getting their options twice; a text row only has
                                    ' its box shown again, keeping the loaded text.
                                    If ddl_condicion.Items.Count = 0 Then
                                        Dim contadorA As Integer = 1
                                        ' Here, and when nothing is saved at all, the placeholder
                                        ' value is 0 rather than -1, and no option is preselected.
                                        ddl_condicion.Items.Insert(0, New ListItem("Seleccione", 0))
                                        ddl_condicion.SelectedIndex = 0
                                        dtt_opcion = doc_opcionCondicion.f_dttdoc_opcionCondiciones("  active=1 and id>0 and id_condicion=" & lbl_id.Text, "", "id,opcionCondicion,id_condicion", f_str_empresaActual("doc_opcionCondicion"))
                                        For Each fila1 As DataRow In dtt_opcion.Rows
                                            ddl_condicion.Items.Insert(contadorA, New ListItem(fila1("opcionCondicion"), fila1("id")))
                                            contadorA += 1
                                        Next
                                    End If
                                    ddl_condicion.Visible = True
                                End If
                            End If
                            contador += 1
                        Next
                    End If

                    '=====================================listar dropdows y tetbox=================================================================
                Else

                    ' With no saved rows for the document, each row gets an empty editor of its
                    ' kind.
                    If chb_textoCondicion.Checked Then
                        Dim txt_condicion As TextBox
                        txt_condicion = e.Row.FindControl("txt_condicion")
                        txt_condicion.Visible = True
                    Else
                        ddl_condicion = e.Row.FindControl("drp_condicion")
                        contador = 1
                        ddl_condicion.Items.Insert(0, New ListItem("Seleccione", 0))
                        ddl_condicion.SelectedIndex = 0
                        dtt_opcion = doc_opcionCondicion.f_dttdoc_opcionCondiciones("  active=1 and id>0 and  id_condicion=" & lbl_id.Text, "", "id,opcionCondicion,id_condicion", f_str_empresaActual("doc_opcionCondicion"))
                        For Each fila As DataRow In dtt_opcion.Rows
                            ddl_condicion.Items.Insert(contador, New ListItem(fila("opcionCondicion"), fila("id")))
                            contador += 1
                        Next
                        ddl_condicion.Visible = True
                    End If

                End If

            End If
        End Sub

        Protected Sub btiGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles btiGuarda.Click
            s_guardarCondiciones()
        End Sub

        ''' <summary>
        ''' Writes the grid back to storage, one saved row per grid row; the choice between update
        ''' and insert rests on a fresh query rather than on the view-state cache.
        ''' </summary>
        Public Sub s_guardarCondiciones()
            Dim dtt_condicion As DataTable
            Dim dataView_cotizacion As DataTable
            Dim oDocumento_cotizacion_condiciones As doc_documento_cotizacion_condicion
            dataView_cotizacion = Nothing
            m_id = a_int_idRegistro
            ' This query has no active or id filter, so a saved row in any state for the condition
            ' is updated rather than inserted again.
            dataView_cotizacion = doc_documento_cotizacion_condicion.f_dttdoc_documento_cotizacion_condiciones("[id_documento.cotizacion]=" & m_id, "", "id,id_condicion,id_opcionCondicion", f_str_empresaActual("doc_documento_cotizacion_condiciones"))
            dtt_condicion = doc_condicion.f_dttListadoc_condiciones(f_str_empresaActual("doc_condicion"))
            ' The Visible flags set during binding are kept in view state across the postback,
            ' which is what lets each row below tell which editor holds its value.
            For Each fila As GridViewRow In Me.grd_condiciones.Rows
                Dim lbl_id As Label = fila.FindControl("lbl_1")
                ' Only a numeric, positive condition id is looked up among the saved rows; any
                ' other row goes straight to an insert.
                If Miscelanea.EsNumero(lbl_id.Text) And CInt(lbl_id.Text) > 0 Then
                    If dataView_cotizacion.Select("id_condicion=" & lbl_id.Text).Length > 0 Then
                        Dim cbx_imprimir As CheckBox
                        cbx_imprimir = fila.FindControl("cbx_imprimir")
                        ' When several saved rows share the condition, the first one returned by
                        ' Select is the one updated.
                        oDocumento_cotizacion_condiciones = New doc_documento_cotizacion_condicion(CInt(dataView_cotizacion.Select("id_condicion=" & lbl_id.Text)(0)("id")), f_int_usuarioActual)
                        If fila.FindControl("drp_condicion").Visible = True Then
                            Dim lbl_id1 As Label
                            Dim ddl_condicion As DropDownList
                            lbl_id1 = fila.FindControl("lbl_1")
                            ddl_condicion = fila.FindControl("drp_condicion")
                            oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                            oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                            oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                            oDocumento_cotizacion_condiciones.a_int_id = CInt(dataView_cotizacion.Select("id_condicion=" & lbl_id.Text)(0)("id"))
                            ' A negative selection, the -1 placeholder of rows filled from saved
                            ' data, is stored as 0; for example -1 becomes 0 and option 9 stays 9.
                            oDocumento_cotizacion_condiciones.a_int_id_opcionCondicion = IIf(CInt(ddl_condicion.SelectedValue) < 0, 0, CInt(ddl_condicion.SelectedValue))

                        Else
                            Dim lbl_id1 As Label
                            Dim ddl_condicion As TextBox
                            lbl_id1 = fila.FindControl("lbl_1")
                            ddl_condicion = fila.FindControl("txt_condicion")
                            oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                            oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                            oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                            oDocumento_cotizacion_condiciones.a_int_id = CInt(dataView_cotizacion.Select("id_condicion=" & lbl_id.Text)(0)("id"))
                            ' Only the text is assigned on a free-text row; the option id is not
                            ' set here.
                            oDocumento_cotizacion_condiciones.a_str_documento_cotizacion_condicion = ddl_condicion.Text

                        End If

                        oDocumento_cotizacion_condiciones.f_strActualizar(Nothing)
                    Else
                        ' No saved row exists for this condition, so a new one is built and
                        ' inserted with the current license and company table key.
                        oDocumento_cotizacion_condiciones = New doc_documento_cotizacion_condicion(f_int_usuarioActual)
                        Dim cbx_imprimir As CheckBox
                        cbx_imprimir = fila.FindControl("cbx_imprimir")
                        If fila.FindControl("drp_condicion").Visible = True Then
                            Dim lbl_id1 As Label
                            Dim ddl_condicion As DropDownList
                            lbl_id1 = fila.FindControl("lbl_1")
                            ddl_condicion = fila.FindControl("drp_condicion")
                            oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                            oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                            oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                            ' The selected value goes in unchanged; rows without saved data carry
                            ' a placeholder value of 0.
                            oDocumento_cotizacion_condiciones.a_int_id_opcionCondicion = ddl_condicion.SelectedValue

                        Else
                            Dim lbl_id1 As Label
                            Dim ddl_condicion As TextBox
                            lbl_id1 = fila.FindControl("lbl_1")
                            ddl_condicion = fila.FindControl("txt_condicion")
                            oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                            oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                            oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                            oDocumento_cotizacion_condiciones.a_str_documento_cotizacion_condicion = ddl_condicion.Text
                        End If
                        oDocumento_cotizacion_condiciones.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento_cotizacion_condiciones"), Nothing)
                    End If
                Else
                    ' Same insert as above, for rows whose condition id is not a positive number.
                    oDocumento_cotizacion_condiciones = New doc_documento_cotizacion_condicion(f_int_usuarioActual)
                    Dim cbx_imprimir As CheckBox
                    cbx_imprimir = fila.FindControl("cbx_imprimir")
                    If fila.FindControl("drp_condicion").Visible = True Then
                        Dim lbl_id1 As Label
                        Dim ddl_condicion As DropDownList
                        lbl_id1 = fila.FindControl("lbl_1")
                        ddl_condicion = fila.FindControl("drp_condicion")
                        oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                        oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                        oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                        oDocumento_cotizacion_condiciones.a_int_id_opcionCondicion = ddl_condicion.SelectedValue

                    Else
                        Dim lbl_id1 As Label
                        Dim ddl_condicion As TextBox
                        lbl_id1 = fila.FindControl("lbl_1")
                        ddl_condicion = fila.FindControl("txt_condicion")
                        oDocumento_cotizacion_condiciones.a_int_id_condicion = lbl_id1.Text
                        oDocumento_cotizacion_condiciones.a_bol_imprimir = cbx_imprimir.Checked
                        oDocumento_cotizacion_condiciones.a_int_id_documento_cotizacion = m_id
                        oDocumento_cotizacion_condiciones.a_str_documento_cotizacion_condicion = ddl_condicion.Text
                    End If
                    oDocumento_cotizacion_condiciones.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento_cotizacion_condiciones"), Nothing)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Sets the grid headers from the resource file and enables saving only when the document's
        ''' current state allows editing; columns 1 to 3 must match the grid's column order.
        ''' </summary>
        Public Sub s_inicializarControles()

            Dim oDocumento As doc_documento = New doc_documento_cotizacion(m_id, -1)
            Dim oEstadoTipoDocumento As New doc_estadoTipoDocumento(oDocumento.a_int_id_estadoTipoDocumento, -1)

            grd_condiciones.Columns(1).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_condicion_condicion")
            grd_condiciones.Columns(2).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_cotizacion_condiciones")
            grd_condiciones.Columns(3).HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_cotizacion_condicion_imprimir")
            Me.btiGuarda.Enabled = oEstadoTipoDocumento.a_bol_editaDocumento
        End Sub

    End Class
End Namespace
