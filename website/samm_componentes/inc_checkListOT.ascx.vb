' Lets a user attach checklists to one work-order document and record, for each checklist, the
' attribute values of the order's equipment. s_enlazar loads the order, keeps its equipment id in
' ViewState, fills drp_check with checklists that can still be added, binds gri_check with the
' attached ones and builds the technical-report summary. Selecting a row in gri_check runs
' s_seleccionarListdeGrilla, which binds dtlDatos with one row per attribute, and
' dtlDatos_ItemDataBound shows the input that suits each attribute type. Aceptar passes every row
' to f_str_guardarDato, which inserts or updates equ_equipoAtributo records and sends
' multiple-choice rows through s_guardarMultipleSeleccion. Adding through drp_check reactivates or
' inserts the order-checklist link, and eliminar deactivates the link and its values.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports website.samm_web
Imports System
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_componentes
Partial Class controles_doc_inc_checkListOT
    Inherits samm_componentes.Componente

    ''' <summary>
    ''' Existing records (id, id_opcionatributo) for this order, equipment and checklist.
    ''' f_str_guardarDato loads it on the first multiple-choice row of a save, and
    ''' s_guardarMultipleSeleccion filters it. As a plain field it lasts only for the current
    ''' request, so each postback queries it again.
    ''' </summary>
    Private m_dtt_atributosEquipo As DataTable
    'Los m_ son los atributos (valores) que pertenecen a el equipo en particular
    Private Property m_int_idEquipo() As Integer
        Get
            ' Kept in ViewState because the grid-selection, save and delete handlers run on later
            ' postbacks that do not call s_enlazar. Until s_enlazar has stored it, the key is
            ' missing and the Nothing read back converts to 0.
            Return ViewState("m_int_idEquipo")
        End Get
        Set(value As Integer)
            ViewState("m_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Saves every attribute row shown for the selected checklist. The grid value is the id of the
    ''' order-checklist link row, and that row is loaded only to read its checklist id, because
    ''' attribute records are keyed by checklist id and not by link id.
    ''' </summary>
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        Dim str_resultado As String = ""
        Dim int_id_documento_ot_pruebaCheckList As Integer = gri_check.a_int_valorSeleccionado
        Dim prueba As New doc_documento_ot_pruebaCheckList(int_id_documento_ot_pruebaCheckList, 0)
        For Each fila As GridViewRow In dtlDatos.Rows
            ' Returns an empty string for section-header rows and for multiple-choice rows,
            ' because the multiple-choice path writes its own messages straight into lbl_mensaje.
            str_resultado &= f_str_guardarDato(fila, prueba.a_int_id_pruebaCheckList)
        Next
        lbl_mensaje.Text &= str_resultado
        ' Rebinding reloads the rows from the database, so a record inserted by this save now
        ' carries its id in lblID, and the next save updates it instead of inserting it again.
        s_seleccionarListdeGrilla()
    End Sub

    Protected Sub gri_check_Seleccionar(sender As Object, e As EventArgs) Handles gri_check.Seleccionar
        s_seleccionarListdeGrilla()
    End Sub
    ''' <summary>
    ''' Builds the attribute editor for the checklist selected in gri_check, or hides it when the
    ''' selected value is not positive. It also gathers the client ids of the per-row date boxes so
    ''' the copy-date checkbox can fill all of them at once.
    ''' </summary>
    Private Sub s_seleccionarListdeGrilla()
        Dim str_foco = ""
        Dim dateFecha As website.samm_controles.fechaAvanzada
        Dim txtFecha As TextBox
        Dim oSeguridad As New Seguridad
        ' Permissions for the current role must be loaded before the delete and print checks
        ' further down.
        oSeguridad.s_setPermisos(web.f_str_rolActual)

        Dim id_prueba As Integer
        id_prueba = gri_check.a_int_valorSeleccionado

        If id_prueba > 0 Then
            ' Clears the copy date and its checkbox so a date chosen for the previous checklist is
            ' not carried over to this one.
            FechaCopia.FechaSeleccionada = Nothing
            chb_fechas.Checked = False

            Dim pruebaXDoc As New doc_documento_ot_pruebaCheckList(id_prueba, web.f_int_usuarioActual)

            ' The print report is looked up here only so the print button can later decide whether
            ' to get its popup script.
            Dim dtt_reportes As DataTable = rep_reporte.f_dttrep_reportes("reporte_codigo='formatos/pri_OT'", "", "id", web.f_str_empresaActual("rep_reporte"))
            dtlDatos.Visible = True
            ' One row per attribute of this equipment, order and checklist. dtlDatos_ItemDataBound
            ' reads id, valor, id_atributo, fechaToma, id_opcionatributo,
            ' cat_atributo_id_seccionAtributo and cat_atributo_id_tipoAtributo from these rows.
            Dim dtt_pruebas As DataTable = Equipo.f_dtt_variablesChecklistEquipo(m_int_idEquipo, a_int_idRegistro, web.f_str_empresaActual("cat_atributo"), pruebaXDoc.a_int_id_pruebaCheckList, False)
            Dim dtv_pruebas As New DataView(dtt_pruebas)
            dtv_pruebas.RowFilter = "valor = ''"
            ' The Seguridad permission set here and the functionality check in s_permiteEditar
            ' both write bti_eliminar.Enabled, so whichever of them runs last decides.
            bti_eliminar.Enabled = oSeguridad.f_bln_tienePermiso("inc_checkListOT", "eliminar")
            'no hay valores preseleccionados
            dtlDatos.DataSource = dtt_pruebas
            For Each fila As DataRow In dtt_pruebas.Rows
                If Not IsDBNull(fila("id")) Then
                    If (New equ_equipoAtributo(fila("id"), web.f_str_empresaActual)).a_int_id_reporteTecnico > 0 Then
                        Exit For
                    End If
                End If
            Next

            dtlDatos.DataBind()

            ' For each row that has a toma-date picker, adds a placeholder and appends ,'clientId'
            ' to str_foco. With two rows whose boxes are a and b, str_foco becomes ,'a','b'.
            For Each fila As GridViewRow In dtlDatos.Rows
                dateFecha = DirectCast(fila.FindControl("fecTomaDato"), website.samm_controles.fechaAvanzada)
                If dateFecha IsNot Nothing Then
                    txtFecha = DirectCast(dateFecha.FindControl("txt_fecha"), TextBox)
                    txtFecha.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_fecha"))
                    str_foco &= ",'" & txtFecha.ClientID & "'"
                End If
            Next

            ' Print stays visible but is enabled only for roles with the imprimir permission on
            ' doc_documento_ot.
            btiImprimir.Enabled = oSeguridad.f_bln_tienePermiso("doc_documento_ot", "imprimir")
            btiImprimir.Visible = True
            btiAceptar.Visible = True
            bti_eliminar.Visible = True
            'da valor al boton imprimir para el control
            If dtt_reportes.Rows.Count > 0 Then
                ' Opens the order's print popup with the order id in the query string. The return
                ' false stops the image button from posting back.
                btiImprimir.OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_ot','imp',null,null,'&id=" & a_int_idRegistro & "');return false;"
                Dim dtt_opcion As DataTable = rep_opcionReporte.f_dttrep_opcionReportes("opcionReporte_codigo='CL' and id_reporte=" & dtt_reportes.Rows(0)("id"), "", "id, opcionReporte, opcionReporte_codigo,defecto", web.f_str_empresaActual("rep_opcionReporte"))
                If dtt_opcion.Rows.Count > 0 Then
                    ' Keyed by report id, the session value is a pipe, the option code, a dot and
                    ' the option name. For code CL and option name X it holds |CL.X. Only the
                    ' first matching option row is used.
                    Session("samm_opcionReporte_" & dtt_reportes.Rows(0)("id")) = "|" & dtt_opcion.Rows(0)("opcionReporte_codigo") & "." & dtt_opcion.Rows(0)("opcionReporte")
                End If
            End If

        Else
            ' Nothing is selected, so the attribute grid and every action that needs a selected
            ' checklist are hidden.
            btiImprimir.Visible = False
            bti_eliminar.Visible = False
            dtlDatos.Visible = False
            btiAceptar.Visible = False
            'no está seleccionado nada  en la grilla...
        End If

        ' Only when at least one date box was found. The leading comma is dropped, so ,'a','b'
        ' becomes 'a','b', and that is passed as a JavaScript array to CopiarFechas together with
        ' the checkbox id and the copy-date box id.
        If str_foco <> "" Then
            str_foco = str_foco.Remove(0, 1)
            chb_fechas.Attributes("onclick") = "javascript:CopiarFechas('" & chb_fechas.ClientID & "','" & DirectCast(FechaCopia.FindControl("txt_fecha"), TextBox).ClientID & "',[" & str_foco & "])"
        End If

        ' The copy-date controls appear only while a checklist is selected, because they only have
        ' rows to fill then.
        chb_fechas.Visible = (id_prueba > 0)
        FechaCopia.Visible = (id_prueba > 0)
    End Sub

    ''' <summary>
    ''' Attaches the checklist chosen in drp_check to this order. The placeholder item has value 0,
    ''' so choosing it does nothing except rebind.
    ''' </summary>
    Protected Sub drp_check_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_check.SelectedIndexChanged
        If CDbl(drp_check.SelectedValue) > 0 Then
            ' The lookup does not filter on active, so a link that was deactivated earlier is
            ' found again. Reactivating it keeps one link row per order and checklist instead of
            ' inserting a duplicate.
            Dim dtt_check As DataTable = doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("[id_documento.ot]=" & a_int_idRegistro & " and id_pruebaCheckList=" & CInt(drp_check.SelectedValue), "", "id", web.f_str_empresaActual("doc_documento.ot"))
            If dtt_check.Rows.Count > 0 Then
                doc_documento_ot_pruebaCheckList.f_strActivarXID(dtt_check.Rows(0)("id"), True, web.f_int_usuarioActual, Nothing)
            Else
                Dim oregistro As New doc_documento_ot_pruebaCheckList(web.f_int_usuarioActual) With {.a_int_id_documento_ot = a_int_idRegistro, .a_int_id_pruebaCheckList = CInt(drp_check.SelectedValue)}
                oregistro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documento.ot"), Nothing)
            End If
        End If
        s_permiteEditar()
        ' Rebinding refreshes gri_check and drp_check. Both checklist queries exclude lists
        ' already actively attached, so the chosen list leaves the drop-down.
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Soft-deletes the selected checklist from the order. The link is loaded before it is
    ''' deactivated, so its checklist and order ids can be used to deactivate every attribute value
    ''' recorded under it.
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        If gri_check.a_int_valorSeleccionado > 0 Then
            Dim int_usuario As Integer
            int_usuario = web.f_int_usuarioActual
            Dim dtt_documentoOT_pruebaCheckList = New doc_documento_ot_pruebaCheckList(gri_check.a_int_valorSeleccionado, int_usuario)
            doc_documento_ot_pruebaCheckList.f_strActivarXID(gri_check.a_int_valorSeleccionado, "0", int_usuario, Nothing)

            Dim dtt_valores As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos("id_pruebaCheckList=" & dtt_documentoOT_pruebaCheckList.a_int_id_pruebaCheckList & " and [id_documento.ot]=" & dtt_documentoOT_pruebaCheckList.a_int_id_documento_ot, "", "id", web.f_str_empresaActual("equ_equipoAtributo"))
            For Each fila As DataRow In dtt_valores.Rows
                equ_equipoAtributo.f_strActivarXID(fila("id"), "0", int_usuario, Nothing)
            Next

            s_enlazar(a_int_idRegistro)
        End If
    End Sub
    ''' <summary>
    ''' Loads the control for one work order. All of the work is skipped when a_int_idRegistro is
    ''' not positive after the base call.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        If a_int_idRegistro > 0 Then
            s_inicializarControles()

            Dim oDocumentoOT As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)
            ' Must be set before s_validarCheck, because both checklist queries find the
            ' equipment's catalog through m_int_idEquipo.
            m_int_idEquipo = oDocumentoOT.a_int_id_equipo

            Dim oEquipo As New equ_equipo(oDocumentoOT.a_int_id_equipo, web.f_int_usuarioActual)
            s_validarCheck()

            ' Clears the grid selection to match the editor and buttons hidden just below, so no
            ' stale checklist stays selected after a rebind.
            gri_check.a_int_indiceSeleccionado = -1
            ' Only active links are listed, so checklists removed through eliminar stay hidden
            ' while their rows remain in the table.
            Dim dttDocumentoOT_pruebaCheckList As DataTable = doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("active=1 and [id_documento.ot]=" & a_int_idRegistro, "", "id, id_pruebaCheckList," & "cat_pruebaCheckList_pruebaCheckList", web.f_str_empresaActual("doc_documento.ot"))
            gri_check.s_enlazar(dttDocumentoOT_pruebaCheckList, False)

            btiAceptar.Visible = False

            btiImprimir.Visible = False
            bti_eliminar.Visible = False
            dtlDatos.Visible = False

            s_tableReportes()
        End If
    End Sub

    ''' <summary>
    ''' Resets the controls that depend on a selection: the copy-date checkbox and picker stay
    ''' hidden until s_seleccionarListdeGrilla shows them. It then reapplies the edit permissions.
    ''' </summary>
    Public Sub s_inicializarControles()
        chb_fechas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaCopia")
        chb_fechas.CssClass = "lbl"
        chb_fechas.Visible = False
        FechaCopia.Visible = False

        drp_check.ClearSelection()
        dtlDatos.Visible = False
        s_permiteEditar()
    End Sub

    ''' <summary>
    ''' Reconciles one checkbox list with the records cached in m_dtt_atributosEquipo, matching on
    ''' option id. If options 12 and 15 are stored and the user now ticks 15 and 20, then 15 gets
    ''' the new date and text, 20 is inserted and 12 is deactivated. The match uses the option id
    ''' alone, across all attributes of this checklist.
    ''' </summary>
    Private Sub s_guardarMultipleSeleccion(p_chb As CheckBoxList, p_int_idAtributo As Integer, p_dat_fechaTomaDato As Date, p_int_check As Integer, p_str_text As String)
        Dim oregistro As equ_equipoAtributo
        Dim idsEliminar As New ArrayList
        Dim dtv_atributosEquipo As New DataView(m_dtt_atributosEquipo)
        For Each ListaItem As ListItem In p_chb.Items
            'CODIGO PARA QUE GUARDE CORRECTAMENTE LOS DATOS
            'obtiene los atributos de los valores
            dtv_atributosEquipo.RowFilter = "id_opcionatributo=" & ListaItem.Value
            If ListaItem.Selected Then
                If dtv_atributosEquipo.Count = 0 Then
                    'Es nuevo
                    oregistro = New equ_equipoAtributo(0, web.f_int_usuarioActual)
                    oregistro.a_int_id_atributo = p_int_idAtributo
                    oregistro.a_int_id_equipo = m_int_idEquipo
                    oregistro.a_int_id_opcionAtributo = ListaItem.Value
                    oregistro.a_dat_fecha_ff = p_dat_fechaTomaDato
                    oregistro.a_int_id_documento_ot = a_int_idRegistro
                    oregistro.a_int_id_pruebaCheckList = p_int_check
                    oregistro.a_str_equipoAtributo = p_str_text

                    ' A new record gets the full key (attribute, equipment, order, checklist,
                    ' option) plus the toma date and the shared detail text.
                    lbl_mensaje.Text &= oregistro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else
                    'ID SELECCIONADO, pero ya existe existe y no hay que borrarlo
                    oregistro = New equ_equipoAtributo(dtv_atributosEquipo(0)("id"), web.f_int_usuarioActual)
                    oregistro.a_dat_fecha_ff = p_dat_fechaTomaDato
                    oregistro.a_str_equipoAtributo = p_str_text
                    lbl_mensaje.Text &= oregistro.f_strActualizar(Nothing)

                End If
            ElseIf dtv_atributosEquipo.Count > 0 Then
                'hay que eliminarlo
                idsEliminar.Add(dtv_atributosEquipo(0)("id"))
            End If
        Next

        ' Deactivations run after the loop, once every option has been compared with the cache.
        For Each idEliminar As Integer In idsEliminar
            oregistro = New equ_equipoAtributo(idEliminar, web.f_int_usuarioActual)
            oregistro.a_bol_active = 0
            lbl_mensaje.Text &= oregistro.f_strActivar(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Chooses which input each attribute row shows, based on its type code. f_str_guardarDato
    ''' later reads only the controls that are visible, so the visibility set here also decides what
    ''' gets saved.
    ''' </summary>
    Protected Sub dtlDatos_ItemDataBound(sender As Object, e As GridViewRowEventArgs) Handles dtlDatos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim txtValor As TextBox
            Dim txtDescList As TextBox 'detalle posiblemente del scompatibilui
            Dim drpValor As DropDownList
            Dim chbValores As CheckBoxList
            Dim txtValorNumerico As TextBox
            Dim lblIdAtributo As Label
            Dim fecValor As website.samm_controles.controles_general_fechaAvanzada
            Dim fecTomaDato As website.samm_controles.controles_general_fechaAvanzada
            Dim horaValor As website.samm_controles.controles_general_fechaAvanzada
            Dim trSeccion As HtmlControls.HtmlTableRow
            Dim tdIzq As HtmlControls.HtmlTableCell
            Dim tdDer As HtmlControls.HtmlTableCell
            Dim tdFechaToma As HtmlControls.HtmlTableCell
            Dim lblAtributo As Label
            Dim archivo_link As HyperLink
            ' A null valor becomes an empty string, so every type branch below can treat str_valor
            ' as text.
            Dim str_valor As String = IIf(e.Row.DataItem("valor").GetType().ToString.ToLower = "system.dbnull", "", e.Row.DataItem("valor"))
            archivo_link = DirectCast(e.Row.FindControl("archivo_link"), HyperLink)
            Dim rfv_texto As RequiredFieldValidator
            rfv_texto = DirectCast(e.Row.FindControl("rfv_texto"), RequiredFieldValidator)

            txtValor = DirectCast(e.Row.FindControl("txtValor"), TextBox)
            txtDescList = DirectCast(e.Row.FindControl("txtDescList"), TextBox)
            drpValor = DirectCast(e.Row.FindControl("drpValor"), DropDownList)
            chbValores = DirectCast(e.Row.FindControl("chbValores"), CheckBoxList)
            txtValorNumerico = DirectCast(e.Row.FindControl("txtValorNumerico"), TextBox)
            fecValor = DirectCast(e.Row.FindControl("fecValor"), website.samm_controles.controles_general_fechaAvanzada)
            fecTomaDato = DirectCast(e.Row.FindControl("fecTomaDato"), website.samm_controles.controles_general_fechaAvanzada)
            horaValor = DirectCast(e.Row.FindControl("horaValor"), website.samm_controles.controles_general_fechaAvanzada)
            trSeccion = DirectCast(e.Row.FindControl("trSeccion"), HtmlControls.HtmlTableRow)
            tdIzq = DirectCast(e.Row.FindControl("tdIzq"), HtmlControls.HtmlTableCell)
            tdDer = DirectCast(e.Row.FindControl("tdDer"), HtmlControls.HtmlTableCell)
            lblIdAtributo = DirectCast(e.Row.FindControl("lblIdAtributo"), Label)
            lblAtributo = DirectCast(e.Row.FindControl("lbl_atributo"), Label) 'es el atributo que se inserta antes de la tabla
            tdFechaToma = DirectCast(e.Row.FindControl("td_tomaDato"), HtmlControls.HtmlTableCell)

            ' lblID holds the existing record id. It stays empty when the attribute has no record
            ' yet, and f_str_guardarDato then inserts a new one.
            If e.Row.DataItem("id").GetType().ToString.ToLower() <> "system.dbnull" Then
                DirectCast(e.Row.FindControl("lblID"), TextBox).Text = e.Row.DataItem("id")
            End If

            ' A row with no section id is a section header. Every input and the toma-date cell are
            ' hidden, and the left cell spans both columns. lblIdAtributo is emptied, so
            ' f_str_guardarDato skips the row.
            If e.Row.DataItem("cat_atributo_id_seccionAtributo").GetType().ToString() = "System.DBNull" Then
                txtValor.Visible = False
                txtDescList.Visible = False
                drpValor.Visible = False
                chbValores.Visible = False
                txtValorNumerico.Visible = False
                fecValor.Visible = False
                horaValor.Visible = False
                tdIzq.ColSpan = 2
                trSeccion.Visible = True
                tdIzq.Visible = True
                tdDer.Visible = False
                lblIdAtributo.Text = ""
                tdFechaToma.Visible = False
            Else
                ' A non-empty attribute id is what marks the row as saveable in f_str_guardarDato.
                lblIdAtributo.Text = e.Row.DataItem("id_atributo")
                lblAtributo.Style("font-weight") = "normal"

                trSeccion.Visible = False

                ' Dates up to 01/01/1900 are treated as no date. f_str_guardarDato stores exactly
                ' that value when the user leaves the toma date empty.
                If Not e.Row.DataItem("fechaToma").GetType().ToString = "System.DBNull" AndAlso e.Row.DataItem("fechaToma") > "01/01/1900" Then
                    fecTomaDato.FechaSeleccionada = e.Row.DataItem("fechaToma")
                End If

                ' Each type code shows only its matching input. Code 1 shows plain text, code 2
                ' the numeric box, and codes 7 and 11 only a file link.
                Select Case CInt(e.Row.DataItem("cat_atributo_id_tipoAtributo"))
                    Case 3
                        'es un atributo tipo Fecha
                        txtDescList.Visible = False
                        txtValor.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        horaValor.Visible = False
                        fecValor.Visible = True
                        ' Visual Basic passes the property by reference with copy-back, so
                        ' whatever TryParse produces is assigned to the picker.
                        Date.TryParse(str_valor, fecValor.FechaSeleccionada)
                    Case 12
                        'es un atributo tipo Hora
                        txtDescList.Visible = False
                        txtValor.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = True
                        ' Only a 24-hour HH:mm text such as 14:30 is accepted. A text such as 2:30
                        ' pm does not parse.
                        Date.TryParseExact(str_valor, "HH:mm", Nothing, System.Globalization.DateTimeStyles.None, horaValor.FechaSeleccionada)
                    Case 4, 9, 10
                        'lista desplegable, Lista dinámica, tabla
                        txtDescList.Visible = True
                        txtDescList.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        drpValor.Visible = True
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                        txtValor.Visible = False
                        s_bindControl(e.Row.DataItem("id_atributo"), drpValor)
                        ' The drop-down starts with a placeholder whose value is 0, so a row with
                        ' no stored option shows the placeholder selected.
                        drpValor.SelectedValue = IIf(IsDBNull(e.Row.DataItem("id_opcionatributo")), "0", e.Row.DataItem("id_opcionatributo"))
                        txtDescList.Text = str_valor
                    Case 5
                        'lista desplegable multiple
                        txtDescList.Visible = True
                        txtDescList.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txtValor.Visible = False
                        ' A multiple-list value is read as option ids joined by "||", followed by
                        ' fields split by "&" whose third field is the free-text detail. For
                        ' "12||15&x&note" the detail is "note". A value holding "&" or "|" must
                        ' have at least three such fields.
                        Dim s_valor As String = str_valor

                        If s_valor <> "" Then
                            If s_valor.Contains("&") Then
                                Dim arr_partes() As String = s_valor.Split("&")
                                s_valor = If(arr_partes.Length > 2, arr_partes(2), "")
                            ElseIf s_valor.Contains("|") Then
                                ' A value with pipes but no ampersand holds only option ids, so
                                ' 12||15 has no detail and the box shows empty.
                                s_valor = ""
                            End If
                        End If

                        txtDescList.Text = s_valor
                        drpValor.Visible = False
                        chbValores.Visible = True
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                        ' Only the part before the first "&" is kept. "12||15&x&note" becomes
                        ' "12||15", which the split below turns into the ids 12 and 15.
                        str_valor = str_valor.Split("&")(0)
                        s_bindControl(e.Row.DataItem("id_atributo"), chbValores)
                        'marcar los valores ingresados
                        Dim arrValores() As String = Split(str_valor, "||", , CompareMethod.Text)

                        For i = 0 To arrValores.Length - 1
                            If chbValores.Items.FindByValue(arrValores(i)) IsNot Nothing Then
                                chbValores.Items.FindByValue(arrValores(i)).Selected = True
                            End If
                        Next

                    Case 2
                        ' The filter allows the current culture's decimal separator as an extra
                        ' character in the numeric box.
                        CType(e.Row.FindControl("ftbValorNumerico"), AjaxControlToolkit.FilteredTextBoxExtender).ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                        txtValor.Visible = False
                        txtDescList.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = True
                        fecValor.Visible = False
                        horaValor.Visible = False
                        ' Both comma and period become the culture's separator. Under a culture
                        ' that uses a comma, 3.5 shows as 3,5.
                        txtValorNumerico.Text = str_valor.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
                        Dim txtValorFormato = String.Format("{0:F}", txtValorNumerico.Text)
                    Case 1
                        txtValor.Visible = True
                        txtDescList.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                        txtValor.Text = str_valor

                    Case 8
                        'Códigos Automáticos
                        txtValor.Visible = True
                        ' Automatic codes are shown greyed and read-only, and the required
                        ' validator is switched off, so the field never demands input the user
                        ' cannot type.
                        txtValor.Style("background") = "rgb(200,200,200)"
                        txtValor.Enabled = False
                        rfv_texto.Enabled = False
                        txtValor.ReadOnly = True
                        txtDescList.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                        txtValor.Text = str_valor

                    Case 7, 11
                        Dim odoc_documento_ot = New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

                        ' Finds this attribute's record on the order. Only the first row is
                        ' checked for a technical-report id.
                        Dim dttRepIngreso As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos(" [id_documento.ot] = " & odoc_documento_ot.a_int_id & " and id_atributo = " & e.Row.DataItem("id_atributo") & " ", "", "", web.f_str_empresaActual("equ_equipoAtributo"))
                        If dttRepIngreso.Rows.Count > 0 AndAlso dttRepIngreso.Rows(0)("id_reporteTecnico") > 0 Then
                            ' Lists the files in that report's folder. The link becomes visible
                            ' even when the folder is empty, but it gets text and a target only
                            ' from the first file found.
                            Dim dttArchivos = web.f_dtt_archivosXcarpeta("../../archivos/ort_reporteTecnico/" & dttRepIngreso.Rows(0)("id_reporteTecnico"), Nothing)
                            archivo_link.Visible = True
                            If dttArchivos.Rows.Count > 0 Then
                                archivo_link.Text = dttArchivos.Rows(0)("archivo")
                                archivo_link.NavigateUrl = dttArchivos.Rows(0)("link")
                            End If
                        End If

                        ' With every input hidden, f_str_guardarDato assigns no value text for
                        ' this row, only the ids and the toma date.
                        txtValor.Visible = False
                        txtDescList.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                    Case 6
                        '"Memo"
                        txtValor.Visible = True
                        txtDescList.Visible = False
                        ' Memo values use a multi-line box with a wider CSS class, and the value
                        ' still goes through txtValor when it is saved.
                        txtValor.TextMode = TextBoxMode.MultiLine
                        txtValor.CssClass = "txt_largo"

                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                        txtValor.Text = str_valor

                    Case Else
                        ' For an unknown type code all value inputs are hidden, so saving the row
                        ' assigns no value text.
                        txtValor.Visible = False
                        chbValores.Visible = False

                        txtValor.Visible = False
                        drpValor.Visible = False
                        chbValores.Visible = False
                        txtValorNumerico.Visible = False
                        fecValor.Visible = False
                        horaValor.Visible = False
                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills a drop-down with the attribute's options in their orden sequence and inserts a
    ''' placeholder with value 0 at index 0. f_str_guardarDato stores that 0 as no option chosen.
    ''' </summary>
    Public Sub s_bindControl(p_id_atributo As Integer, p_drp As DropDownList)
        'carga los combos
        'dataSource
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        'valores
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccioneLista, "0"))
    End Sub

    ''' <summary>
    ''' Fills a checkbox list with the attribute's options, with no placeholder, because each box is
    ''' independent and leaving all unticked deactivates every stored option.
    ''' </summary>
    Public Sub s_bindControl(p_id_atributo As Integer, p_chb As CheckBoxList)
        'carga los combos
        'dataSource
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        'valores
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub
    ''' <summary>
    ''' Saves one dtlDatos row for the given checklist id. It loads the record named by lblID or
    ''' starts a new one, sets the key fields, and takes the value from whichever inputs
    ''' dtlDatos_ItemDataBound left visible. Multiple-choice rows go to s_guardarMultipleSeleccion
    ''' and return an empty string. Other rows return the insert or update message.
    ''' </summary>
    Public Function f_str_guardarDato(p_fila As GridViewRow, p_int_check As Integer) As String
        Dim txtValor As TextBox
        Dim txtDescList As TextBox 'detalle posiblemente del scompatibilui

        Dim drpValor As DropDownList
        Dim chbValores As CheckBoxList
        Dim txtValorNumerico As TextBox
        Dim tdSeccion As HtmlControls.HtmlTableCell
        Dim lblIdAtributo As Label
        Dim fecValor As website.samm_controles.controles_general_fechaAvanzada
        Dim fecTomaDato As website.samm_controles.controles_general_fechaAvanzada
        Dim horaValor As website.samm_controles.controles_general_fechaAvanzada

        txtValor = DirectCast(p_fila.FindControl("txtValor"), TextBox)
        txtDescList = DirectCast(p_fila.FindControl("txtDescList"), TextBox)
        drpValor = DirectCast(p_fila.FindControl("drpValor"), DropDownList)
        chbValores = DirectCast(p_fila.FindControl("chbValores"), CheckBoxList)
        txtValorNumerico = DirectCast(p_fila.FindControl("txtValorNumerico"), TextBox)
        tdSeccion = DirectCast(p_fila.FindControl("tdSeccion"), HtmlControls.HtmlTableCell)
        lblIdAtributo = DirectCast(p_fila.FindControl("lblIdAtributo"), Label)
        fecValor = DirectCast(p_fila.FindControl("fecValor"), website.samm_controles.controles_general_fechaAvanzada)
        fecTomaDato = DirectCast(p_fila.FindControl("fecTomaDato"), website.samm_controles.controles_general_fechaAvanzada)
        horaValor = DirectCast(p_fila.FindControl("horaValor"), website.samm_controles.controles_general_fechaAvanzada)
        Dim oRegistro As equ_equipoAtributo
        Dim str_resultado As String = ""
        If lblIdAtributo.Text <> "" Then
            ' An empty or earlier toma date is saved as 01/01/1900, which the display side reads
            ' back as no date.
            If fecTomaDato.FechaSeleccionada <= "01/01/1900" Then
                fecTomaDato.FechaSeleccionada = "01/01/1900"
            End If

            ' An empty lblID leaves a new record whose id is 0, and the insert-or-update choice
            ' below relies on that.
            If DirectCast(p_fila.FindControl("lblID"), TextBox).Text <> "" Then
                oRegistro = New equ_equipoAtributo(CInt(DirectCast(p_fila.FindControl("lblID"), TextBox).Text), web.f_int_usuarioActual)
            Else
                oRegistro = New equ_equipoAtributo(web.f_int_usuarioActual)
            End If

            oRegistro.a_int_id_atributo = lblIdAtributo.Text
            oRegistro.a_int_id_equipo = m_int_idEquipo
            oRegistro.a_int_id_documento_ot = a_int_idRegistro
            oRegistro.a_int_id_pruebaCheckList = p_int_check
            oRegistro.a_dat_fecha_ff = fecTomaDato.FechaSeleccionada

            ' The visible inputs are read in a fixed order, so a later one overwrites an earlier
            ' value text. For list types the detail box provides the text and the drop-down
            ' provides the option id.
            If txtValor.Visible Then
                oRegistro.a_str_equipoAtributo = txtValor.Text
            End If

            If txtDescList.Visible Then
                oRegistro.a_str_equipoAtributo = txtDescList.Text
            End If

            If drpValor.Visible Then
                ' A non-numeric selection is stored as option 0, the same value as the
                ' placeholder.
                oRegistro.a_int_id_opcionAtributo = IIf(IsNumeric(drpValor.SelectedValue), drpValor.SelectedValue, 0)
            End If
            If txtValorNumerico.Visible Then
                oRegistro.a_str_equipoAtributo = txtValorNumerico.Text
            End If
            If fecValor.Visible Then
                oRegistro.a_str_equipoAtributo = fecValor.FechaSeleccionada
            End If
            If horaValor.Visible Then
                oRegistro.a_str_equipoAtributo = horaValor.Horavalor
            End If

            If chbValores.Visible Then
                'hay que borrar e insertar nuevamente 
                'trae los id de los atributos de los valores seleccionados
                If m_dtt_atributosEquipo Is Nothing Then
                    ' Loaded only once per request. Every row in one save passes the same
                    ' checklist id, so this single query covers all multiple-choice rows.
                    m_dtt_atributosEquipo = equ_equipoAtributo.f_dttequ_equipoAtributos("[id_documento.ot]=" & a_int_idRegistro & " and id_equipo=" & m_int_idEquipo & " and id_pruebaCheckList=" & p_int_check, "", "id,id_opcionatributo", web.f_str_empresaActual("equ_equipo"))
                End If
                ' The detail text is written to every option ticked in this list, not just one of
                ' them.
                s_guardarMultipleSeleccion(chbValores, lblIdAtributo.Text, fecTomaDato.FechaSeleccionada, p_int_check, txtDescList.Text)
            Else
                If oRegistro.a_int_id = 0 Then
                    str_resultado = oRegistro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
                Else
                    str_resultado = oRegistro.f_strActualizar(Nothing)
                End If
            End If

            ' Puts the picker back to empty, so the 01/01/1900 placeholder is never shown to the
            ' user.
            If fecTomaDato.FechaSeleccionada <= "01/01/1900" Then
                fecTomaDato.FechaSeleccionada = Nothing
            End If
        End If
        Return str_resultado
    End Function

    ''' <summary>
    ''' Returns the active checklists not already actively attached to this order, aliased as id and
    ''' lista. Lists also linked to the equipment's catalog get a localized suggested suffix in
    ''' their display text.
    ''' </summary>
    Private Function f_dtt_checkTodos() As DataTable
        'tiene que traer todos LOS CHECK QUE NO SON ACTIVOS Y NO ESTÁN PREVIAMENTE SELECCIONADOS EN ESTE DOCUMENTO
        Dim dtt_check As DataTable = cat_pruebaCheckList.f_dttcat_pruebaCheckListes("active=1 and id not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & a_int_idRegistro & ")", "", "id,pruebaCheckList as lista", web.f_str_empresaActual("cat_pruebaCheckList"))
        'OBTENDERMOS LOS ID DE LOS CHECK SUGERIDOS.
        Dim dtt_sugeridos As DataTable = cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and [id_catalogo.equipo]=" & New equ_equipo(m_int_idEquipo, web.f_int_usuarioActual).a_int_id_catalogo_equipo, "", "id_pruebaCheckList as id_lista", web.f_str_empresaActual("equ_equipo"))
        ' Compares each suggested id with each checklist. If list 7 is in both tables, its text
        ' becomes its name plus the suffix in parentheses.
        For Each fila_sugerida As DataRow In dtt_sugeridos.Rows
            For Each fila_check As DataRow In dtt_check.Rows
                If fila_check("id") = fila_sugerida("id_lista") Then
                    fila_check("lista") &= " (" & web.f_str_textoDesdeArchivoRecurso("res_controles", "sugerido") & ") "
                End If
            Next
        Next


        Return dtt_check
    End Function

    ''' <summary>
    ''' Returns only the checklists linked to the equipment's catalog and not yet actively attached.
    ''' The aliases id and lista match f_dtt_checkTodos, so drp_check can bind either table.
    ''' </summary>
    Private Function f_dtt_checkSugeridos() As DataTable
        Return cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("id_pruebaCheckList not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & a_int_idRegistro & ") and active=1 and [id_catalogo.equipo]=" & New equ_equipo(m_int_idEquipo, web.f_int_usuarioActual).a_int_id_catalogo_equipo, "", "id_pruebaCheckList as id,cat_pruebaCheckList_pruebaCheckList as lista", web.f_str_empresaActual("cat_catalogo.equipo"))
    End Function

    ''' <summary>
    ''' Picks the starting mode for drp_check: suggested lists when any remain, otherwise all lists.
    ''' Once every suggested list is attached, the suggestion query returns no rows and the full
    ''' list is shown.
    ''' </summary>
    Private Sub s_validarCheck()
        chb_mostrarSugeridos.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "soloSugeridos")
        If f_dtt_checkSugeridos().Rows.Count = 0 Then
            'muestra todos los check que no sean activos
            s_mostrarTodos()
        Else
            'muestra los sugeridos 
            s_mostrarSugeridos()
        End If
    End Sub

    ''' <summary>
    ''' Switches to all lists and keeps the checkbox in step. The placeholder with value 0 is
    ''' selected, which drp_check_SelectedIndexChanged ignores.
    ''' </summary>
    Private Sub s_mostrarTodos()
        chb_mostrarSugeridos.Checked = False
        drp_check.ClearSelection()
        drp_check.DataSource = f_dtt_checkTodos()
        drp_check.DataBind()
        drp_check.Items.Insert(0, New ListItem(res_controles.seleccione, "0"))
        drp_check.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Same as s_mostrarTodos, but bound to the suggested lists and with the checkbox ticked.
    ''' </summary>
    Private Sub s_mostrarSugeridos()
        chb_mostrarSugeridos.Checked = True
        drp_check.ClearSelection()
        drp_check.DataSource = f_dtt_checkSugeridos()
        drp_check.DataBind()
        drp_check.Items.Insert(0, New ListItem(res_controles.seleccione, "0"))
        drp_check.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Lets the user switch between suggested and all lists. Each switch rebinds drp_check and
    ''' resets it to the placeholder.
    ''' </summary>
    Protected Sub chb_mostrarSugeridos_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarSugeridos.CheckedChanged
        If chb_mostrarSugeridos.Checked Then
            s_mostrarSugeridos()
        Else
            s_mostrarTodos()
        End If
    End Sub

    ''' <summary>
    ''' Delete depends only on the current role having the active eliminarCheckList functionality.
    ''' Saving, adding and the suggestion toggle depend on whether the document can still be edited.
    ''' </summary>
    Protected Sub s_permiteEditar()
        Dim bln_puedeEditar As Boolean = Documento.f_bln_puedeEditar(a_int_idRegistro)

        Dim dtt_funcionalidad As DataTable = seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_funcionalidad=(select id from gui_funcionalidad where nombreControl='eliminarCheckList' and active = 1) and active=1 and id_perfil=" & web.f_str_rolActual(), "", "", web.f_str_empresaActual())
        bti_eliminar.Enabled = (dtt_funcionalidad.Rows.Count > 0)
        btiAceptar.Enabled = bln_puedeEditar
        chb_mostrarSugeridos.Enabled = bln_puedeEditar
        drp_check.Enabled = bln_puedeEditar

    End Sub

    ''' <summary>
    ''' Shows one entry per technical report referenced by this order's attribute values, listing
    ''' the checklists that point to it. The label is the report number when it is not blank,
    ''' otherwise the report id. Report 40 with no number, referenced by lists A and B, becomes one
    ''' row labelled 40 with text - A&lt;br&gt;- B.
    ''' </summary>
    Private Sub s_tableReportes()
        Dim dtt_reporte = equ_equipoAtributo.f_dttequ_equipoAtributos("id_pruebaChecklist > 0 and id_reporteTecnico > 0 and [id_documento.ot]=" & a_int_idRegistro, "id_reporteTecnico", "distinct id_reporteTecnico, id_pruebaChecklist, cat_pruebachecklist_pruebachecklist lista, case when ltrim(rtrim(isNull(ort_reporteTecnico_numero,''))) <> '' then ort_reporteTecnico_numero else id_reporteTecnico end as reporte", web.f_str_empresaActual("equ_equipoAtributo"))
        ' With no reports the repeater is still bound to the empty table, so items from an earlier
        ' binding are cleared before the panel is hidden.
        If dtt_reporte.Rows.Count = 0 Then
            pnl_reportes.Visible = False
            rptReportes.DataSource = dtt_reporte
            rptReportes.DataBind()
            lbl_textCollapseReportes.Visible = False
            imb_ext.Visible = False
            Exit Sub
        End If
        lbl_textCollapseReportes.Visible = True
        pnl_reportes.Visible = True
        imb_ext.Visible = True
        Dim dtt_reporte_2 As New DataTable("reportes")
        Dim dtr As DataRow
        dtt_reporte_2.Columns.Add("id")
        dtt_reporte_2.Columns.Add("ort_reporteTecnico_numero")
        dtt_reporte_2.Columns.Add("cat_pruebachecklist_pruebachecklist")

        For Each dtr_reporte As DataRow In dtt_reporte.Rows
            ' Groups rows by their label. A label already seen adds its list name to the existing
            ' entry, and a new label starts a new entry.
            Dim dtf_filter = dtt_reporte_2.Select("ort_reporteTecnico_numero = '" & dtr_reporte("reporte") & "'")
            If (dtf_filter.Length > 0) Then
                dtf_filter(0)("cat_pruebachecklist_pruebachecklist") &= "<br>- " & dtr_reporte("lista").ToString
            Else
                dtr = dtt_reporte_2.NewRow
                dtr("id") = dtr_reporte("id_reporteTecnico")
                dtr("ort_reporteTecnico_numero") = dtr_reporte("reporte").ToString
                dtr("cat_pruebachecklist_pruebachecklist") = "- " & dtr_reporte("lista").ToString
                dtt_reporte_2.Rows.Add(dtr)
            End If
        Next

        rptReportes.DataSource = dtt_reporte_2
        rptReportes.DataBind()

        Dim litTituloReporte As Literal
        Dim litTituloPruebas As Literal
        ' The header is the repeater's first child and exists only after DataBind, which is why
        ' the titles are set after binding.
        litTituloReporte = CType(rptReportes.Controls(0).Controls(0).FindControl("litTituloReporte"), Literal)
        litTituloPruebas = CType(rptReportes.Controls(0).Controls(0).FindControl("litTituloPruebas"), Literal)

        litTituloReporte.Text = web.f_str_textoRecurso("reporteTecnico", "ort_reporteTecnico", True)
        litTituloPruebas.Text = web.f_str_textoRecurso("pruebaCheckList", "cat_pruebaCheckList", True)

        lbl_textCollapseReportes.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "inc_checklistOt_llenaEnReporte")
    End Sub

End Class
End Namespace
