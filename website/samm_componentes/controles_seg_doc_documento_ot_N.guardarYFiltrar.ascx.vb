' Backs a work-order document form with two jobs. It saves the form's values into a
' doc_documento_ot record, and it builds a SQL WHERE fragment from the same controls for
' searching. s_guardarFormulario either loads the record named by a_int_idRegistroSeleccionado or
' starts a new one when that id is 0. It copies the controls onto the object and inserts or
' updates it, then runs a chain of follow-up saves (taxonomy, equipment traceability, contacts),
' each gated on strResultado still being empty. f_str_obtenerFiltro appends one "and" clause per
' filled control, passing typed text through f_str_escaparTexto and numbers through
' f_str_valorNumerico before they are concatenated.
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes
    Partial Public Class controles_seg_doc_documento_ot_N
        Inherits formularioASCX

        ''' <summary>
        ''' Saves the form. Runs to the end unless the main date is in the future. Follow-up steps
        ''' run only while every earlier step has returned an empty string, so the first failure
        ''' skips the rest and is the one shown in lbl_mensaje.
        ''' </summary>
        Public Sub s_guardarFormulario()
            Dim odatDocumento As capadatos.samm_datos.doc_documento_ot
            ' Empty means success throughout the method; any other text is an error message
            ' returned by a save call or taken from the resources.
            Dim strResultado As String = ""
            'Especiales-----------------------------------------------------------------------------------------

            If a_int_idRegistroSeleccionado = 0 Then
                ' New record: only the current user is given, so every property the form does not
                ' set keeps whatever the constructor assigns.
                odatDocumento = New capadatos.samm_datos.doc_documento_ot(web.f_int_usuarioActual)
            Else
                ' Existing record: loaded by id. The three percentages below are written only in
                ' this branch, so a new record never takes them from the form.
                odatDocumento = New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
                ' An empty box stores 0 rather than leaving the loaded value, so clearing the
                ' field resets it.
                If txt_porcentajeCliente.Text <> "" Then
                    ' The string is converted implicitly to the Double property using the current
                    ' culture; text that is not a number raises a conversion error here and stops
                    ' the save.
                    odatDocumento.a_dbl_porcentajeCliente = txt_porcentajeCliente.Text
                Else
                    odatDocumento.a_dbl_porcentajeCliente = 0
                End If

                If txt_porcentajeDistribuidor.Text <> "" Then
                    odatDocumento.a_dbl_porcentajeDistribuidor = txt_porcentajeDistribuidor.Text
                Else
                    odatDocumento.a_dbl_porcentajeDistribuidor = 0
                End If

                If txt_porcentajeFabricante.Text <> "" Then
                    odatDocumento.a_dbl_porcentajeFabricante = txt_porcentajeFabricante.Text
                Else
                    odatDocumento.a_dbl_porcentajeFabricante = 0
                End If

            End If
            ' Captures the equipment id before the form overwrites it. It is compared after saving
            ' to decide whether equipment traceability must be rewritten.
            Dim intEquipoViejo As Integer = odatDocumento.a_int_id_equipo

            ' Controles de Texto
            odatDocumento.a_str_documento_ot = Me.txt_documento_ot.Text
            ' Copies the control's Texto property rather than Text, like the other multi-line
            ' fields below.
            odatDocumento.a_str_motivoServicio = Me.txt_motivoServicio.Texto

            ' Controles radiobutton list
            If rbl_enTaller.SelectedValue <> Nothing Then odatDocumento.a_bol_enTaller = rbl_enTaller.SelectedValue

            ' Controles de Texto
            odatDocumento.a_str_diagnosticoInicial = Me.txt_diagnosticoInicial.Texto
            ' Controles de Texto
            odatDocumento.a_str_contacto = Me.txt_contacto.Text
            ' Controles de Texto
            odatDocumento.a_str_cargo = Me.txt_cargo.Text
            ' Controles de Texto
            odatDocumento.a_str_telefono = Me.txt_telefono.Text
            ' Controles de Texto
            odatDocumento.a_str_fax = Me.txt_fax.Text
            ' Controles de Texto
            odatDocumento.a_str_email = Me.txt_email.Text
            ' Controles de Texto
            odatDocumento.a_str_direccionUbicacion = Me.txt_direccionUbicacion.Texto
            ' Busqueda estatica
            If bus_zona.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_zona = bus_zona.ValorSeleccionado

            ' The currency is fixed to 1 whatever the form shows.
            odatDocumento.a_int_id_moneda = 1
            ' Controles de Texto
            If txt_duracionEstimada.Text <> "" Then
                ' Same implicit text-to-Double conversion as the percentages: empty stores 0 and
                ' non-numeric text fails.
                odatDocumento.a_dbl_duracionEstimada = txt_duracionEstimada.Text
            Else
                odatDocumento.a_dbl_duracionEstimada = 0
            End If

            ' Controles de Fecha Fecha Hora
            If fec_fechaGarantia_ff.Texto <> "" Then odatDocumento.a_dat_fechaGarantia_ff = Me.fec_fechaGarantia_ff.FechaSeleccionada
            ' Controles de Fecha Fecha Hora
            If fec_fechaCompromiso_fh.Texto <> "" Then odatDocumento.a_dat_fechaCompromiso_fh = Me.fec_fechaCompromiso_fh.FechaSeleccionada
            ' Controles de Texto
            odatDocumento.a_str_trabajos = Me.txt_trabajos.Texto
            ' Controles de Texto
            odatDocumento.a_str_recomendaciones = Me.txt_recomendaciones.Texto
            ' Controles de Texto
            odatDocumento.a_str_compromisos = Me.txt_compromisos.Texto
            ' Controles de Texto
            odatDocumento.a_str_reclamacionFabrica = Me.txt_reclamacionFabrica.Text
            ' Controles radiobutton list
            If rbl_segunTempario.SelectedValue <> Nothing Then odatDocumento.a_bol_segunTempario = rbl_segunTempario.SelectedValue
            ' Controles radiobutton list
            If rbl_distribuyeCentros.SelectedValue <> Nothing Then odatDocumento.a_bol_distribuyeCentros = rbl_distribuyeCentros.SelectedValue
            ' Busqueda estatica
            If bus_tipoServicio.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
            ' Busqueda estatica
            If bus_equipo.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_equipo = bus_equipo.ValorSeleccionado
            ' Busqueda estatica
            If bus_usuario_coordinador.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_usuario_coordinador = bus_usuario_coordinador.ValorSeleccionado
            ' Busqueda estatica
            If bus_motivoCancelacion.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_motivoCancelacion = bus_motivoCancelacion.ValorSeleccionado
            ' Busqueda estatica
            If bus_sucursal.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
            ' Busqueda estatica
            If bus_sistema.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_sistema = bus_sistema.ValorSeleccionado
            ' Busqueda estatica
            If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado

            ' May be replaced further down: on a new record the contract is taken from
            ' m_int_idContrato instead.
            If bus_contrato.ValorSeleccionado <> -1 Then odatDocumento.a_int_id_contrato = bus_contrato.ValorSeleccionado

            ' Built before f_strActualizar runs, so it reflects the record as it was before this
            ' save. It is handed to s_almacenarCMM together with the update result.
            Dim odatDocumentoAntiguo As New capadatos.samm_datos.doc_documento(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            'campos no incluidos en componente.
            odatDocumento.a_str_documento_codigo = txt_documento_codigo.Text

            If txt_documento_numero.Text <> "" Then
                ' CInt rounds decimal text to the nearest integer (banker's rounding) and raises
                ' an error for non-numeric text. When the box is empty the object keeps its loaded
                ' or default number.
                odatDocumento.a_int_documento_numero = CInt(txt_documento_numero.Text)
            End If
            ' Loaded even when no subtype is chosen (value -1); the prefix then comes from
            ' whatever that lookup yields.
            Dim odatSubtipo As New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)
            odatDocumento.a_str_prefijo = odatSubtipo.a_str_prefijo
            ' Writes the prefix back into the form so the user sees the value that will be stored.
            txt_prefijo.Text = odatDocumento.a_str_prefijo
            If fec_fecha_fh.Texto <> "" Then
                ' Only dates up to the current moment are accepted.
                If fec_fecha_fh.FechaSeleccionada <= Now() Then
                    odatDocumento.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada
                    ' Clears a previous date warning once a valid date is given.
                    Me.lbl_mensaje.Text = ""
                Else
                    Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                    ' Leaves before any insert or update, so nothing is written to the database.
                    ' Only the in-memory object and txt_prefijo have been changed by this point.
                    Exit Sub
                End If
            End If
            ' Each optional date is copied only when its control has text, so an empty control
            ' leaves the stored date untouched on an edit.
            If fec_fechaSugerida_fh.Texto <> "" Then
                odatDocumento.a_dat_fechaSugerida_fh = fec_fechaSugerida_fh.FechaSeleccionada
            End If
            If fec_fechaCierre_ff.Texto <> "" Then
                odatDocumento.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
            End If
            If fec_fechaLimite_fh.Texto <> "" Then
                odatDocumento.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada
            End If
            ' In these lookups -1 means nothing chosen and keeps the current value.
            If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
                odatDocumento.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
            End If
            If bus_tercero_cliente.ValorSeleccionado <> -1 Then
                odatDocumento.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
            End If
            If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
                odatDocumento.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
            End If
            If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
                odatDocumento.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
            End If

            ' Uses the equipment id as finally set above: the newly chosen one if any, otherwise
            ' the loaded one.
            Dim odatEquipo As New capadatos.samm_datos.equ_equipo(odatDocumento.a_int_id_equipo, -1)
            ' Rebuilds the work-order text from the equipment serial, the equipment name and the
            ' displayed texts of the branch and client lookups. This replaces what was typed in
            ' txt_documento_ot earlier.
            odatDocumento.a_str_documento_ot = samm_logica.OT.f_str_CMMOT(odatEquipo.a_str_equipo_serial, odatEquipo.a_str_equipo, bus_sucursal.TextoSeleccionado, bus_tercero_cliente.TextoSeleccionado)

            ' Holds the source document a new record is created from; it feeds the flow check
            ' below.
            Dim odatDocumentoParaGestion As capadatos.samm_datos.doc_documento
            ' Passed to f_str_accionesAlCrearDocumento; whatever it holds after that call is shown
            ' as the document number.
            Dim intIDNuevaGestion As Integer

            ' Insert path for new records; the Else branch updates an existing one.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                ' A new document starts in the initial state configured for its subtype in the
                ' current company's doc_estadotipodocumento table.
                odatDocumento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(odatDocumento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                odatDocumento.a_int_id_contrato = m_int_idContrato
                ' The "src" query value names the document this one is created from and is stored
                ' in a_int_id_documento.
                If Request.QueryString("src") <> "" Then
                    odatDocumento.a_int_id_documento = Request.QueryString("src")
                End If

                ' Loads that source document; its subtype and state decide whether the flow allows
                ' the new subtype.
                odatDocumentoParaGestion = New capadatos.samm_datos.doc_documento(odatDocumento.a_int_id_documento, web.f_int_usuarioActual)

                ' With "vst" present the record is inserted directly, without the flow check or
                ' the creation actions.
                If Request.QueryString("vst") <> "" Then 'Es diferente de NOTHING porque se van ingresando los equipos de a uno (1)
                    strResultado = odatDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                    ' Reloaded by the id obtained on insert so the number assigned during the
                    ' insert can be shown.
                    odatDocumento = New capadatos.samm_datos.doc_documento_ot(odatDocumento.a_int_id, web.f_int_usuarioActual)
                    Me.txt_documento_numero.Text = odatDocumento.a_int_documento_numero
                    ' The fixed visit named by "vst" is then pointed at the new work order and
                    ' updated.
                    Dim odatVisitaFija As New capadatos.samm_datos.cnt_visitaFija(Request.QueryString("vst"), web.f_int_usuarioActual)
                    odatVisitaFija.a_int_id_documento_ot = odatDocumento.a_int_id
                    odatVisitaFija.f_strActualizar(Nothing)
                Else

                    ' -1 from the flow check rejects the source-subtype/state to new-subtype
                    ' combination and produces the flow error instead of an insert.
                    If samm_logica.Documento.f_int_validaReplicarItemsEnFlujoDocumento(odatDocumentoParaGestion.a_int_id_subtipoDocumento, odatDocumentoParaGestion.a_int_id_estadoTipoDocumento, odatDocumento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento")) <> -1 Then
                        strResultado = odatDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        ' Creation actions run only after a successful insert, using
                        ' a_int_idRegistroDuplicar and the new id.
                        If strResultado = "" Then
                            strResultado = FormularioDocumento.f_str_accionesAlCrearDocumento(Me.a_int_idRegistroDuplicar, odatDocumento.a_int_id, intIDNuevaGestion)
                            Me.txt_documento_numero.Text = intIDNuevaGestion

                        End If
                    Else
                        strResultado = Resources.res_mensajes.errorFlujoDocumento
                    End If

                End If
            Else
                ' Edit path: a plain update. s_almacenarCMM then receives the pre-save copy and
                ' the update result.
                strResultado = odatDocumento.f_strActualizar(Nothing)
                Me.s_almacenarCMM(odatDocumentoAntiguo, strResultado)
            End If
            ' Taxonomy is saved only when its row is visible, under the "doc_documento.ot" key and
            ' the record's id.
            If strResultado = "" And tr_taxonomia.Visible = True Then
                strResultado = (New samm_logica.Taxonomia).f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, "doc_documento.ot", odatDocumento.a_int_id, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual)
            End If
            ' Traceability is rewritten only when the equipment id differs from the one captured
            ' before the form was copied.
            If intEquipoViejo <> odatDocumento.a_int_id_equipo And strResultado = "" Then
                strResultado = samm_logica.Equipo.f_str_actualizarTrazabilidadDocumento(odatDocumento.a_int_id, odatDocumento.a_int_id_equipo, odatDocumento.a_int_id_sucursal, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual)
            End If
            ' ValorSeleccionado holds the chosen contacts as one string; f_intV_crearLista turns
            ' it into the list of ids that replaces the document's contact links.
            If strResultado = "" And busContactos.ValorSeleccionado <> "" Then
                Dim rdcContacto As New capadatos.samm_datos.doc_documento_contacto(web.f_int_usuarioActual)
                strResultado = rdcContacto.f_str_actualizarXdocumento(samm_logica.Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), odatDocumento.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
            End If

            ' Any failure from the steps above is shown here prefixed by the generic save error.
            If strResultado <> "" Then
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & strResultado
            ElseIf a_int_idRegistroSeleccionado <> odatDocumento.a_int_id Then
                ' Stores the new id so the control now works on the saved record.
                a_int_idRegistroSeleccionado = odatDocumento.a_int_id
                ' In popup mode ("nx") the opener window receives the new id and the name of a
                ' search function to call, and this window closes. JavaScriptStringEncode makes
                ' the query value fit inside the quoted script string.
                If Request.QueryString("nx") <> "" Then
                    CType(Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
                End If
                s_cambiarEstadoControles()
            End If
            If strResultado = "" Then
                s_mostrarLinks(odatDocumento.a_int_id)
                ' The save button is disabled after a successful save.
                CType(Me.imbGuardar, System.Web.UI.WebControls.ImageButton).Enabled = False
            End If


        End Sub
        'Madres-----------------------------------------------------------------------------------------
        Public Overrides Function f_str_obtenerFiltro() As String
            ' Starts with the always-true "1=1" so every criterion can be appended with " and ". A
            ' blank form returns "1=1" and matches every row. Text boxes match substrings with
            ' like '%…%'. A numeric or date box is a lower bound (>=), and its _bus twin is the
            ' upper bound (<=). Example: txt_documento_ot = "A'B" yields "1=1 and [documento.ot]
            ' like '%A''B%'".
            Dim strfiltro As String = "1=1"

            ' Controles de Texto
            If txt_documento_ot.Text <> "" Then strfiltro = strfiltro & " and [documento.ot] like '%" & f_str_escaparTexto(txt_documento_ot.Text) & "%'"
            ' Controles de Texto
            If txt_motivoServicio.Texto <> "" Then strfiltro = strfiltro & " and [motivoServicio] like '%" & f_str_escaparTexto(txt_motivoServicio.Texto) & "%'"
            ' Controles radiobutton list
            If rbl_enTaller.SelectedValue <> "" Then strfiltro = strfiltro & " and [enTaller] = " & rbl_enTaller.SelectedValue
            ' Controles de Texto
            If txt_diagnosticoInicial.Texto <> "" Then strfiltro = strfiltro & " and [diagnosticoInicial] like '%" & f_str_escaparTexto(txt_diagnosticoInicial.Texto) & "%'"
            ' Controles de Texto
            If txt_contacto.Text <> "" Then strfiltro = strfiltro & " and [contacto] like '%" & f_str_escaparTexto(txt_contacto.Text) & "%'"
            ' Controles de Texto
            If txt_cargo.Text <> "" Then strfiltro = strfiltro & " and [cargo] like '%" & f_str_escaparTexto(txt_cargo.Text) & "%'"
            ' Controles de Texto
            If txt_telefono.Text <> "" Then strfiltro = strfiltro & " and [telefono] like '%" & f_str_escaparTexto(txt_telefono.Text) & "%'"
            ' Controles de Texto
            If txt_fax.Text <> "" Then strfiltro = strfiltro & " and [fax] like '%" & f_str_escaparTexto(txt_fax.Text) & "%'"
            ' Controles de Texto
            If txt_email.Text <> "" Then strfiltro = strfiltro & " and [email] like '%" & f_str_escaparTexto(txt_email.Text) & "%'"
            ' Controles de Texto
            If txt_direccionUbicacion.Texto <> "" Then strfiltro = strfiltro & " and [direccionUbicacion] like '%" & f_str_escaparTexto(txt_direccionUbicacion.Texto) & "%'"
            ' Controles de Texto
            If txt_duracionEstimada.Text <> "" Then strfiltro = strfiltro & " and [duracionEstimada] >= " & f_str_valorNumerico(txt_duracionEstimada.Text)
            ' Controles de Texto
            If txt_duracionEstimada_bus.Text <> "" Then strfiltro = strfiltro & " and [duracionEstimada] <= " & f_str_valorNumerico(txt_duracionEstimada_bus.Text)
            ' Busqueda estatica
            If bus_zona.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_zona] =" & bus_zona.ValorSeleccionado
            ' Controles de Texto
            If txt_ComentarioCancelada.Texto <> "" Then strfiltro = strfiltro & " and [ComentarioCancelada] like '%" & f_str_escaparTexto(txt_ComentarioCancelada.Texto) & "%'"
            ' Controles de Texto
            If txt_Comentarios.Texto <> "" Then strfiltro = strfiltro & " and [Comentarios] like '%" & f_str_escaparTexto(txt_Comentarios.Texto) & "%'"
            ' Controles de Fecha Fecha Hora
            If fec_fechaGarantia_ff.Texto <> "" Then strfiltro = strfiltro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            ' Controles de Fecha Fecha Hora
            If fec_fechaGarantia_ff_bus.Texto <> "" Then strfiltro = strfiltro & " and [fechaGarantia_ff] <= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            ' Controles de Fecha Fecha Hora
            If fec_fechaCompromiso_fh.Texto <> "" Then strfiltro = strfiltro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            ' Controles de Fecha Fecha Hora
            If fec_fechaCompromiso_fh_bus.Texto <> "" Then strfiltro = strfiltro & " and [fechaCompromiso_fh] <= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            ' Controles de Texto
            If txt_trabajos.Texto <> "" Then strfiltro = strfiltro & " and [trabajos] like '%" & f_str_escaparTexto(txt_trabajos.Texto) & "%'"
            ' Controles de Texto
            If txt_recomendaciones.Texto <> "" Then strfiltro = strfiltro & " and [recomendaciones] like '%" & f_str_escaparTexto(txt_recomendaciones.Texto) & "%'"
            ' Controles de Texto
            If txt_compromisos.Texto <> "" Then strfiltro = strfiltro & " and [compromisos] like '%" & f_str_escaparTexto(txt_compromisos.Texto) & "%'"
            ' Controles de Texto
            If txt_reclamacionFabrica.Text <> "" Then strfiltro = strfiltro & " and [reclamacionFabrica] like '%" & f_str_escaparTexto(txt_reclamacionFabrica.Text) & "%'"
            ' Controles de Texto
            If txt_porcentajeCliente.Text <> "" Then strfiltro = strfiltro & " and [porcentajeCliente] >= " & f_str_valorNumerico(txt_porcentajeCliente.Text)
            ' Controles de Texto
            If txt_porcentajeCliente_bus.Text <> "" Then strfiltro = strfiltro & " and [porcentajeCliente] <= " & f_str_valorNumerico(txt_porcentajeCliente_bus.Text)
            ' Controles de Texto
            If txt_porcentajeDistribuidor.Text <> "" Then strfiltro = strfiltro & " and [porcentajeDistribuidor] >= " & f_str_valorNumerico(txt_porcentajeDistribuidor.Text)
            ' Controles de Texto
            If txt_porcentajeDistribuidor_bus.Text <> "" Then strfiltro = strfiltro & " and [porcentajeDistribuidor] <= " & f_str_valorNumerico(txt_porcentajeDistribuidor_bus.Text)
            ' Controles de Texto
            If txt_porcentajeFabricante.Text <> "" Then strfiltro = strfiltro & " and [porcentajeFabricante] >= " & f_str_valorNumerico(txt_porcentajeFabricante.Text)
            ' Controles de Texto
            If txt_porcentajeFabricante_bus.Text <> "" Then strfiltro = strfiltro & " and [porcentajeFabricante] <= " & f_str_valorNumerico(txt_porcentajeFabricante_bus.Text)
            ' Controles radiobutton list
            If rbl_segunTempario.SelectedValue <> "" Then strfiltro = strfiltro & " and [segunTempario] = " & rbl_segunTempario.SelectedValue
            ' Controles radiobutton list
            If rbl_distribuyeCentros.SelectedValue <> "" Then strfiltro = strfiltro & " and [distribuyeCentros] = " & rbl_distribuyeCentros.SelectedValue
            ' Busqueda estatica
            If bus_tipoServicio.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
            ' Busqueda estatica
            If bus_equipo.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
            ' Busqueda estatica
            If bus_usuario_coordinador.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_usuario_coordinador] =" & bus_usuario_coordinador.ValorSeleccionado
            ' Busqueda estatica
            If bus_motivoCancelacion.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_motivoCancelacion] =" & bus_motivoCancelacion.ValorSeleccionado
            ' Busqueda estatica
            If bus_tercero.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_tercero] =" & bus_tercero.ValorSeleccionado
            ' Busqueda estatica
            If bus_sucursal.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            ' Busqueda estatica
            If bus_sistema.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_sistema] =" & bus_sistema.ValorSeleccionado
            ' Busqueda estatica
            If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [id_departamentoSolicitud] =" & bus_departamentoSolicitud.ValorSeleccionado
            ' Unlike the other lookups, any value of 0 or below means no state filter.
            If bus_estados.ValorSeleccionado > 0 Then strfiltro = strfiltro & " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado

            ' los campos del documento, presentes en la tabla madre
            If txt_documento_codigo.Text <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_documento_codigo] like '%" & f_str_escaparTexto(txt_documento_codigo.Text) & "%'"

            ' The doc_documento_ot_ prefixed columns filter the parent document fields shown in
            ' this form.
            If txt_documento_numero.Text <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_documento_numero] >= " & f_str_valorNumerico(txt_documento_numero.Text)

            If txt_documento_numero_bus.Text <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_documento_numero] <= " & f_str_valorNumerico(txt_documento_numero_bus.Text)

            If txt_prefijo.Text <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_prefijo] like '%" & f_str_escaparTexto(txt_prefijo.Text) & "%'"

            ' Dates are formatted dd/MM/yyyy and read by SQL Server with style 103, which parses
            ' day first whatever the server language is.
            If fec_fecha_fh.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            ' For the main date the upper bound is "before the next day's midnight", so records at
            ' any time on the chosen end day are included.
            If fec_fecha_fh_bus.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"

            If fec_fechaSugerida_fh.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaSugerida_fh] >= convert(smalldatetime, '" & Format(fec_fechaSugerida_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            If fec_fechaSugerida_fh_bus.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaSugerida_fh] <= convert(smalldatetime, '" & Format(fec_fechaSugerida_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            If fec_fechaCierre_ff.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaCierre_ff] >= convert(smalldatetime, '" & Format(fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            If fec_fechaCierre_ff_bus.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaCierre_ff] <= convert(smalldatetime, '" & Format(fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            If fec_fechaLimite_fh.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaLimite_fh] >= convert(smalldatetime, '" & Format(fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            If fec_fechaLimite_fh_bus.Texto <> "" Then strfiltro = strfiltro & " and [doc_documento_ot_fechaLimite_fh] <= convert(smalldatetime, '" & Format(fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            ' -1 in these lookups means no criterion is added.
            If bus_subtipoDocumento.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [doc_documento_ot_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado

            If bus_tercero_cliente.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado

            If bus_tercero_proveedor.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [doc_documento_ot_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado

            If bus_prioridadDocumento.ValorSeleccionado <> -1 Then strfiltro = strfiltro & " and [doc_documento_ot_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado

            ' Returned without a leading "and"; callers receive a complete condition starting with
            ' "1=1".
            Return strfiltro
        End Function

        ' Duplica las comillas simples para usar el texto dentro de un literal SQL
        Private Shared Function f_str_escaparTexto(ByVal strValor As String) As String
            ' Nothing becomes an empty string, so callers can concatenate the result directly.
            If strValor Is Nothing Then Return ""
            ' Example: O'Brien becomes O''Brien, which SQL reads back as one quote inside the
            ' literal.
            Return strValor.Replace("'", "''")
        End Function

        ' Convierte el texto en un literal numerico SQL
        Private Shared Function f_str_valorNumerico(ByVal strValor As String) As String
            ' Val reads digits with a period as the decimal separator and stops at the first
            ' character it cannot use. For example, "12.5kg" gives 12.5, "1,5" gives 1 and "abc"
            ' gives 0. The invariant culture then prints 12.5 as "12.5" even when the current
            ' culture uses a comma, so the SQL literal stays valid.
            Return Val(strValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function


    End Class
End Namespace
