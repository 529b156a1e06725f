' Edits a technical report's checklist answers, stored as equipment attribute records tied to the
' report, to the OT document of its most recently created OT programming, and to that document's
' equipment. s_enlazar starts the flow: it resets the controls, fills drp_check with either the
' checklists already answered for the report or all catalog checklists, and then
' s_enlazarAtributos binds the answer grid. dtlDatos_ItemDataBound renders each grid row with the
' editor that fits the attribute type. Saving runs f_str_guardarDato on every grid row and reads
' back whichever editor binding left visible, so binding and saving must agree on which control
' holds each type's value. The document, equipment and checklist ids live in ViewState across
' postbacks, while m_dtt_atributosEquipo lasts only for the current request.
Imports capadatos.samm_datos
Imports interfaces.controles.ListaDetalle
Imports System.Web.UI
Imports samm_logica
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Globalization
Imports AjaxControlToolkit
Imports capadatos.samm_datos.base_datos.General.sqlServer.Configuracion
Imports samm_logica.CheckList
Imports System.Web
Imports System.Web.UI.ImageClickEventArgs

Namespace samm_componentes
Partial Class controles_ort_inc_checkListOT
    Inherits Componente
#Region "Declaraciones"
    ''' <summary>
    ''' Per-request cache of the saved rows (id, id_opcionatributo) for the checklist being saved.
    ''' f_str_guardarDato fills it the first time a checkbox-list row is saved, and
    ''' s_guardarMultipleSeleccion reads it. It is not in ViewState, so it starts empty on every
    ''' postback.
    ''' </summary>
    Dim m_dtt_atributosEquipo As DataTable
#End Region
#Region "Propiedades"
    ''' <summary>
    ''' Equipment of the OT document, loaded once and then kept in ViewState. It stays 0 while no
    ''' document is known.
    ''' </summary>
    Private ReadOnly Property m_int_idEquipo As Integer
        Get
            If ViewState("m_int_idEquipo") Is Nothing Then
                ' Returns 0 without caching, so a later access can still load the equipment once
                ' the document id becomes known.
                If m_int_idDocumento = 0 Then
                    Return 0
                Else
                    ViewState("m_int_idEquipo") = (New doc_documento_ot(m_int_idDocumento, -1)).a_int_id_equipo
                End If
            End If
            Return ViewState("m_int_idEquipo")
        End Get
    End Property
    ''' <summary>
    ''' OT document of the report, cached in ViewState. It comes from the newest OT-type programming
    ''' of the report: the query sorts by fechacreacion descending and keeps the top row.
    ''' </summary>
    Private ReadOnly Property m_int_idDocumento As Integer
        Get
            If ViewState("m_int_idDocumento") Is Nothing Then
                If Me.a_int_idRegistro = 0 Then
                    Return 0
                End If
                Dim dtt_datos = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & Me.a_int_idRegistro & " and id_tipoprogramacion=" & enu_tipoprogramacion.ot, "fechacreacion desc", "top 1 [id_documento.ot]", samm_web.web.f_str_empresaActual("ort_reporteTecnico"))
                If dtt_datos.Rows.Count > 0 Then
                    ViewState("m_int_idDocumento") = dtt_datos.Rows(0).Item(0)
                End If
            End If
            Return ViewState("m_int_idDocumento")
        End Get
    End Property
    ''' <summary>
    ''' Checklist currently shown in the grid. It reads as 0 until s_enlazarAtributos stores a
    ''' value.
    ''' </summary>
    Private Property m_int_idCheck As Integer
        Get
            Return ViewState("m_int_idCheck")
        End Get
        Set(value As Integer)
            ViewState("m_int_idCheck") = value
        End Set
    End Property
#End Region
#Region "Eventos Botones"
    ''' <summary>
    ''' Evento que responde al click del botón btiAceptar que genera o actualiza los datos
    ''' de los atributos para esta lista.
    ''' </summary>
    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        Dim lstr_valorCampo As String = ""
        ' The placeholder item has value "0", so with nothing chosen every row is saved with
        ' checklist 0.
        Dim int_idCheck As Integer = CInt(drp_check.SelectedValue)
        ' Each row is saved on its own, and the per-row messages are concatenated. Checkbox-list
        ' rows write their messages straight into lbl_mensaje instead.
        For Each fil_filaGrilla As GridViewRow In dtlDatos.Rows
            lstr_valorCampo &= f_str_guardarDato(fil_filaGrilla, int_idCheck)
        Next
        lbl_mensaje.Text &= lstr_valorCampo
        ' Rebinding reloads the grid from the database, so newly inserted rows get their ids in
        ' lblID and a second save updates them instead of inserting again.
        Me.s_enlazarAtributos()
    End Sub
