' Code-behind members for a service report page, covering catalog suggestions, scheduled
' activities, failure analysis, technician lists and long-text handling. Catalog suggestions start
' at the catalog-type dropdown: s_ejecutaCatalogos either fills the check list or hands a large
' result set to a script control. Ticking or unticking items updates the shared a_dtt_catalogoSug
' table, and the suggestion grid is rebound from it after each change. validarSugeridos gates
' those changes, asking first for a document, then for a catalog type. Scheduled activities for
' the Prog query-string id tick matching rows of grd_actividadesReportes and fill
' a_dtt_actividades for grd_tiempos. The group checkbox rebinds drp_tecnicos and saves the choice
' as a per-page preference.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports samm_logica.Miscelanea

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX



#Region "Sugerencia de catalogos"

    ''' <summary>
    ''' With p_bol_estado False it reloads catalogs for the chosen type. With True it only rebinds
    ''' the suggestion grid from a_dtt_catalogoSug, or shows an error when no type is chosen.
    ''' </summary>
    Public Sub s_ejecutaCatalogos(Optional p_bol_estado As Boolean = False)
        Dim a_dtt_catalogo As DataTable
        If Not p_bol_estado Then

            ' Index 0 is the placeholder. The selected position, not the item's value, is placed
            ' into the filter as id_tipoCatalogo.
            If drp_tipoCatalogo.SelectedIndex > 0 Then
                ' Double and single quotes are stripped from catalog names in SQL, so the names
                ' can be embedded in script text further on.
                a_dtt_catalogo = samm_datos.cat_catalogo.f_dttcat_catalogos("id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo = " & drp_tipoCatalogo.SelectedIndex & " and active = 1)", "", "id,replace(replace([catalogo],'""',''),'''','') as catalogo", f_str_empresaActual())

                If a_dtt_catalogo.Rows.Count > 0 Then
                    ' Results up to a_int_cantidadReg rows go to the check list. Larger sets hide
                    ' the list and are passed to s_ejecutaScriptControl with txt_listaCatalogos,
                    ' hidden field hCatalogo and the id/catalogo columns.
                    If a_dtt_catalogo.Rows.Count <= a_int_cantidadReg Then
                        inicializarCatalogo(a_dtt_catalogo)
                    Else
                        cbl_catalogos.Visible = False
                        a_dtt_catalogo.TableName = "cat_catalogo"
                        s_ejecutaScriptControl("txt_listaCatalogos", a_dtt_catalogo, "cat_catalogo", "hCatalogo", "id", "catalogo")
                        grd_catalogosSug.DataSource = a_dtt_catalogoSug
                        grd_catalogosSug.DataBind()
                    End If
                    msg_errorSug.Visible = False
                Else
                    cbl_catalogos.Visible = False
                End If
                lbl_cantidadCatalogo.Visible = True
                ' The count is shown whenever a type is selected, including 0 when nothing
                ' matched.
                lbl_cantidadCatalogo.InnerText = f_str_textoDesdeArchivoRecurso("res_mensajes", "numeroCatalogos") & ": " & a_dtt_catalogo.Rows.Count
            Else
                cbl_catalogos.Visible = False
            End If

        Else
            If drp_tipoCatalogo.SelectedIndex > 0 Then
                grd_catalogosSug.DataSource = a_dtt_catalogoSug
                grd_catalogosSug.DataBind()
                msg_errorSug.Visible = False
            Else
                msg_errorSug.Visible = True
                msg_errorSug.InnerHtml = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneTipoCatalogo") & "</li>"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when valid. Otherwise it returns one HTML list item for the first
    ''' failing check: document, then catalog type, then a non-empty txt_listaCatalogos.
    ''' </summary>
    Public Function validarSugeridos() As String
        Dim a_str_mensaje As String = ""
        If drp_documento.SelectedIndex <= 0 Then
            a_str_mensaje = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneDocumento") & "</li>"
            ' With no document chosen, any text typed into the catalog box is discarded.
            txt_listaCatalogos.Value = ""
        ElseIf drp_tipoCatalogo.SelectedIndex <= 0 Then
            a_str_mensaje = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneTipoCatalogo") & "</li>"
        ElseIf txt_listaCatalogos.Value <> "" Then
            a_str_mensaje = "<li>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneCatalogo") & "</li>"
        End If

        Return a_str_mensaje
    End Function

    ''' <summary>
    ''' The "eliminar" command removes a suggestion by id (CommandArgument) from a_dtt_catalogoSug
    ''' and rebinds the grid.
    ''' </summary>
    Protected Sub grd_catalogosSug_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_catalogosSug.RowCommand
        If e.CommandName = "eliminar" Then
            ' The check-list item is unticked only when the list has a DataSource during this
            ' request.
            If cbl_catalogos.DataSource IsNot Nothing Then
                cbl_catalogos.Items.FindByValue(CStr(e.CommandArgument)).Selected = False
            End If
            ' Select returns every row with that id, and only the first is removed. The add path
            ' never inserts a duplicate id.
            a_dtt_catalogoSug.Rows.Remove(a_dtt_catalogoSug.Select("id='" & e.CommandArgument & "'")(0))
            grd_catalogosSug.DataSource = a_dtt_catalogoSug
            grd_catalogosSug.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Keeps a_dtt_catalogoSug in step with the check list. If validation fails, all ticks are
    ''' cleared and the message is shown instead.
    ''' </summary>
    Protected Sub cbl_catalogos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbl_catalogos.SelectedIndexChanged
        If validarSugeridos() = "" Then
            ' The table is created on first use. Later calls reuse it, so suggestions from earlier
            ' catalog types stay in it.
            If a_dtt_catalogoSug Is Nothing Then
                a_dtt_catalogoSug = New DataTable()
                a_dtt_catalogoSug.Columns.Add("tipoDocumento")
                a_dtt_catalogoSug.Columns.Add("nombreDocumento")
                a_dtt_catalogoSug.Columns.Add("catalogo")
                a_dtt_catalogoSug.Columns.Add("id")
                a_dtt_catalogoSug.Columns.Add("cantidad", GetType(Integer))
            End If
            ' Only ids present in the current list are touched. Example: item 5 ticked and item 7
            ' unticked adds a row for 5 (cantidad 1) if it is missing and removes 7's row if
            ' present.
            For Each li_item As ListItem In cbl_catalogos.Items
                If li_item.Selected Then
                    If a_dtt_catalogoSug.Select("id='" & li_item.Value & "'").Length = 0 Then
                        a_dtt_catalogoSug.Rows.Add(a_dtt_catalogoSug.NewRow())
                        a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1)("tipoDocumento") = drp_documento.SelectedValue
                        ' The document dropdown value is cast to enu_tipoDocumento, and the
                        ' upper-cased member name becomes the display name.
                        a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1)("nombreDocumento") = CType(CInt(drp_documento.SelectedValue), enu_tipoDocumento).ToString().ToUpper()
                        a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1)("catalogo") = li_item.Text
                        a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1)("id") = li_item.Value
                        a_dtt_catalogoSug.Rows(a_dtt_catalogoSug.Rows.Count - 1)("cantidad") = 1
                    End If
                Else
                    If a_dtt_catalogoSug.Select("id='" & li_item.Value & "'").Length > 0 Then
                        a_dtt_catalogoSug.Rows.Remove(a_dtt_catalogoSug.Select("id='" & li_item.Value & "'")(0))
                    End If
                End If
            Next
            msg_errorSug.Visible = False
            ' Rebind-only mode: the catalog list itself is not reloaded.
            s_ejecutaCatalogos(True)
        Else
            For Each li_item As ListItem In cbl_catalogos.Items
                If li_item.Selected Then
                    li_item.Selected = False
                End If
            Next
            msg_errorSug.Visible = True
            msg_errorSug.InnerHtml = validarSugeridos()
        End If
    End Sub

