' Loads and saves per-company configuration settings for three groups, 'otros', 'mobile' and
' 'alq', and builds the field lists shown as checkbox lists for default fields. For each group, a
' bind method reads rows through gen_config.f_dttgen_configes filtered by module and the current
' company. It then compares each row's config key to an enu_config member name and copies the
' stored value into the matching page control. The matching click handler works the other way
' round: when the module already has rows, it writes each control back through
' gen_config.f_strActualizar; otherwise it creates every key with s_insertarConfig. Proxy settings
' are kept in one value made of five fields joined by "|\". The field-list functions return
' two-column id/tt tables built from resource labels.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports samm_logica
Imports capadatos.samm_datos
Imports Newtonsoft.Json

Namespace samm_web
Partial Class forms_gen_maestros
    Inherits FormularioASPX

#Region "Otros"

    ''' <summary>
    ''' Calls s_inicializarControlesOtros first so labels and defaults are in place, then overwrites
    ''' the controls with whatever is stored for the 'otros' module. Keys with no stored row leave
    ''' their control as initialized.
    ''' </summary>
    Private Sub s_enlazarOtros()
        s_inicializarControlesOtros()
        Dim dtt_datos As DataTable

        Dim str_valor As String
        Dim str_desc As String

        ' Asks for only config, valor and descripcion, so the row ids needed for saving are not
        ' loaded here. btn_guardarOtros_Click queries again to get them.
        dtt_datos = gen_config.f_dttgen_configes("modulo = 'otros' and eid=" & f_str_empresaActual & "", "eid", "config, valor, descripcion", f_str_empresaActual)

        For Each row As DataRow In dtt_datos.Rows
            str_valor = row.Item("valor")
            str_desc = row.Item("descripcion")
            Dim config As String = row.Item("config").ToString
            ' Keys are matched by the enum member's name, so a stored config string must equal
            ' that name exactly for its row to reach a control.
            If config = enu_config.cuadrosViewState.ToString Then
                ' Only the view-state count ignores a blank stored value, so an empty row keeps
                ' whatever the textbox already held instead of clearing it.
                If str_valor <> "" Then
                    txt_rendirViewState.Text = str_valor
                End If
                lbl_rendirViewState.ToolTip = str_desc
            ElseIf config = enu_config.cantidadRegistrosDrop.ToString Then
                txt_registrosDrop.Text = str_valor
                lbl_registrosDrop.ToolTip = str_desc
            ElseIf config = enu_config.correoServidor.ToString Then
                txt_correoServidor.Text = str_valor
                lbl_correoServidor.ToolTip = str_desc
            ElseIf config = enu_config.correoRemitente.ToString Then
                txt_correoRemitente.Text = str_valor
                lbl_correoRemitente.ToolTip = str_desc
            ElseIf config = enu_config.correoCertificado.ToString Then
                rbl_correoCertificado.SelectedValue = str_valor
                lbl_correoCertificado.ToolTip = str_desc
            ElseIf config = enu_config.correoPuerto.ToString Then
                txt_correoPuerto.Text = str_valor
                lbl_correoPuerto.ToolTip = str_desc
            ElseIf config = enu_config.correoCredenciales.ToString Then
                txt_correoCredenciales.Text = str_valor
                lbl_correoCredenciales.ToolTip = str_desc
            ElseIf config = enu_config.tiempoejecucion.ToString Then
                ' This key fills its textbox but sets no tooltip, unlike the other keys in this
                ' chain.
                txt_tiempoejecucion.Text = str_valor
            Else
                ' The proxy and multiple-search-character keys sit in a nested If under the final
                ' Else. Any key matching none of the branches is ignored.
                If config = enu_config.proxy.ToString Then
                    If str_valor <> "" Then
                        txt_servidor.Text = Split(str_valor, "|\")(0)
                        txt_puerto.Text = Split(str_valor, "|\")(1)
                        txt_usuario.Text = Split(str_valor, "|\")(2)
                        txt_clave.Text = Split(str_valor, "|\")(3)
                        txt_dominio.Text = Split(str_valor, "|\")(4)
                    End If
                ElseIf config = enu_config.caracterBusquedaMultiple.ToString Then
                    txt_caracterBusquedaMultiple.Text = str_valor
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Saves the 'otros' tab in two steps: first the nine simple keys, then the proxy value, which
    ''' is built from five textboxes and handled separately.
    ''' </summary>
    Protected Sub btn_guardarOtros_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_guardarOtros.Click
        Dim dtt_Otros As DataTable
        Dim obj_config As gen_config
        Dim str_Valor As String

        ' This query includes the id column, which the gen_config constructor needs to address
        ' each row for the update.
        dtt_Otros = gen_config.f_dttgen_configes("modulo = 'otros'", "eid", "id, config,valor", f_str_empresaActual)
        Dim dtr_config() As DataRow
        ' The proxy row is captured before the loop because the loop skips it through Continue
        ' For. It is updated or inserted after the loop, depending on whether this array is empty.
        dtr_config = dtt_Otros.Select("config = 'proxy'")
        ' Any existing 'otros' row means every row is updated in place. An empty result means the
        ' module was never configured, so each simple key is inserted once.
        If dtt_Otros.Rows.Count > 0 Then

            For Each row As DataRow In dtt_Otros.Rows
                ' A fresh gen_config is built from the row id and the current user for each row,
                ' so no value carries over between iterations.
                obj_config = New gen_config(row.Item("id"), f_int_usuarioActual)
                Dim config As String = row.Item("config").ToString
                If config = enu_config.cuadrosViewState.ToString Then
                    obj_config.a_str_valor = txt_rendirViewState.Text
                ElseIf config = enu_config.cantidadRegistrosDrop.ToString Then
                    obj_config.a_str_valor = txt_registrosDrop.Text
                ElseIf config = enu_config.correoServidor.ToString Then
                    obj_config.a_str_valor = txt_correoServidor.Text
                ElseIf config = enu_config.correoRemitente.ToString Then
                    obj_config.a_str_valor = txt_correoRemitente.Text
                ElseIf config = enu_config.correoCertificado.ToString Then
                    obj_config.a_str_valor = rbl_correoCertificado.SelectedValue
                ElseIf config = enu_config.correoPuerto.ToString Then
                    obj_config.a_str_valor = txt_correoPuerto.Text
                ElseIf config = enu_config.tiempoejecucion.ToString Then
                    obj_config.a_str_valor = txt_tiempoejecucion.Text
                ElseIf config = enu_config.correoCredenciales.ToString Then
                    ' A blank credentials box does not assign a_str_valor. The object is written
                    ' back with whatever it holds after construction, so an empty field does not
                    ' overwrite credentials with an empty string.
                    If txt_correoCredenciales.Text <> "" Then
                        obj_config.a_str_valor = txt_correoCredenciales.Text
                    End If
                ElseIf config = enu_config.caracterBusquedaMultiple.ToString Then
                    obj_config.a_str_valor = txt_caracterBusquedaMultiple.Text
                Else
                    ' Proxy and unrecognised keys skip f_strActualizar. Without this line, those
                    ' rows would be saved with an unassigned value.
                    Continue For
                End If
                obj_config.f_strActualizar()
            Next
        Else
            ' The insert order follows the nine keys handled in the loop. The proxy row is not in
            ' this list; the block below inserts it because dtr_config is empty in this case.
            s_insertarConfig("otros", enu_config.cuadrosViewState.ToString, txt_rendirViewState.Text)
            s_insertarConfig("otros", enu_config.cantidadRegistrosDrop.ToString, txt_registrosDrop.Text)
            s_insertarConfig("otros", enu_config.correoServidor.ToString, txt_correoServidor.Text)
            s_insertarConfig("otros", enu_config.correoRemitente.ToString, txt_correoRemitente.Text)
            s_insertarConfig("otros", enu_config.correoCertificado.ToString, rbl_correoCertificado.SelectedValue)
            s_insertarConfig("otros", enu_config.correoPuerto.ToString, txt_correoPuerto.Text)
            s_insertarConfig("otros", enu_config.correoCredenciales.ToString, txt_correoCredenciales.Text)
            s_insertarConfig("otros", enu_config.tiempoejecucion.ToString, txt_tiempoejecucion.Text)
            s_insertarConfig("otros", enu_config.caracterBusquedaMultiple.ToString, txt_caracterBusquedaMultiple.Text)
        End If
        ' The proxy is saved only when all five fields are filled or all five are empty. A partial
        ' entry, such as server and port alone, leaves the stored proxy unchanged and reports
        ' nothing.
        If ((txt_servidor.Text <> "" And txt_puerto.Text <> "" And txt_usuario.Text <> "" And txt_clave.Text <> "" And txt_dominio.Text <> "") Or (txt_servidor.Text = "" And txt_puerto.Text = "" And txt_usuario.Text = "" And txt_clave.Text = "" And txt_dominio.Text = "")) Then
            If txt_servidor.Text <> "" And txt_puerto.Text <> "" And txt_usuario.Text <> "" And txt_clave.Text <> "" And txt_dominio.Text <> "" Then
                str_Valor = txt_servidor.Text & "|\" & txt_puerto.Text & "|\" & txt_usuario.Text & "|\" & txt_clave.Text & "|\" & txt_dominio.Text
            Else
                ' All five fields empty stores an empty string. s_enlazarOtros then skips the
                ' split and leaves the proxy textboxes untouched.
                str_Valor = ""
            End If
            ' An existing proxy row is updated through its id. Otherwise a new 'otros' proxy row
            ' is inserted, whether or not the other keys already existed.
            If dtr_config.Length > 0 Then
                obj_config = New gen_config(dtr_config(0).Item("id"), f_int_usuarioActual)
                obj_config.a_str_valor = str_Valor
                obj_config.f_strActualizar()
            Else
                s_insertarConfig("otros", enu_config.proxy.ToString, str_Valor)
            End If

        End If

    End Sub

#End Region

#Region "Mobile"

    ''' <summary>
    ''' Fills the mobile tab: labels first, then the two remember-flag radio lists and the two
    ''' format selectors from the stored 'mobile' rows.
    ''' </summary>
    Sub s_enlazarMobile()
        s_inicializarControlesMobile()
        Dim obj_config As New gen_config(f_int_usuarioActual)
        Dim dtt_Mobile As DataTable
        Dim str_Valor As String
        Dim str_desc As String

        ' Unlike the 'otros' and 'alq' loads, this filter names only the module and passes the
        ' current company separately as the last argument.
        dtt_Mobile = gen_config.f_dttgen_configes("modulo = 'mobile'", "eid", "id, config,valor,descripcion", f_str_empresaActual)
        If dtt_Mobile.Rows.Count > 0 Then

            For Each row As DataRow In dtt_Mobile.Rows
                str_Valor = row.Item("valor")
                str_desc = row.Item("descripcion")
                Dim config As String = row.Item("config").ToString
                If config = enu_config.kionAndroidComentarios.ToString Then
                    ' Setting SelectedValue requires the stored value to be one of the radio
                    ' list's item values.
                    rad_recordarComentarios.SelectedValue = str_Valor
                    lbl_recordarComentarios.ToolTip = str_desc
                ElseIf config = enu_config.kionAndroidRecomendaciones.ToString Then
                    rad_recordarRecomendaciones.SelectedValue = str_Valor
                    lbl_recordarRecomendaciones.ToolTip = str_desc
                ElseIf config = enu_config.formatoSOL.ToString Then
                    ' Only ValorSeleccionado is set here. The selector is bound after the loop, so
                    ' the stored value is already in place when the control binds.
                    bus_formatoSol.ValorSeleccionado = str_Valor
                    lbl_formatoSolicitud.ToolTip = str_desc
                ElseIf config = enu_config.formatoOT.ToString Then
                    bus_formatoOt.ValorSeleccionado = str_Valor
                    lbl_formatoOt.ToolTip = str_desc
                End If
            Next
        End If
        ' Bound with the tab, after the stored formats are set, as s_cargarAlquiler binds its warehouse: the tab
        ' was hidden when the page first loaded, so the controls did not bind themselves.
        bus_formatoSol.s_enlazar()
        bus_formatoOt.s_enlazar()
    End Sub

    ''' <summary>
    ''' Sets the four mobile labels from the res_etiquetas_gen resource file. The keys are used
    ''' exactly as they stand.
    ''' </summary>
    Sub s_inicializarControlesMobile()
        lbl_recordarComentarios.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "mostrarComentarios")
        lbl_recordarRecomendaciones.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "mostarRecomendaciones")
        lbl_formatoSolicitud.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "formatoSOL")
        lbl_formatoOt.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "formatoOT")
    End Sub

    ''' <summary>
    ''' Saves the mobile tab with the same update-or-insert pattern as the other groups: update
    ''' every existing 'mobile' row, or insert all four keys when none exist.
    ''' </summary>
    Protected Sub btn_guardarMobile_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_guardarMobile.Click
        Dim dtt_mobile As DataTable
        ' One gen_config object, created with only the user, serves every row. Each pass changes
        ' only a_int_id and a_str_valor before f_strActualizar.
        Dim configuracion As New gen_config(f_int_usuarioActual)

        dtt_mobile = gen_config.f_dttgen_configes("modulo = 'mobile'", "eid", "id, config", f_str_empresaActual)
        If dtt_mobile.Rows.Count > 0 Then
            For Each dr As DataRow In dtt_mobile.Rows
                ' Assigning the id is what points the shared object at this row before the update.
                configuracion.a_int_id = dr.Item("id")
                Dim config As String = dr.Item("config").ToString
                If config = enu_config.kionAndroidComentarios.ToString Then
                    configuracion.a_str_valor = rad_recordarComentarios.SelectedValue
                ElseIf config = enu_config.kionAndroidRecomendaciones.ToString Then
                    configuracion.a_str_valor = rad_recordarRecomendaciones.SelectedValue
                ElseIf config = enu_config.formatoSOL.ToString Then
                    configuracion.a_str_valor = bus_formatoSol.ValorSeleccionado
                ElseIf config = enu_config.formatoOT.ToString Then
                    configuracion.a_str_valor = bus_formatoOt.ValorSeleccionado
                End If
                configuracion.f_strActualizar()
            Next
        Else
            ' The four inserts cover the same keys as the update branch, so the first save creates
            ' the module's full set of rows.
            s_insertarConfig("mobile", enu_config.kionAndroidComentarios.ToString, rad_recordarComentarios.SelectedValue)
            s_insertarConfig("mobile", enu_config.kionAndroidRecomendaciones.ToString, rad_recordarRecomendaciones.SelectedValue)
            s_insertarConfig("mobile", enu_config.formatoSOL.ToString, bus_formatoSol.ValorSeleccionado)
            s_insertarConfig("mobile", enu_config.formatoOT.ToString, bus_formatoOt.ValorSeleccionado)
        End If
    End Sub

#End Region

#Region "Alquiler"

    ''' <summary>
    ''' Sets the four rental-tab labels, then loads the stored values. Three of the label resource
    ''' keys are the enu_config member names themselves, so renaming those enum members changes
    ''' which resource text is looked up.
    ''' </summary>
    Private Sub s_enlazarAlquiler()
        lbl_efectuarAlquiler.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "ejecutarAlquiler")
        lbl_detalleliquidacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", enu_config.detallealquilerliquidar.ToString)
        lbl_bodegaperdidos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", enu_config.bodegaPerdidos.ToString)
        lbl_reservarequalq.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", enu_config.verReservasAlquiler.ToString)
        s_cargarAlquiler()

    End Sub


    ''' <summary>
    ''' Copies the stored 'alq' values into three radio lists and the lost-items warehouse selector.
    ''' The rows are filtered by module and current company.
    ''' </summary>
    Private Sub s_cargarAlquiler()
        Dim dtt_Alquiler As DataTable
        Dim str_Valor As String
        Dim str_desc As String

        dtt_Alquiler = gen_config.f_dttgen_configes("modulo = 'alq' and eid=" & f_str_empresaActual & "", "eid", "config, valor, descripcion", f_str_empresaActual)
        For Each row As DataRow In dtt_Alquiler.Rows
            str_Valor = row.Item("valor")
            str_desc = row.Item("descripcion")
            Dim config As String = row.Item("config").ToString
            If config = enu_config.efectuarAlquiler.ToString Then
                ' As with the mobile radios, the stored value must match one of
                ' rbl_efectuarAlquiler's item values.
                rbl_efectuarAlquiler.SelectedValue = str_Valor
            ElseIf config = enu_config.detallealquilerliquidar.ToString Then
                rbl_detalleliquidaicon.SelectedValue = str_Valor
            ElseIf config = enu_config.bodegaPerdidos.ToString Then
                bus_bodegaPerdidos.ValorSeleccionado = str_Valor
            ElseIf config = enu_config.verReservasAlquiler.ToString Then
                rbl_reservarequalq.SelectedValue = str_Valor
            End If
        Next
        ' Binding runs after the loop so the selector binds with the stored warehouse already set
        ' in ValorSeleccionado.
        bus_bodegaPerdidos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Saves the rental tab. Existing rows are updated one by one with a fresh gen_config per row
    ''' id; if the module has no rows, all four keys are inserted.
    ''' </summary>
    Protected Sub btn_alquiler_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_alquiler.Click
        Dim dtt_alquiler As DataTable
        Dim obj_config As gen_config

        dtt_alquiler = gen_config.f_dttgen_configes("modulo = 'alq'", "eid", "id, config", f_str_empresaActual)
        If dtt_alquiler.Rows.Count > 0 Then
            For Each row As DataRow In dtt_alquiler.Rows
                obj_config = New gen_config(row.Item("id"), f_int_usuarioActual)
                ' Select Case compares the row's config object with the enum names as strings.
                ' Rows matching no Case still reach f_strActualizar.
                Select Case row.Item("config")
                    Case enu_config.efectuarAlquiler.ToString
                        obj_config.a_str_valor = rbl_efectuarAlquiler.SelectedValue
                    Case enu_config.detallealquilerliquidar.ToString
                        obj_config.a_str_valor = rbl_detalleliquidaicon.SelectedValue
                    Case enu_config.bodegaPerdidos.ToString
                        obj_config.a_str_valor = bus_bodegaPerdidos.ValorSeleccionado
                    Case enu_config.verReservasAlquiler.ToString
                        obj_config.a_str_valor = rbl_reservarequalq.SelectedValue
                End Select
                obj_config.f_strActualizar()
            Next
        Else
            ' The inserts use the same four keys and controls as the update branch, in the same
            ' order.
            s_insertarConfig("alq", enu_config.efectuarAlquiler.ToString, rbl_efectuarAlquiler.SelectedValue)
            s_insertarConfig("alq", enu_config.detallealquilerliquidar.ToString, rbl_detalleliquidaicon.SelectedValue)
            s_insertarConfig("alq", enu_config.bodegaPerdidos.ToString, bus_bodegaPerdidos.ValorSeleccionado)
            s_insertarConfig("alq", enu_config.verReservasAlquiler.ToString, rbl_reservarequalq.SelectedValue)
        End If

    End Sub