#End Region
#Region "Métodos/Procedimientos"

    ''' <summary>
    ''' Binds the grid with the saved and pending variables of checklist t_idCheck for this report's
    ''' equipment and document, and sets up the print button. A value of 0 or less hides the grid
    ''' and all action buttons.
    ''' </summary>
    Private Sub s_seleccionarListdeGrilla(ByVal t_idCheck As Integer)
        Dim lstr_Ids As String = ""
        Dim seg As New samm_logica.Seguridad
        seg.s_setPermisos(samm_web.web.f_str_rolActual)
        If t_idCheck > 0 Then
            ' The copy-date option is reset each time a checklist is shown.
            FechaCopia.FechaSeleccionada = Nothing
            chb_fechas.Checked = False
            Dim dat_check As New doc_documento_ot_pruebaCheckList(m_int_idCheck, samm_web.web.f_int_usuarioActual)
            Dim dtt_reportes As DataTable = rep_reporte.f_dttrep_reportes("reporte_codigo='formatos/pri_OT'", "", "id", samm_web.web.f_str_empresaActual("rep_reporte"))
            dtlDatos.Visible = True
            ' Keys come from the cached document and equipment ids and from m_int_idCheck, not
            ' from t_idCheck. Callers pass m_int_idCheck, so the two match.
            Dim dtt_datos = Equipo.f_dtt_variablesChecklistEquipo(m_int_idEquipo, m_int_idDocumento, samm_web.web.f_str_empresaActual("cat_atributo"), m_int_idCheck, Me.a_int_idRegistro)
            Dim dvw_datos As New DataView(dtt_datos)
            dvw_datos.RowFilter = "valor = ''"
            dtlDatos.DataSource = dtt_datos
            dtlDatos.DataBind()
            Dim fec_fecha As samm_controles.fechaAvanzada
            Dim txt_fecha As TextBox
            For Each fil_fila As GridViewRow In dtlDatos.Rows
                fec_fecha = DirectCast(fil_fila.FindControl("fecTomaDato"), samm_controles.fechaAvanzada)
                If fec_fecha IsNot Nothing Then
                    txt_fecha = CType(fec_fecha.FindControl("txt_fecha"), TextBox)
                    txt_fecha.Attributes.Add("placeholder", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_fecha"))
                    lstr_Ids &= "," & "'" & txt_fecha.ClientID & "'"
                End If
            Next
            Me.btiAceptar.Visible = True
            ' Printing is set up only when a report with code formatos/pri_OT exists.
            If dtt_reportes.Rows.Count > 0 Then
                ' The client click opens the OT document's print popup with the cached document
                ' id. It returns false so the button causes no postback.
                btiImprimir.OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_ot','imp',null,null,'&id=" & Me.m_int_idDocumento & "');return false;"
                Dim dtt_opcion As DataTable = rep_opcionReporte.f_dttrep_opcionReportes("opcionReporte_codigo='CL' and id_reporte=" & dtt_reportes.Rows(0).Item("id"), "", "id, opcionReporte, opcionReporte_codigo,defecto", samm_web.web.f_str_empresaActual("rep_opcionReporte"))
                If dtt_opcion.Rows.Count > 0 Then
                    ' Preselects the report option coded CL for that report id. The session value
                    ' is "|" plus code, a dot and option name: an option named Lista gives
                    ' "|CL.Lista".
                    Session("samm_opcionReporte_" & dtt_reportes.Rows(0).Item("id")) = "|" & dtt_opcion.Rows(0).Item("opcionReporte_codigo") & "." & dtt_opcion.Rows(0).Item("opcionReporte")
                End If
            End If
        Else
            btiImprimir.Visible = False
            bti_eliminar.Visible = False
            dtlDatos.Visible = False
            btiAceptar.Visible = False
        End If
        If lstr_Ids <> "" Then lstr_Ids = lstr_Ids.Remove(0, 1)
    End Sub

    Protected Sub drp_check_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_check.SelectedIndexChanged
        ' Choosing the "0" placeholder leaves the grid as it is.
        If Me.drp_check.SelectedValue > 0 Then
            Me.s_enlazarAtributos()
        End If
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        ' Acts only when a row is selected in gri_check.
        If Me.gri_check.a_int_valorSeleccionado > 0 Then
            Dim lint_usuario As Integer = samm_web.web.f_int_usuarioActual
            Dim ldat_checklist As New doc_documento_ot_pruebaCheckList(gri_check.a_int_valorSeleccionado, lint_usuario)
            ' Deletion is a soft delete: the checklist record is set inactive ("0"), and so are
            ' its attributes in the loop below.
            doc_documento_ot_pruebaCheckList.f_strActivarXID(gri_check.a_int_valorSeleccionado, "0", lint_usuario, Nothing)
            ' The attribute filter combines the checklist id stored in m_int_idCheck with the OT
            ' document of the selected checklist record.
            Dim dtt_atributos = equ_equipoAtributo.f_dttequ_equipoAtributos("id_pruebaCheckList=" & Me.m_int_idCheck & " and [id_documento.ot]=" & ldat_checklist.a_int_id_documento_ot, "", "id", samm_web.web.f_str_empresaActual("equ_equipoAtributo"))
            For Each fil_fila As DataRow In dtt_atributos.Rows
                equ_equipoAtributo.f_strActivarXID(fil_fila("id"), "0", lint_usuario, Nothing)
            Next
            ' A full rebind refreshes both the dropdown and the grid after the records go
            ' inactive.
            Me.s_enlazar(Me.a_int_idRegistro)
        End If
    End Sub

#End Region

#Region "Overrides"

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' With no report id there is nothing to load, so the controls keep their previous state.
        If Me.a_int_idRegistro > 0 Then
            ' Order matters: controls are cleared first, then drp_check is filled, then
            ' s_enlazarAtributos reads the dropdown selection that was just set.
            Me.s_inicializarControles()
            Me.s_enlazarListas()
            Me.s_enlazarAtributos()
        End If
    End Sub

#End Region
#Region "Métodos"
    ''' <summary>
    ''' Puts the control in its empty state: resource texts, copy-date option hidden, no checklist
    ''' selected, empty grid, save hidden. It also applies the edit rule through s_permiteEditar.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.chb_mostrarDiligenciados.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "soloDiligenciados")
        Me.chb_fechas.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaCopia")
        Me.chb_fechas.CssClass = "lbl"
        Me.chb_fechas.Visible = False
        Me.FechaCopia.Visible = False
        Me.drp_check.ClearSelection()
        ' This sets btiAceptar.Enabled. Visibility is handled separately, so a hidden button can
        ' still be disabled when it reappears.
        Me.s_permiteEditar()
        Me.dtlDatos.DataSource = Nothing
        Me.dtlDatos.DataBind()
        Me.btiAceptar.Visible = False
    End Sub
    ''' <summary>
    ''' Procedimiento que enlaza los atributos de la lista seleccionada
    ''' en la grilla.
    ''' </summary>
    Private Sub s_enlazarAtributos()
        ' Loads every saved answer of the report that belongs to any checklist (id_pruebachecklist
        ' > 0), ordered by document and checklist.
        Dim dtt_atributos = equ_equipoAtributo.f_dttequ_equipoAtributos(" id_reporteTecnico =" & Me.a_int_idRegistro & " and id_pruebachecklist>0", "", "  [id_documento.ot], id_pruebaCheckList", samm_web.web.f_str_empresaActual)

        ' When every saved answer belongs to one checklist and the answered-only view is on, that
        ' checklist is selected automatically. If all rows carry checklist 9, drp_check jumps to
        ' 9.
        If dtt_atributos.DefaultView.ToTable(True, "id_pruebachecklist").Rows.Count = 1 And Me.chb_mostrarDiligenciados.Checked Then
            Me.drp_check.SelectedValue = dtt_atributos.DefaultView.ToTable(True, "id_pruebachecklist").Rows(0).Item("id_pruebachecklist")
        End If

        ' Once the report has saved answers, the grid is built from saved data for the selected
        ' checklist. Otherwise it shows the catalog attributes of the chosen checklist.
        If dtt_atributos.Rows.Count > 0 Then
            Me.m_int_idCheck = CInt(Me.drp_check.SelectedValue)
            If Me.drp_check.Items.FindByValue(Me.m_int_idCheck) Is Nothing Then
                Dim dat_check As New cat_pruebaCheckList(Me.m_int_idCheck, -1)
                Me.drp_check.Items.Add(New ListItem("#Modif " & dat_check.a_str_pruebaCheckList, Me.m_int_idCheck))
            End If
            Me.drp_check.SelectedValue = Me.m_int_idCheck
            Me.s_seleccionarListdeGrilla(Me.m_int_idCheck)
        Else
            If Me.drp_check.SelectedValue > 0 Then
                ' With no saved answers, the grid shows the plain attribute template of the
                ' selected checklist, all with empty values.
                Dim dtt_atributos_lista = Equipo.f_dtt_atributosCheckList(Me.drp_check.SelectedValue, samm_web.web.f_str_empresaActual("cat_atributo"), 0, -1, -1, TriState.UseDefault, True)
                Me.dtlDatos.DataSource = dtt_atributos_lista
                Me.dtlDatos.DataBind()
            Else
                Me.dtlDatos.DataSource = Nothing
                Me.dtlDatos.DataBind()
            End If
        End If
        ' Overrides the visibility set above. The save button shows only while the grid has a data
        ' source assigned in this request.
        Me.btiAceptar.Visible = (Me.dtlDatos.DataSource IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Método que permite guardar y/o actualizar los datos para una selección múltiple.
    ''' Selección múltiple dada por selección de check (checkbox).
    ''' </summary>
    ''' <param name="p_chb">Control checkbox en el que se pueden seleccionar opciones.</param>
    ''' <param name="p_int_idAtributo">Id del atributo que es de selección múltiple.</param>
    Private Sub s_guardarMultipleSeleccion(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, ByVal p_dat_fechaTomaDato As Date, p_int_check As Integer, p_str_text As String)
        ' Synchronises one checkbox-list attribute with its saved rows in m_dtt_atributosEquipo,
        ' which must already be loaded. A checked option with no row is inserted, a checked option
        ' with a row is updated, and an unchecked option with a row is deactivated. With options
        ' 12, 15 and 18, saved rows for 12 and 18, and boxes 12 and 15 checked: 12 is updated, 15
        ' inserted and 18 deactivated.
        Dim lalst_idAtributo As New ArrayList
        Dim ldtv_atributo As New DataView(Me.m_dtt_atributosEquipo)
        For Each lit_item As ListItem In p_chb.Items
            ' Matching uses the option id alone. The cached table holds all rows of the checklist,
            ' not only this attribute's.
            ldtv_atributo.RowFilter = "id_opcionatributo=" & lit_item.Value
            If lit_item.Selected Then
                Dim lequ_atributoequipo As equ_equipoAtributo
                If ldtv_atributo.Count = 0 Then
                    ' Id 0 marks a new record, which f_strInsertar creates with every link of the
                    ' answer filled in.
                    lequ_atributoequipo = New equ_equipoAtributo(0, samm_web.web.f_int_usuarioActual)
                    lequ_atributoequipo.a_int_id_atributo = p_int_idAtributo
                    lequ_atributoequipo.a_int_id_equipo = Me.m_int_idEquipo
                    lequ_atributoequipo.a_int_id_opcionAtributo = lit_item.Value
                    lequ_atributoequipo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    lequ_atributoequipo.a_int_id_documento_ot = Me.m_int_idDocumento
                    lequ_atributoequipo.a_int_id_pruebaCheckList = p_int_check
                    lequ_atributoequipo.a_str_equipoAtributo = p_str_text
                    lequ_atributoequipo.a_int_id_reporteTecnico = Me.a_int_idRegistro
                    lbl_mensaje.Text &= lequ_atributoequipo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipo"), Nothing)
                Else
                    ' Only the take date and detail text change on an existing option row, and
                    ' only the first matching row is updated.
                    lequ_atributoequipo = New equ_equipoAtributo(ldtv_atributo(0)("id"), samm_web.web.f_int_usuarioActual)
                    lequ_atributoequipo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    lequ_atributoequipo.a_str_equipoAtributo = p_str_text
                    lbl_mensaje.Text &= lequ_atributoequipo.f_strActualizar(Nothing)
                End If
            Else
                ' Deactivation is deferred until all items have been examined. Only unchecked
                ' options that have a saved row are collected.
                If ldtv_atributo.Count > 0 Then lalst_idAtributo.Add(ldtv_atributo(0)("id"))
            End If
        Next
        ' Inactivación de registros que no se seleccionaron
        For Each lit_identificador As Integer In lalst_idAtributo
            Dim lequ_atributoequipo As New equ_equipoAtributo(lit_identificador, samm_web.web.f_int_usuarioActual)
            lequ_atributoequipo.a_bol_active = False
            lbl_mensaje.Text &= lequ_atributoequipo.f_strActivar(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Renders one grid row. A row with no section is a section header spanning both columns. An
    ''' attribute row shows exactly the editor its type needs, filled from the stored value.
    ''' f_str_guardarDato later decides what to save from these visibility settings.
    ''' </summary>
    Protected Sub dtlDatos_ItemDataBound(sender As Object, e As GridViewRowEventArgs) Handles dtlDatos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim idValor As TextBox
            Dim txt_valor As TextBox
            Dim txt_valorDetalle As TextBox
            Dim drp_valor As DropDownList
            Dim chb_valor As CheckBoxList
            Dim txt_valorNumerico As TextBox
            ' A database null becomes an empty string, so every type handler below can treat the
            ' value as text.
            Dim lstr_valorDato As String = IIf(e.Row.DataItem("valor").GetType().ToString.ToLower = "system.dbnull", "", e.Row.DataItem("valor"))
            Dim hlk_archivo = DirectCast(e.Row.FindControl("archivo_link"), HyperLink)
            Dim rfv_texto = DirectCast(e.Row.FindControl("rfv_texto"), RequiredFieldValidator)
            txt_valor = e.Row.FindControl("txtValor")
            txt_valorDetalle = e.Row.FindControl("txtDescList")
            drp_valor = e.Row.FindControl("drpValor")
            chb_valor = e.Row.FindControl("chbValores")
            txt_valorNumerico = e.Row.FindControl("txtValorNumerico")
            Dim fecValor As samm_controles.controles_general_fechaAvanzada = DirectCast(e.Row.FindControl("fecValor"), samm_controles.controles_general_fechaAvanzada)
            Dim fecValorHora As samm_controles.controles_general_fechaAvanzada = DirectCast(e.Row.FindControl("horaValor"), samm_controles.controles_general_fechaAvanzada)
            Dim dptFechaTomaDato = DirectCast(e.Row.FindControl("fecTomaDato"), samm_controles.controles_general_fechaAvanzada)
            Dim tr_seccion = DirectCast(e.Row.FindControl("trSeccion"), HtmlTableRow)
            Dim td_seccion = DirectCast(e.Row.FindControl("tdIzq"), HtmlTableCell)
            Dim td_valor = DirectCast(e.Row.FindControl("tdDer"), HtmlTableCell)
            Dim lbl_idAtributo As Label = DirectCast(e.Row.FindControl("lblIdAtributo"), Label)
            Dim lbl_nombreAtributo As Label = DirectCast(e.Row.FindControl("lbl_atributo"), Label)
            Dim lbl_fechaToma As HtmlTableCell = DirectCast(e.Row.FindControl("td_tomaDato"), HtmlTableCell)
            ' Saved answers carry their record id into the lblID text box. Template rows leave it
            ' empty, which makes the save insert a new record.
            If e.Row.DataItem("id").GetType().ToString.ToLower <> "system.dbnull" Then
                idValor = e.Row.FindControl("lblID")
                idValor.Text = e.Row.DataItem("id")
            End If

            ' No section id marks a heading row. All editors are hidden.
            If e.Row.DataItem("cat_atributo_id_seccionAtributo").GetType().ToString = "System.DBNull" Then
                txt_valor.Visible = False
                txt_valorDetalle.Visible = False
                drp_valor.Visible = False
                chb_valor.Visible = False
                txt_valorNumerico.Visible = False
                fecValor.Visible = False
                fecValorHora.Visible = False
                td_seccion.ColSpan = 2
                tr_seccion.Visible = True
                td_seccion.Visible = True
                td_valor.Visible = False
                ' An empty attribute-id label is what makes f_str_guardarDato skip this row when
                ' saving.
                lbl_idAtributo.Text = ""
                lbl_fechaToma.Visible = False
            Else

                lbl_idAtributo.Text = e.Row.DataItem("id_atributo")
                lbl_nombreAtributo.Style("font-weight") = "normal"
                tr_seccion.Visible = False
                If e.Row.DataItem("fechaToma").GetType().ToString <> "System.DBNull" Then
                    ' Dates at or before 01/01/1900 are the marker that save writes when no take
                    ' date was chosen, so they are shown as empty.
                    If e.Row.DataItem("fechaToma") > "01/01/1900" Then
                        dptFechaTomaDato.FechaSeleccionada = CDate(e.Row.DataItem("fechaToma"))
                    End If
                End If
                ' Each case shows one editor and hides the rest. The two option cases also show
                ' the detail text box.
                Select Case e.Row.DataItem("cat_atributo_id_tipoAtributo")
                    Case enu_tipoAtributo.fecha
                        txt_valorDetalle.Visible = False
                        txt_valor.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValorHora.Visible = False
                        fecValor.Visible = True
                        ' VB passes the property ByRef with copy-back, so whatever TryParse
                        ' writes, including its failure value, ends up in the control.
                        DateTime.TryParse(lstr_valorDato, fecValor.FechaSeleccionada)
                        'Al consultar fechas en base de datos que no son datetime, se dan valores minimos no deseables en la
                        'aplicación.
                    Case enu_tipoAtributo.hora
                        txt_valorDetalle.Visible = False
                        txt_valor.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = True
                        ' Times are stored as 24-hour text such as "14:30". Any other format fails
                        ' to parse.
                        DateTime.TryParseExact(lstr_valorDato, "HH:mm", Nothing, Nothing, fecValorHora.FechaSeleccionada)
                    ' Options are bound before the stored option is selected. The detail box shows
                    ' the stored free text.
                    Case enu_tipoAtributo.opcion, enu_tipoAtributo.listaControlada, enu_tipoAtributo.EpocaPoliniza
                        txt_valorDetalle.Visible = True
                        txt_valorDetalle.Attributes.Add("placeholder", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        drp_valor.Visible = True
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        txt_valor.Visible = False
                        Me.s_bindControl(e.Row.DataItem("id_atributo"), drp_valor)
                        drp_valor.SelectedValue = e.Row.DataItem("id_opcionatributo")
                        txt_valorDetalle.Text = lstr_valorDato
                    Case enu_tipoAtributo.listaCheck
                        txt_valorDetalle.Visible = True
                        txt_valorDetalle.Attributes.Add("placeholder", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txt_valor.Visible = False
                        Dim str_detalleValor As String = lstr_valorDato
                        ' An empty value leaves the detail box blank.
                        If str_detalleValor <> "" Then
                            If str_detalleValor.Contains("&") Then
                                ' The stored multi-select value holds the selected option ids
                                ' joined by "||" before the first "&", and the detail text in the
                                ' third "&" field. For example, "12||15&a&nota" checks options 12
                                ' and 15 and shows "nota" as the detail.
                                str_detalleValor = str_detalleValor.Split("&")(2)
                            ElseIf str_detalleValor.Contains("|") Then
                                ' Without an "&", the third "|" field is the detail. "12||nota"
                                ' splits into "12", "" and "nota" and shows "nota". A value with
                                ' neither separator is shown whole.
                                str_detalleValor = str_detalleValor.Split("|")(2)
                            End If
                        End If
                        txt_valorDetalle.Text = str_detalleValor
                        drp_valor.Visible = False
                        chb_valor.Visible = True
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        ' Only the part before the first "&" holds option ids. For "12||15&a&nota"
                        ' that part is "12||15".
                        lstr_valorDato = lstr_valorDato.Split("&"c)(0)
                        ' The checkbox items must exist before the stored ids can be marked as
                        ' selected.
                        Me.s_bindControl(e.Row.DataItem("id_atributo"), chb_valor)
                        ' Ids missing from the current option list are ignored.
                        Dim str_valores() As String = Split(lstr_valorDato, "||", -1, CompareMethod.Text)
                        For i = 0 To str_valores.Length - 1
                            If chb_valor.Items.FindByValue(str_valores(i)) IsNot Nothing Then
                                chb_valor.Items.FindByValue(str_valores(i)).Selected = True
                            End If
                        Next
                    Case enu_tipoAtributo.numerico
                        Dim ftbValorNumerico As FilteredTextBoxExtender = e.Row.FindControl("ftbValorNumerico")
                        ' The current culture's decimal separator is added to the extender's
                        ' allowed characters.
                        ftbValorNumerico.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
                        txt_valor.Visible = False
                        txt_valorDetalle.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = True
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        ' Both "," and "." become the culture's separator. A stored "12.5" shows
                        ' as "12,5" under a culture that uses a comma.
                        txt_valorNumerico.Text = lstr_valorDato.Replace(",", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
                        String.Format("{0:F}", txt_valorNumerico.Text)
                    Case enu_tipoAtributo.texto
                        txt_valor.Visible = True
                        txt_valorDetalle.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        txt_valor.Text = lstr_valorDato
                    Case enu_tipoAtributo.texto_sugerido
                        txt_valor.Visible = True
                        ' Suggested text is shown greyed out and read-only. Its required validator
                        ' is switched off because the user cannot fill it.
                        txt_valor.Style("background") = "rgb(200,200,200)"
                        txt_valor.Enabled = False
                        rfv_texto.Enabled = False
                        txt_valor.ReadOnly = True
                        txt_valorDetalle.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        txt_valor.Text = lstr_valorDato
                    Case enu_tipoAtributo.fotografia, enu_tipoAtributo.documento

                        ' Looks in the report's file folder for a file named after the attribute
                        ' label plus an extension. A label Foto1 matches Foto1.jpg, and the first
                        ' match is linked.
                        Dim dtt_archivos As DataTable = samm_web.web.f_dtt_archivosXcarpeta("../../archivos/ort_reporteTecnico/" & Me.a_int_idRegistro, String.Format("archivo like '{0}.%'", lbl_nombreAtributo.Text))
                        If dtt_archivos IsNot Nothing AndAlso dtt_archivos.Rows.Count > 0 Then
                            hlk_archivo.Visible = True
                            hlk_archivo.Text = dtt_archivos.Rows(0)("archivo")
                            hlk_archivo.NavigateUrl = dtt_archivos.Rows(0)("link")
                        End If
                        txt_valor.Visible = False
                        txt_valorDetalle.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                    Case enu_tipoAtributo.area
                        txt_valor.Visible = True
                        txt_valorDetalle.Visible = False
                        ' Area attributes reuse txtValor as a multi-line box, so they save through
                        ' the same path as text.
                        txt_valor.TextMode = TextBoxMode.MultiLine
                        txt_valor.CssClass = "txt_largo"
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                        txt_valor.Text = lstr_valorDato
                    Case enu_tipoAtributo.documento, enu_tipoAtributo.fotografia
                        txt_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valor.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                    ' Unknown types show no editor, so save stores no value for them.
                    Case Else
                        txt_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valor.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_valorNumerico.Visible = False
                        fecValor.Visible = False
                        fecValorHora.Visible = False
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Método que permite realizar el enlace de las opciones que existen para un atributo en el drop down.
    ''' </summary>
    ''' <param name="p_id_atributo">Id del atributo por el que se buscan las opciones.</param>
    ''' <param name="p_drp">Drop donde se van a enlazar las opciones del atributo especificado.</param>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        ' Options come from the attribute's option list in their "orden" order, with "id" as value
        ' and the option name as text.
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", samm_web.web.f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        ' The placeholder has value "0", and save stores it as option 0.
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, "0"))
    End Sub
    ''' <summary>
    ''' Método que permite realizar el enlace de las opciones que existen para un atributo en el drop down.
    ''' </summary>
    ''' <param name="p_id_atributo">Id del atributo por el que se buscan las opciones.</param>
    ''' <param name="p_chb">Lista de checkbox donde se van a enlazar las opciones del atributo especificado.</param>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        ' Same option query as the dropdown overload, but with no placeholder, since an empty
        ' selection already means none.
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", samm_web.web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub
    ''' <summary>
    ''' Función para guardar cada fila de la grilla.
    ''' </summary>
    ''' <param name="p_fila">Fila que se desea guardar</param>
    ''' <param name="p_int_check">Identificador del checklist que se va modificar mediante las filas de la grilla</param>
    Public Function f_str_guardarDato(p_fila As GridViewRow, ByVal p_int_check As Integer) As String
        ' Saves one grid row and returns its message. Heading rows, and rows whose existing id
        ' belongs to another report, return an empty string. Checkbox-list rows also return an
        ' empty string, because s_guardarMultipleSeleccion writes straight into lbl_mensaje.
        Dim txt_valor As TextBox
        txt_valor = p_fila.FindControl("txtValor")
        Dim txt_valorDetalle As TextBox
        txt_valorDetalle = p_fila.FindControl("txtDescList")
        Dim drp_valor As DropDownList
        drp_valor = p_fila.FindControl("drpValor")
        Dim chb_valor As CheckBoxList
        chb_valor = p_fila.FindControl("chbValores")
        Dim txt_valorNumerico As TextBox
        txt_valorNumerico = p_fila.FindControl("txtValorNumerico")
        Dim td_seccion As HtmlTableCell
        td_seccion = p_fila.FindControl("tdSeccion")
        Dim lbl_idAtributo As Label
        lbl_idAtributo = p_fila.FindControl("lblIdAtributo")
        Dim fec_fechaValor As samm_controles.controles_general_fechaAvanzada = DirectCast(p_fila.FindControl("fecValor"), samm_controles.controles_general_fechaAvanzada)
        Dim fec_fechaToma As samm_controles.controles_general_fechaAvanzada = DirectCast(p_fila.FindControl("fecTomaDato"), samm_controles.controles_general_fechaAvanzada)
        Dim hora_hora As samm_controles.controles_general_fechaAvanzada = DirectCast(p_fila.FindControl("horaValor"), samm_controles.controles_general_fechaAvanzada)
        Dim lequ_atributoequipo As equ_equipoAtributo
        Dim lstr_mensaje As String = ""

        ' Heading rows were given an empty attribute-id label during binding.
        If lbl_idAtributo.Text <> "" Then
            Dim lint_idAtributoEquipo As Integer = 0
            If DirectCast(p_fila.FindControl("lblID"), TextBox).Text <> "" Then
                lint_idAtributoEquipo = CInt(DirectCast(p_fila.FindControl("lblID"), TextBox).Text)
                ' An id that does not belong to this report makes the row skipped rather than
                ' saved.
                If equ_equipoAtributo.f_dttequ_equipoAtributos("id=" & lint_idAtributoEquipo & " and id_reporteTecnico=" & Me.a_int_idRegistro, "", "id", samm_web.web.f_str_empresaActual("equ_equipoAtributo")).Rows.Count = 0 Then
                    Return lstr_mensaje
                End If
            End If

            ' No chosen take date is stored as 01/01/1900, the marker that binding later shows as
            ' empty.
            If fec_fechaToma.FechaSeleccionada <= "01/01/1900" Then 'no seleccionó
                fec_fechaToma.FechaSeleccionada = "01/01/1900"
            End If

            ' A row with no id builds a new entity. Its id stays 0, which selects insert further
            ' down.
            If lint_idAtributoEquipo <> 0 Then
                lequ_atributoequipo = New equ_equipoAtributo(lint_idAtributoEquipo, samm_web.web.f_int_usuarioActual)
            Else
                lequ_atributoequipo = New equ_equipoAtributo(samm_web.web.f_int_usuarioActual)
            End If
            lequ_atributoequipo.a_int_id_atributo = lbl_idAtributo.Text
            lequ_atributoequipo.a_int_id_equipo = Me.m_int_idEquipo
            lequ_atributoequipo.a_int_id_documento_ot = Me.m_int_idDocumento
            lequ_atributoequipo.a_int_id_pruebaCheckList = p_int_check
            lequ_atributoequipo.a_dat_fecha_ff = fec_fechaToma.FechaSeleccionada
            lequ_atributoequipo.a_int_id_reporteTecnico = Me.a_int_idRegistro
            ' Several editors may be visible, and the later assignment wins. Option types save the
            ' detail box as text and the dropdown as the option id.
            If txt_valor.Visible Then lequ_atributoequipo.a_str_equipoAtributo = txt_valor.Text
            If txt_valorDetalle.Visible Then lequ_atributoequipo.a_str_equipoAtributo = txt_valorDetalle.Text
            ' A non-numeric selection is stored as option 0.
            If drp_valor.Visible Then lequ_atributoequipo.a_int_id_opcionAtributo = IIf(IsNumeric(drp_valor.SelectedValue), drp_valor.SelectedValue, 0)
            If txt_valorNumerico.Visible Then lequ_atributoequipo.a_str_equipoAtributo = txt_valorNumerico.Text
            ' The date is converted to text with the current culture.
            If fec_fechaValor.Visible Then lequ_atributoequipo.a_str_equipoAtributo = fec_fechaValor.FechaSeleccionada
            If hora_hora.Visible Then lequ_atributoequipo.a_str_equipoAtributo = hora_hora.Horavalor
            If chb_valor.Visible Then
                'en chb_valor
                'id_opcion y en id_atributo el padre.
                If Me.m_dtt_atributosEquipo Is Nothing Then
                    ' Loaded once per request. All rows of a save share the same checklist, so
                    ' later checkbox rows reuse the same table.
                    Me.m_dtt_atributosEquipo = equ_equipoAtributo.f_dttequ_equipoAtributos("id_reporteTecnico=" & Me.a_int_idRegistro & " and [id_documento.ot]=" & Me.m_int_idDocumento & " and id_equipo=" & Me.m_int_idEquipo & " and id_pruebaCheckList=" & p_int_check, "", "id,id_opcionatributo", samm_web.web.f_str_empresaActual("equ_equipo"))
                End If
                ' The entity built above is not saved for checkbox rows. The multi-select routine
                ' writes its own records.
                Me.s_guardarMultipleSeleccion(chb_valor, lbl_idAtributo.Text, fec_fechaToma.FechaSeleccionada, p_int_check, txt_valorDetalle.Text)
            Else
                ' Id 0 means a new record.
                If lequ_atributoequipo.a_int_id = 0 Then
                    lstr_mensaje = lequ_atributoequipo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
                Else
                    lstr_mensaje = lequ_atributoequipo.f_strActualizar(Nothing)
                End If
            End If
            ' Clears the marker date so the control shows empty after saving.
            If fec_fechaToma.FechaSeleccionada <= "01/01/1900" Then 'no seleccionó
                fec_fechaToma.FechaSeleccionada = Nothing
            End If
        End If
        Return lstr_mensaje
    End Function

    ''' <summary>
    ''' Lists every catalog checklist as id and lista. Those linked and active for the equipment's
    ''' catalog get the "sugerido" resource text in brackets appended to their name.
    ''' </summary>
    Private Function f_dtt_checkTodos() As DataTable
        Dim dat_listas As DataTable = cat_pruebaCheckList.f_dttcat_pruebaCheckListes("", "", "id,pruebaCheckList as lista", samm_web.web.f_str_empresaActual("cat_pruebaCheckList"))
        ' The equipment is loaded to read its catalog, which selects the suggested checklists.
        Dim dtt_usados As DataTable = cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and [id_catalogo.equipo]=" & New equ_equipo(Me.m_int_idEquipo, samm_web.web.f_int_usuarioActual).a_int_id_catalogo_equipo, "", "id_pruebaCheckList as id_lista", samm_web.web.f_str_empresaActual("equ_equipo"))
        For Each row_usado As DataRow In dtt_usados.Rows
            For Each row_catalogo As DataRow In dat_listas.Rows
                ' Nested scan that compares every linked id with every catalog row.
                If row_catalogo("id") = row_usado("id_lista") Then
                    row_catalogo("lista") &= " (" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "sugerido") & ") "
                End If
            Next
        Next
        Return dat_listas
    End Function
    Private Function f_dtt_checkLlenados() As DataTable
        ' Distinct checklists with saved answers for this report and document. The aliases id and
        ' lista match f_dtt_checkTodos, so drp_check binds either table the same way.
        Return equ_equipoAtributo.f_dttequ_equipoAtributos("id_reporteTecnico=" & Me.a_int_idRegistro & " and [id_documento.ot] = " & Me.m_int_idDocumento, "", "distinct id_pruebaCheckList as id, cat_pruebachecklist_pruebachecklist as lista", samm_web.web.f_str_empresaActual("equ_equipoAtributo"))
    End Function
    Private Sub s_enlazarListas()
        ' Reports with any saved answers open in the answered-only view. Otherwise every checklist
        ' is offered.
        If Me.f_dtt_checkLlenados.Rows.Count = 0 Then
            Me.s_mostrarTodos()
        Else
            Me.s_mostrarLlenados()
        End If
    End Sub
    Private Sub s_mostrarTodos()
        ' The checkbox state is set to match the list being shown, so the user can switch views.
        Me.chb_mostrarDiligenciados.Checked = False
        Me.drp_check.ClearSelection()
        ' f_dtt_checkTodos queries the database on every bind.
        Me.drp_check.DataSource = Me.f_dtt_checkTodos
        Me.drp_check.DataBind()
        ' The "0" placeholder is added after binding and selected, so nothing is preselected.
        drp_check.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
        drp_check.SelectedValue = "0"
    End Sub
    Private Sub s_mostrarLlenados()
        ' Same as s_mostrarTodos but limited to the checklists that already have answers.
        Me.chb_mostrarDiligenciados.Checked = True
        Me.drp_check.ClearSelection()
        Me.drp_check.DataSource = Me.f_dtt_checkLlenados
        Me.drp_check.DataBind()
        drp_check.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
        drp_check.SelectedValue = "0"
    End Sub

    Protected Sub chb_mostrarDiligenciados_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarDiligenciados.CheckedChanged
        ' Resets the grid and selection before the dropdown is refilled for the chosen view.
        Me.s_inicializarControles()
        If Me.chb_mostrarDiligenciados.Checked Then
            Me.s_mostrarLlenados()
        Else
            Me.s_mostrarTodos()
        End If
    End Sub

    Protected Sub s_permiteEditar()
        ' Saving requires two things: the OT document must be editable and the report must have no
        ' signatures.
        Dim lbln_puedeEditar As Boolean = Documento.f_bln_puedeEditar(Me.m_int_idDocumento)
        Dim dts_firm = gen_firma.f_dttgen_firmas(String.Format("tabla = '{0}' and idObjeto = {1}",
                                                                       "ort_reporteTecnico",
                                                                       Me.a_int_idRegistro), String.Empty, "id", samm_web.web.f_str_empresaActual())

        ' Any signature record on the report locks the checklist, whatever the document state.
        btiAceptar.Enabled = lbln_puedeEditar AndAlso dts_firm.Rows.Count = 0


    End Sub

#End Region


End Class
End Namespace