#End Region

#Region "Actividades programadas"

    ''' <summary>
    ''' Loads the programación from the Prog query string, together with rows whose id_programacion
    ''' points to it. When a_bol_checks is True, it ticks activity grid rows whose lbl_valor equals
    ''' the catalog's codigoInventario.
    ''' </summary>
    Private Sub f_dtt_obtenerProgramadas(Optional a_bol_checks As Boolean = False)
        Dim l_dtt_datos As DataTable = Nothing
        Dim l_lng_prog As Long = 0
        ' An unparsable or missing Prog leaves 0 in the filter.
        Long.TryParse(Request.QueryString("Prog"), l_lng_prog)
        ' The filter closes a parenthesis after the id test, appends a GROUP BY on activity,
        ' duration and id, and ends with an open "(id", so it depends on how
        ' f_dttort_programaciones surrounds the filter text.
        l_dtt_datos = samm_datos.ort_programacion.f_dttort_programaciones(
                                                        "id=" & l_lng_prog & " or id_programacion=" & l_lng_prog & " )" &
                                                        "group by ([id_catalogo.actividad]),([cat_catalogo.actividad_catalogo.actividad]), " &
                                                        " (duracion),(id ",
       "", " distinct [id_catalogo.actividad] as 'id_catalogo' ,duracion,id, [cat_catalogo.actividad_catalogo.actividad] as 'item', 0 as cantidadPlaneado ", f_str_empresaActual)
        If l_dtt_datos.Rows.Count > 0 Then
            For Each dr_fila As DataRow In l_dtt_datos.Rows
                ' Rows without a catalog are skipped, and nothing is ticked when a_bol_checks is
                ' False.
                If a_bol_checks AndAlso Not IsDBNull(dr_fila("id_catalogo")) Then
                    Dim l_dtt_actividades As DataTable = samm_datos.cat_catalogo.f_dttcat_catalogos("id=" & dr_fila("id_catalogo"), "", "catalogo, codigoInventario", f_str_empresaActual)
                    If l_dtt_actividades.Rows.Count > 0 Then
                        If a_dtt_actividades Is Nothing Then
                            a_dtt_actividades = New DataTable()
                            a_dtt_actividades.Columns.Add("actividad")
                            a_dtt_actividades.Columns.Add("id")
                            a_dtt_actividades.Columns.Add("duracion", GetType(Double))
                            a_dtt_actividades.Columns.Add("inicio", GetType(Date))
                            a_dtt_actividades.Columns.Add("tiempo")
                        End If
                        Dim l_int_index As Integer = 0
                        For Each dr_fila_Act As DataRow In l_dtt_actividades.Rows
                            For Each gr_fila_Act As GridViewRow In grd_actividadesReportes.Rows
                                Dim chb_actividad As CheckBox = DirectCast(gr_fila_Act.FindControl("chb_actividad"), CheckBox)
                                Dim lbl_id As Label = DirectCast(gr_fila_Act.FindControl("lbl_id"), Label)
                                Dim lbl_valor As Label = DirectCast(gr_fila_Act.FindControl("lbl_valor"), Label)
                                Dim txt_tiempo As TextBox = DirectCast(gr_fila_Act.FindControl("txt_tiempo"), TextBox)
                                ' Every grid row is compared against each catalog row, so more
                                ' than one grid row can be ticked for one code.
                                If lbl_valor.Text = dr_fila_Act("codigoInventario") Then
                                    chb_actividad.Checked = True
                                    ' Rows are keyed by lbl_valor, so a code already present keeps
                                    ' its existing duracion and tiempo.
                                    If a_dtt_actividades.Select("id='" & lbl_valor.Text & "'").Length = 0 Then
                                        a_dtt_actividades.Rows.Add(a_dtt_actividades.NewRow())
                                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("actividad") = chb_actividad.Text
                                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("id") = lbl_valor.Text
                                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("duracion") = 1
                                        ' New entries start with duracion 1 and inicio 1900-01-01.
                                        ' tiempo stays DBNull when the textbox is empty.
                                        a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("inicio") = New Date(1900, 1, 1)
                                        If txt_tiempo.Text <> "" Then
                                            a_dtt_actividades.Rows(a_dtt_actividades.Rows.Count - 1)("tiempo") = txt_tiempo.Text
                                        End If
                                    End If
                                End If
                            Next
                            l_int_index += 1
                        Next
                        ' Runs once per matched programación row, re-adjusting times and rebinding
                        ' grd_tiempos each time.
                        ActualizaCheckItems()

                        s_ajustarTiempos("actualizar")
                        grd_tiempos.DataSource = a_dtt_actividades
                        grd_tiempos.DataBind()
                    End If
                End If
            Next
        End If

    End Sub

    Protected Sub imb_actualizarBTN_Click(sender As Object, e As ImageClickEventArgs) Handles imb_actualizarBTN.Click
        s_ajustarTiempos("actualizar")
    End Sub

    ''' <summary>
    ''' Toggled from a checkbox inside a grd_falla row, whose TabIndex carries the failure id.
    ''' Ticking it loads that failure's causes and effects for the equipment. Unticking it hides
    ''' both lists and their labels.
    ''' </summary>
    Protected Sub cbl_falla_CheckedChanged(sender As Object, e As EventArgs)
        Dim lcb_chk As CheckBox = CType(sender, CheckBox)
        ' The checkbox's parent is the cell, and the cell's parent is the GridViewRow.
        Dim lgrr_fila As GridViewRow = CType(CType(sender, CheckBox).Parent.Parent, GridViewRow)
        Dim cbl_falla_causa As CheckBoxList = CType(grd_falla.Rows(lgrr_fila.RowIndex).FindControl("cbl_falla_causa"), CheckBoxList)
        Dim cbl_falla_efecto As CheckBoxList = CType(grd_falla.Rows(lgrr_fila.RowIndex).FindControl("cbl_falla_efecto"), CheckBoxList)
        Dim lbl_falla_causas As Label = CType(grd_falla.Rows(lgrr_fila.RowIndex).FindControl("lbl_falla_causas"), Label)
        Dim lbl_falla_efectos As Label = CType(grd_falla.Rows(lgrr_fila.RowIndex).FindControl("lbl_falla_efectos"), Label)

        If lcb_chk.Checked Then
            Dim falla As Integer = lcb_chk.TabIndex
            Dim l_lng_equipo As Long = 0
            ' A missing or non-numeric hidden equipment id becomes 0.
            Long.TryParse(hd_idCatEquipo.Value, l_lng_equipo)
            Dim data As DataTable = samm_datos.equ_analisisFalla.f_dttequ_analisisFallas("[id_catalogo.equipo] = " & l_lng_equipo & " and id_falla = " & falla, "", "id, equ_falla_falla falla, id_falla_causa, equ_falla_causa_falla, id_falla_efecto, equ_falla_efecto_falla", "")

            cbl_falla_causa.Visible = True
            ' Rows with cause id 0 are filtered out, so only real causes are listed. The effects
            ' list below is filtered the same way.
            cbl_falla_causa.DataSource = New DataView(data, "id_falla_causa <> 0", "", DataViewRowState.CurrentRows)
            cbl_falla_causa.DataTextField = "equ_falla_causa_falla"
            cbl_falla_causa.DataValueField = "id_falla_causa"
            cbl_falla_causa.DataBind()


            cbl_falla_efecto.Visible = True
            cbl_falla_efecto.DataSource = New DataView(data, "id_falla_efecto <> 0", "", DataViewRowState.CurrentRows)
            cbl_falla_efecto.DataTextField = "equ_falla_efecto_falla"
            cbl_falla_efecto.DataValueField = "id_falla_efecto"
            cbl_falla_efecto.DataBind()

            lbl_falla_causas.Visible = True
            lbl_falla_causas.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fallaCausas")
            lbl_falla_efectos.Visible = True
            lbl_falla_efectos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fallaEfectos")
        Else
            cbl_falla_causa.Visible = False
            cbl_falla_efecto.Visible = False
            lbl_falla_causas.Visible = False
            lbl_falla_efectos.Visible = False
        End If
    End Sub

    Protected Sub chb_grupo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_grupo.CheckedChanged
        Dim l_str_grupos As String = ""
        l_str_grupos = seleccionarGrupoUsuario()

        ' The preference key is the enum name plus the page file name without its extension. For
        ' example, /app/reporte.aspx gives "SeleccionarGrupo_reporte".
        Dim array() As String = HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)
        Dim array2() As String = array(array.Length - 1).Split("."c)
        s_guardarPreferencia(enu_preferencias.SeleccionarGrupo.ToString() & "_" & array2(0), l_str_grupos)
        ' Clears the cached preferences in the session so the saved value is not shadowed.
        Page.Session("preferencias") = Nothing
    End Sub

    ''' <summary>
    ''' Rebinds drp_tecnicos with enabled technicians and returns "True," or "False,", matching the
    ''' checkbox. For a supplier user, the list is limited to that supplier's contacts.
    ''' </summary>
    Public Function seleccionarGrupoUsuario() As String
        Dim l_str_resultado As String = ""

        If chb_grupo.Checked Then
            l_str_resultado &= chb_grupo.Checked.ToString & ","
            Dim usuario As New samm_datos.seg_usuario(f_int_usuarioActual, CInt(web.f_str_empresaActual))
            ' When the box is ticked, the list is narrowed to users in the current user's group.
            ' If that group has no users, the unrestricted technician list is used.
            Dim dtt_user As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios(" id_grupo =" & usuario.a_int_id_grupo, "", "", f_str_empresaActual)
            If dtt_user.Rows.Count > 0 Then

                Dim l_str_condicion = "habilitado=" & 1 & " and seg_cargo_estecnico=" & 1
                If a_bol_esproveedor Then
                    l_str_condicion &= " and id in (select distinct id_usuario from view_ter_contacto where id_tercero=" & f_int_proveedorAutenticado() & ")"
                End If
                l_str_condicion &= " and id in (" & f_str_campoToComas(dtt_user, "id", ",") & ")"

                ' Each item's value is "usuario|id", for example "tec|42", and its text is the
                ' name.
                Dim dt As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios(l_str_condicion, "", "  usuario+'|'+ cast(id as varchar(max)) as usuario,id,nombre", "")

                drp_tecnicos.DataSource = dt
                drp_tecnicos.DataTextField = "nombre"
                drp_tecnicos.DataValueField = "usuario"
                drp_tecnicos.DataBind()
                ' A "-Seleccione-" item with value "0" is always inserted at position 0 after
                ' binding.
                drp_tecnicos.Items.Insert(0, New ListItem("-Seleccione-", "0"))
            Else
                Dim l_str_condicion = "habilitado=" & 1 & " and seg_cargo_estecnico=" & 1
                If a_bol_esproveedor Then
                    l_str_condicion &= " and id in (select distinct id_usuario from view_ter_contacto where id_tercero=" & f_int_proveedorAutenticado() & ")"
                End If
                Dim dt As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios(l_str_condicion, "", "  usuario+'|'+ cast(id as varchar(max)) as usuario,id,nombre", "")

                drp_tecnicos.DataSource = dt
                drp_tecnicos.DataTextField = "nombre"
                drp_tecnicos.DataValueField = "usuario"
                drp_tecnicos.DataBind()
                drp_tecnicos.Items.Insert(0, New ListItem("-Seleccione-", "0"))
            End If

        Else
            Dim l_str_condicion = "habilitado=" & 1 & " and seg_cargo_estecnico=" & 1
            If a_bol_esproveedor Then
                l_str_condicion &= " and id in (select distinct id_usuario from view_ter_contacto where id_tercero=" & f_int_proveedorAutenticado() & ")"
            End If
            Dim dt As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios(l_str_condicion, "", "  usuario+'|'+ cast(id as varchar(max)) as usuario,id,nombre", "")

            drp_tecnicos.DataSource = dt
            drp_tecnicos.DataTextField = "nombre"
            drp_tecnicos.DataValueField = "usuario"
            drp_tecnicos.DataBind()
            drp_tecnicos.Items.Insert(0, New ListItem("-Seleccione-", "0"))
            l_str_resultado &= chb_grupo.Checked.ToString & ","
        End If

        Return l_str_resultado
    End Function

    Protected Sub chb_seleccionar(sender As Object, e As EventArgs)
    End Sub