#End Region

#Region "camposPorDefecto"

    ''' <summary>
    ''' Fills six checkbox lists, one per document or entity type, each from a function returning an
    ''' id/tt table. Each list's label comes from res_etiquetas_gen.
    ''' </summary>
    Private Sub s_inicializarControlesParametros()
        'Camposequipos
        lbl_camposEquipos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposEquipos")
        ' DataTextField "tt" shows the resource label and DataValueField "id" carries the numeric
        ' code, so the saved selection depends on the ids, not the display text.
        chb_camposEquipos.DataSource = f_dtt_equipo()
        chb_camposEquipos.DataTextField = "tt"
        chb_camposEquipos.DataValueField = "id"
        chb_camposEquipos.DataBind()
        'Camposserviciosolicitud
        lbl_camposSolicitud.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposSolicitud")
        chb_camposSolicitud.DataSource = f_dtt_solicitud()
        chb_camposSolicitud.DataTextField = "tt"
        chb_camposSolicitud.DataValueField = "id"
        chb_camposSolicitud.DataBind()
        'CamposSOT
        lbl_camposOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposOT")
        chb_camposOT.DataSource = f_dtt_OT()
        chb_camposOT.DataTextField = "tt"
        chb_camposOT.DataValueField = "id"
        chb_camposOT.DataBind()
        'CamposOC
        lbl_camposOC.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposoc")
        chb_camposOC.DataSource = f_dtt_OC()
        chb_camposOC.DataTextField = "tt"
        chb_camposOC.DataValueField = "id"
        chb_camposOC.DataBind()
        'Camposserviciosolicitud
        lbl_camposSolFormn.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposSolFormn")
        chb_camposSolFormn.DataSource = f_dtt_SOLN()
        chb_camposSolFormn.DataTextField = "tt"
        chb_camposSolFormn.DataValueField = "id"
        chb_camposSolFormn.DataBind()
        'camposAlquiler
        lbl_camposALQ.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "camposALQ")
        chb_camposALQ.DataSource = f_dtt_ALQ()
        chb_camposALQ.DataTextField = "tt"
        chb_camposALQ.DataValueField = "id"
        chb_camposALQ.DataBind()

        ' The save button is shown only when f_bln_empresaActualEsHoja returns True. Otherwise the
        ' lists can still be viewed.
        btn_guardarParametros.Visible = f_bln_empresaActualEsHoja()
    End Sub

    ''' <summary>
    ''' Builds the equipment field list as a string-typed id/tt table. Each s_agregarATabla call
    ''' pairs a res_metadata label with a fixed numeric id from 0 to 10, eleven entries in all.
    ''' </summary>
    Public Function f_dtt_equipo() As DataTable
        Dim tt_equipo = New DataTable
        tt_equipo.Columns.Add("id", GetType(String))
        tt_equipo.Columns.Add("tt", GetType(String))
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_zona"), 0)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador"), 1)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_servicio"), 2)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_vencimientogarantiafabrica_ff"), 3)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_horasgarantia"), 4)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_costo"), 5)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_fechaimportacion_ff"), 6)
        ' Ids 8 and 7 are added out of numeric order, so the contact telephone appears before the
        ' contact name in the list. Each keeps its own id, so which field a checked box refers to
        ' is unchanged.
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_telefonocontacto"), 8)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_nombrecontacto"), 7)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_observaciones"), 9)
        s_agregarATabla(tt_equipo, f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_centroCosto"), 10)

        Return tt_equipo
    End Function

    ''' <summary>
    ''' Builds the request field list the same way: fourteen entries with ids 0 to 13, each label
    ''' taken from res_metadata.
    ''' </summary>
    Public Function f_dtt_solicitud() As DataTable
        Dim tt_solicitud = New DataTable
        tt_solicitud.Columns.Add("id", GetType(String))
        tt_solicitud.Columns.Add("tt", GetType(String))
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo"), 0)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh"), 1)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_id_contacto"), 2)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_cargo"), 3)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_direccion"), 4)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_telefono"), 5)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_fax"), 6)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_email"), 7)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_departamentosolicitud"), 8)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_tercero_proveedor"), 10)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_zona"), 11)
        ' Id 9 is added after ids 10 and 11, so display order differs from id order. Code that
        ' reads the checked values must go by id, not by position in the list.
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_mediosolicitud"), 9)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_horometro"), 12)
        s_agregarATabla(tt_solicitud, f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_usuario_asignado"), 13)
        Return tt_solicitud
    End Function

#End Region

End Class
End Namespace