#End Region

#Region "Procesamiento Formulario"

    ''' <summary>
    ''' Fills the four text pairs for works, recommendations, commitments and diagnosis.
    ''' </summary>
    Private Sub s_desglozarTextoLargo()
        ' With the general parameter set to "1", each box is split by ExtractTextAndHtml.
        ' Otherwise each pair holds the raw text and an empty string.
        If samcore.Aplicacion.f_str_parametroGeneral(enu_config.manejoTextoAmplioOTS.ToString(), "ots", f_str_empresaActual("gen_parametro")).Trim() = "1" Then
            dpl_trabajos = samcore.HtmlSanitizerHelper.ExtractTextAndHtml(txt_trabajos.Text)
            dpl_recomendaciones = samcore.HtmlSanitizerHelper.ExtractTextAndHtml(txt_recomendaciones.Text)
            dpl_compromisos = samcore.HtmlSanitizerHelper.ExtractTextAndHtml(txt_compromisos.Text)
            dpl_diagnostico = samcore.HtmlSanitizerHelper.ExtractTextAndHtml(txt_diagnostico.Text)
        Else
            dpl_trabajos = (txt_trabajos.Text, String.Empty)
            dpl_recomendaciones = (txt_recomendaciones.Text, String.Empty)
            dpl_compromisos = (txt_compromisos.Text, String.Empty)
            dpl_diagnostico = (txt_diagnostico.Text, String.Empty)
        End If
    End Sub

#End Region

End Class
End Namespace
