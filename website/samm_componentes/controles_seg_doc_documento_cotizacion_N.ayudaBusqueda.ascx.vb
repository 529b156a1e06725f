' Configures the quotation form control for its different modes and keeps its lookups in step with
' the selected client. The query-string values read by s_parametrosURL fill the shared fields
' a_int_idDocumentoGen, a_int_idTercero and a_int_idEquipo. s_controlesEdicion then uses
' a_int_idDocumentoGen to prefill a new quotation from its generating document, so the URL must be
' read first. s_mostrarControlesBusqueda and s_ocultarControlesBusqueda show or hide the second
' "to" input that turns numeric and date fields into ranges, and s_quitarPropiedadesEdicion undoes
' the locks and obligatory flags that s_controlesEdicion sets. Choosing a client runs
' s_bus_tercero, which rebuilds the branch, equipment and contact filters and, for an unsaved new
' record, fills contact fields through s_llenarcontroles.
Imports samm_logica.Miscelanea
Imports samm_logica.Tercero
Imports samm_logica
Imports samm_logica.Documento
Imports website.Resources
Imports capadatos.samm_datos
Imports website.samm_web.web
Imports website.samm_web

Namespace samm_componentes
    Partial Class controles_seg_doc_documento_cotizacion_N
        Inherits formularioASCX

        ''' <summary>
        ''' Blanks the onclick and onfocus handlers of plain inputs and the radio list, and empties
        ''' the balloon text of composite controls, so no help handlers or help text are emitted for
        ''' any field of the form.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            txt_documento_cotizacion.Attributes("onclick") = ""
            txt_documento_cotizacion.Attributes("onfocus") = ""

            txt_version.Attributes("onclick") = ""
            txt_version.Attributes("onfocus") = ""

            txt_validez.Attributes("onclick") = ""
            txt_validez.Attributes("onfocus") = ""


            txt_contacto.Attributes("onclick") = ""
            txt_contacto.Attributes("onfocus") = ""

            txt_cargo.Attributes("onclick") = ""
            txt_cargo.Attributes("onfocus") = ""

            txt_email.Attributes("onclick") = ""
            txt_email.Attributes("onfocus") = ""

            ' Text areas, date pickers and lookups do not expose their inner input through
            ' Attributes, so their help text is blanked through the TextoBocadillo property
            ' instead.
            txt_encabezado.TextoBocadillo = ""
            txt_condiciones.TextoBocadillo = ""
            txt_notas.TextoBocadillo = ""

            rbl_esAIU.Attributes("onclick") = ""
            rbl_esAIU.Attributes("onfocus") = ""

            txt_procentajeA.Attributes("onclick") = ""
            txt_procentajeA.Attributes("onfocus") = ""

            txt_procentajeI.Attributes("onclick") = ""
            txt_procentajeI.Attributes("onfocus") = ""

            txt_procentajeU.Attributes("onclick") = ""
            txt_procentajeU.Attributes("onfocus") = ""

            txt_valorA.Attributes("onclick") = ""
            txt_valorA.Attributes("onfocus") = ""

            txt_valorI.Attributes("onclick") = ""
            txt_valorI.Attributes("onfocus") = ""

            txt_valorU.Attributes("onclick") = ""
            txt_valorU.Attributes("onfocus") = ""


            bus_sucursal.textoBocadillo = ""
            bus_equipo.textoBocadillo = ""
            bus_usuario_asesor.textoBocadillo = ""

            txt_documento_codigo.Attributes("onclick") = ""
            txt_documento_codigo.Attributes("onfocus") = ""

            txt_documento_numero.Attributes("onclick") = ""
            txt_documento_numero.Attributes("onfocus") = ""

            txt_prefijo.Attributes("onclick") = ""
            txt_prefijo.Attributes("onfocus") = ""

            txt_subtotal.Attributes("onclick") = ""
            txt_subtotal.Attributes("onfocus") = ""

            txt_descuento.Attributes("onclick") = ""
            txt_descuento.Attributes("onfocus") = ""

            txt_iva.Attributes("onclick") = ""
            txt_iva.Attributes("onfocus") = ""

            txt_total.Attributes("onclick") = ""
            txt_total.Attributes("onfocus") = ""

            txt_costo.Attributes("onclick") = ""
            txt_costo.Attributes("onfocus") = ""

            txt_rentabilidad.Attributes("onclick") = ""
            txt_rentabilidad.Attributes("onfocus") = ""

            txt_trm.Attributes("onclick") = ""
            txt_trm.Attributes("onfocus") = ""

            fec_fecha_fh.TextoBocadillo = ""
            fec_fechaSugerida_fh.TextoBocadillo = ""
            fec_fechaCierre_ff.TextoBocadillo = ""
            fec_fechaLimite_fh.TextoBocadillo = ""

            bus_subtipoDocumento.textoBocadillo = ""
            bus_tercero_cliente.textoBocadillo = ""
            bus_documento.textoBocadillo = ""
            bus_tercero_proveedor.textoBocadillo = ""
            bus_prioridadDocumento.textoBocadillo = ""
            bus_moneda.textoBocadillo = ""
            bus_estadoTipoDocumento.textoBocadillo = ""
            bus_motivoestado.textoBocadillo = ""
        End Sub
        ''' <summary>
        ''' Turns each numeric and date field into a range: the "desde" and "a" labels get their
        ''' resource text and become visible, and the paired _bus input is shown beside the main
        ''' one.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()
            ' The document-number labels only receive text here and are never made visible in this
            ' method, and s_ocultarControlesBusqueda clears that text instead of hiding them, so
            ' this pair is toggled by text alone.
            lbl_documento_numero_busDesde.Text = res_controles.desde
            lbl_documento_numero_busA.Text = res_controles.a
            txt_documento_numero_bus.Visible = True

            lbl_version_busDesde.Text = res_controles.desde
            lbl_version_busA.Text = res_controles.a
            lbl_version_busDesde.Visible = True
            lbl_version_busA.Visible = True
            txt_version_bus.Visible = True

            lbl_validez_busDesde.Text = res_controles.desde
            lbl_validez_busA.Text = res_controles.a
            lbl_validez_busDesde.Visible = True
            lbl_validez_busA.Visible = True
            txt_validez_bus.Visible = True

            lbl_procentajeA_busDesde.Text = res_controles.desde
            lbl_procentajeA_busA.Text = res_controles.a
            lbl_procentajeA_busDesde.Visible = True
            lbl_procentajeA_busA.Visible = True
            txt_procentajeA_bus.Visible = True

            lbl_procentajeI_busDesde.Text = res_controles.desde
            lbl_procentajeI_busA.Text = res_controles.a
            lbl_procentajeI_busDesde.Visible = True
            lbl_procentajeI_busA.Visible = True
            txt_procentajeI_bus.Visible = True

            lbl_procentajeU_busDesde.Text = res_controles.desde
            lbl_procentajeU_busA.Text = res_controles.a
            lbl_procentajeU_busDesde.Visible = True
            lbl_procentajeU_busA.Visible = True
            txt_procentajeU_bus.Visible = True

            lbl_valorA_busDesde.Text = res_controles.desde
            lbl_valorA_busA.Text = res_controles.a
            lbl_valorA_busDesde.Visible = True
            lbl_valorA_busA.Visible = True
            txt_valorA_bus.Visible = True

            lbl_valorI_busDesde.Text = res_controles.desde
            lbl_valorI_busA.Text = res_controles.a
            lbl_valorI_busDesde.Visible = True
            lbl_valorI_busA.Visible = True
            txt_valorI_bus.Visible = True

            lbl_valorU_busDesde.Text = res_controles.desde
            lbl_valorU_busA.Text = res_controles.a
            lbl_valorU_busDesde.Visible = True
            lbl_valorU_busA.Visible = True
            txt_valorU_bus.Visible = True

            lbl_subtotal_busDesde.Text = res_controles.desde
            lbl_subtotal_busA.Text = res_controles.a
            lbl_subtotal_busDesde.Visible = True
            lbl_subtotal_busA.Visible = True
            txt_subtotal_bus.Visible = True

            lbl_descuento_busDesde.Text = res_controles.desde
            lbl_descuento_busA.Text = res_controles.a
            lbl_descuento_busDesde.Visible = True
            lbl_descuento_busA.Visible = True
            txt_descuento_bus.Visible = True

            lbl_iva_busDesde.Text = res_controles.desde
            lbl_iva_busA.Text = res_controles.a
            lbl_iva_busDesde.Visible = True
            lbl_iva_busA.Visible = True
            txt_iva_bus.Visible = True

            lbl_total_busDesde.Text = res_controles.desde
            lbl_total_busA.Text = res_controles.a
            lbl_total_busDesde.Visible = True
            lbl_total_busA.Visible = True
            txt_total_bus.Visible = True

            lbl_costo_busDesde.Text = res_controles.desde
            lbl_costo_busA.Text = res_controles.a
            lbl_costo_busDesde.Visible = True
            lbl_costo_busA.Visible = True
            txt_costo_bus.Visible = True

            lbl_rentabilidad_busDesde.Text = res_controles.desde
            lbl_rentabilidad_busA.Text = res_controles.a
            lbl_rentabilidad_busDesde.Visible = True
            lbl_rentabilidad_busA.Visible = True
            txt_rentabilidad_bus.Visible = True

            lbl_trm_busDesde.Text = res_controles.desde
            lbl_trm_busA.Text = res_controles.a
            lbl_trm_busDesde.Visible = True
            lbl_trm_busA.Visible = True
            txt_trm_bus.Visible = True

            lbl_fecha_fh_busDesde.Text = res_controles.desde
            lbl_fecha_fh_busA.Text = res_controles.a
            lbl_fecha_fh_busDesde.Visible = True
            lbl_fecha_fh_busA.Visible = True
            fec_fecha_fh_bus.Visible = True
            ' Only fec_fecha_fh, fec_fechaCierre_ff and fec_fechaLimite_fh have a_bol_deshabilitar
            ' set to False in range mode. s_ocultarControlesBusqueda resets just the last two, so
            ' fec_fecha_fh keeps whatever value it had until s_controlesEdicion sets it again.
            fec_fecha_fh.a_bol_deshabilitar = False

            lbl_fechaSugerida_fh_busDesde.Text = res_controles.desde
            lbl_fechaSugerida_fh_busA.Text = res_controles.a
            lbl_fechaSugerida_fh_busDesde.Visible = True
            lbl_fechaSugerida_fh_busA.Visible = True
            fec_fechaSugerida_fh_bus.Visible = True

            lbl_fechaCierre_ff_busDesde.Text = res_controles.desde
            lbl_fechaCierre_ff_busA.Text = res_controles.a
            lbl_fechaCierre_ff_busDesde.Visible = True
            lbl_fechaCierre_ff_busA.Visible = True
            fec_fechaCierre_ff_bus.Visible = True


            lbl_fechaLimite_fh_busDesde.Text = res_controles.desde
            lbl_fechaLimite_fh_busA.Text = res_controles.a
            lbl_fechaLimite_fh_busDesde.Visible = True
            lbl_fechaLimite_fh_busA.Visible = True
            fec_fechaLimite_fh_bus.Visible = True
            fec_fechaCierre_ff.a_bol_deshabilitar = False
            fec_fechaLimite_fh.a_bol_deshabilitar = False

            ' Prefix and number stay locked in both modes. The prefix uses the HTML readonly
            ' attribute rather than TextBox.ReadOnly, so the browser blocks typing while the
            ' server still loads the posted Text, for example a value written by client script.
            txt_prefijo.Attributes.Add("readonly", "readonly")
            txt_documento_numero.ReadOnly = True
        End Sub
        ''' <summary>
        ''' Reverses s_mostrarControlesBusqueda by hiding labels and _bus inputs. The label texts
        ''' other than the document number are left in place and only hidden.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()
            txt_documento_numero_bus.Visible = False
            lbl_documento_numero_busDesde.Text = ""
            lbl_documento_numero_busA.Text = ""

            lbl_version_busDesde.Visible = False
            lbl_version_busA.Visible = False
            txt_version_bus.Visible = False

            lbl_validez_busDesde.Visible = False
            lbl_validez_busA.Visible = False
            txt_validez_bus.Visible = False

            lbl_procentajeA_busDesde.Visible = False
            lbl_procentajeA_busA.Visible = False
            txt_procentajeA_bus.Visible = False

            lbl_procentajeI_busDesde.Visible = False
            lbl_procentajeI_busA.Visible = False
            txt_procentajeI_bus.Visible = False

            lbl_procentajeU_busDesde.Visible = False
            lbl_procentajeU_busA.Visible = False
            txt_procentajeU_bus.Visible = False

            lbl_valorA_busDesde.Visible = False
            lbl_valorA_busA.Visible = False
            txt_valorA_bus.Visible = False

            lbl_valorI_busDesde.Visible = False
            lbl_valorI_busA.Visible = False
            txt_valorI_bus.Visible = False

            lbl_valorU_busDesde.Visible = False
            lbl_valorU_busA.Visible = False
            txt_valorU_bus.Visible = False

            lbl_subtotal_busDesde.Visible = False
            lbl_subtotal_busA.Visible = False
            txt_subtotal_bus.Visible = False

            lbl_descuento_busDesde.Visible = False
            lbl_descuento_busA.Visible = False
            txt_descuento_bus.Visible = False

            lbl_iva_busDesde.Visible = False
            lbl_iva_busA.Visible = False
            txt_iva_bus.Visible = False

            lbl_total_busDesde.Visible = False
            lbl_total_busA.Visible = False
            txt_total_bus.Visible = False

            lbl_costo_busDesde.Visible = False
            lbl_costo_busA.Visible = False
            txt_costo_bus.Visible = False

            lbl_rentabilidad_busDesde.Visible = False
            lbl_rentabilidad_busA.Visible = False
            txt_rentabilidad_bus.Visible = False

            lbl_trm_busDesde.Visible = False
            lbl_trm_busA.Visible = False
            txt_trm_bus.Visible = False

            lbl_fecha_fh_busDesde.Visible = False
            lbl_fecha_fh_busA.Visible = False
            fec_fecha_fh_bus.Visible = False

            lbl_fechaSugerida_fh_busDesde.Visible = False
            lbl_fechaSugerida_fh_busA.Visible = False
            fec_fechaSugerida_fh_bus.Visible = False


            lbl_fechaCierre_ff_busDesde.Visible = False
            lbl_fechaCierre_ff_busA.Visible = False
            fec_fechaCierre_ff_bus.Visible = False

            lbl_fechaLimite_fh_busDesde.Visible = False
            lbl_fechaLimite_fh_busA.Visible = False
            fec_fechaLimite_fh_bus.Visible = False
            ' Puts the closing and limit dates back to a_bol_deshabilitar True, the inverse of the
            ' range mode above.
            fec_fechaCierre_ff.a_bol_deshabilitar = True
            fec_fechaLimite_fh.a_bol_deshabilitar = True
            txt_prefijo.Attributes.Add("readonly", "readonly")
            txt_documento_numero.ReadOnly = True

        End Sub
        ''' <summary>
        ''' A missing query key returns Nothing, and VB compares Nothing equal to "", so absent
        ''' parameters are skipped. A present but non-numeric value makes CInt throw.
        ''' </summary>
        Private Sub s_parametrosURL()
            If Request.QueryString("src") <> "" Then
                a_int_idDocumentoGen = CInt(Request.QueryString("src"))
            End If
            Dim aEquipo As equ_equipo
            If Request.QueryString("id_equipo") <> "" Then
                ' The equipment record supplies the client, its own id and its branch, and the
                ' branch is preselected in bus_sucursal.
                aEquipo = New equ_equipo(CInt(Request.QueryString("id_equipo")), -1)
                a_int_idTercero = aEquipo.a_int_id_tercero
                a_int_idEquipo = aEquipo.a_int_id
                bus_sucursal.ValorSeleccionado = aEquipo.a_int_id_sucursal
                aEquipo = Nothing
            End If
            ' id_tercero is read after id_equipo, so an explicit client wins. For example,
            ' ?id_equipo=7&id_tercero=12 leaves a_int_idTercero at 12, while equipment 7 and its
            ' branch stay selected.
            If Request.QueryString("id_tercero") <> "" Then
                a_int_idTercero = CInt(Request.QueryString("id_tercero"))
            End If
        End Sub
        ''' <summary>
        ''' Counterpart of s_controlesEdicion: drops the obligatory flags, makes prefix, number and
        ''' totals writable, sets bus_moneda to 1 and detaches the subtype and priority lookups from
        ''' the prefix and hour-limit boxes. It only sets the ReadOnly property, so a readonly
        ''' attribute added earlier by the range methods stays on txt_prefijo.
        ''' </summary>
        Private Sub s_quitarPropiedadesEdicion()
            bus_subtipoDocumento.a_bol_postBack = True
            bus_prioridadDocumento.a_bol_postBack = False
            bus_documento.a_bol_deshabilitar = False
            bus_moneda.ValorSeleccionado = 1
            bus_tercero_cliente.a_bol_postBack = True

            bus_subtipoDocumento.a_bln_obligatorio = False
            fec_fecha_fh.a_bln_obligatorio = False
            fec_fechaSugerida_fh.a_bln_obligatorio = False
            fec_fechaLimite_fh.a_bln_obligatorio = False

            txt_prefijo.ReadOnly = False
            txt_documento_numero.ReadOnly = False
            txt_subtotal.ReadOnly = False
            txt_total.ReadOnly = False
            txt_descuento.ReadOnly = False
            txt_iva.ReadOnly = False
            txt_costo.ReadOnly = False

            ' Clearing these client IDs detaches both links. s_controlesEdicion restores only the
            ' prefix link, and the hour-limit link stays empty there.
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End Sub
        ''' <summary>
        ''' Prepares the form for entry: it locks computed totals and version, sets defaults for an
        ''' unsaved record, prefills from the generating document when the state is nuevo, and then
        ''' makes the subtype and date fields obligatory in the "form" validation group.
        ''' </summary>
        Private Sub s_controlesEdicion()
            bus_documento.a_bol_deshabilitar = True
            bus_tercero_cliente.a_bol_postBack = True

            txt_prefijo.ReadOnly = True
            txt_documento_numero.ReadOnly = True
            txt_subtotal.ReadOnly = True
            txt_total.ReadOnly = True
            txt_descuento.ReadOnly = True
            txt_iva.ReadOnly = True
            txt_costo.ReadOnly = True


            ' An idRegistroSeleccionado of 0 means no saved record is loaded. Version then starts
            ' at 1 and validity comes from the parValidezPropuesta general parameter of the
            ' "documentos" group for the current company.
            If a_int_idRegistroSeleccionado = 0 Then
                txt_version.Text = 1
            End If
            txt_version.ReadOnly = True
            If a_int_idRegistroSeleccionado = 0 Then
                txt_validez.Text = Aplicacion.f_str_parametroGeneral(enu_config.parValidezPropuesta.ToString, "documentos", f_str_empresaActual)
            End If
            If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
                ' The generating document comes from a_int_idDocumentoGen, which s_parametrosURL
                ' reads from src. Its client is preselected only when f_bln_usuarioAsignado
                ' confirms the current user is assigned to it; otherwise the lookup gets -1.
                Dim aDocumentoGen As New doc_documento(a_int_idDocumentoGen, f_int_usuarioActual())
                bus_tercero_cliente.ValorSeleccionado = IIf(Tercero.f_bln_usuarioAsignado(aDocumentoGen.a_int_id_tercero_cliente, f_int_usuarioActual, aDocumentoGen.f_str_getEid()), aDocumentoGen.a_int_id_tercero_cliente, -1)
                If a_int_idDocumentoGen > 0 Then
                    ' For a generating document of tipodocumento 2 that points to a parent
                    ' quotation, the advisor is copied from that parent quotation.
                    If aDocumentoGen.a_int_id_tipodocumento = 2 And aDocumentoGen.a_int_id_documento > 0 Then
                        Dim aDocSol As New doc_documento(aDocumentoGen.a_int_id_documento, f_int_usuarioActual())
                        If aDocSol.a_int_id_tipodocumento = enu_documentoTipo.cotizacion Then
                            Dim aOtCot As New doc_documento_cotizacion(aDocSol.a_int_id, f_int_usuarioActual())
                            bus_usuario_asesor.ValorSeleccionado = aOtCot.a_int_id_usuario_asesor
                        End If
                    End If
                End If

                ' Falls back to the current user when no advisor was inherited, so a new quotation
                ' always has an advisor.
                If bus_usuario_asesor.ValorSeleccionado <= 0 Then
                    bus_usuario_asesor.ValorSeleccionado = f_int_usuarioActual()
                End If
                ' The generating document is shown and locked in bus_documento, and the priority
                ' lookup is filtered with id_tipoDocumento=4.
                bus_documento.ValorSeleccionado = a_int_idDocumentoGen
                bus_documento.a_bol_deshabilitar = True
                bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=4"

                fec_fecha_fh.FechaSeleccionada = f_dta_fechaConfigurada()
                fec_fecha_fh.a_bol_deshabilitar = False
                ' The AIU option defaults to "0", and its change handler is called directly with
                ' Nothing arguments so the same handler logic runs for the default as for a user
                ' change.
                rbl_esAIU.SelectedValue = "0" 'Valor por defecto aiu
                rbl_esAIU_SelectedIndexChanged(Nothing, Nothing)
                ' The prefill depends on the generating document's type: a work order or a request
                ' passes on its branch and equipment, binding the branch list before its value is
                ' assigned, and a quotation passes on a computed next version number.
                If aDocumentoGen.a_int_id_tipodocumento = enu_documentoTipo.ordenTrabajo Then
                    Dim aOt As New doc_documento_ot(a_int_idDocumentoGen, f_int_usuarioActual())
                    bus_sucursal.s_enlazar()
                    bus_sucursal.ValorSeleccionado = aOt.a_int_id_sucursal
                    bus_equipo.ValorSeleccionado = aOt.a_int_id_equipo
                ElseIf aDocumentoGen.a_int_id_tipodocumento = enu_documentoTipo.solicitud Then
                    Dim aSol As New doc_documento_solicitud(a_int_idDocumentoGen, f_int_usuarioActual())
                    bus_sucursal.s_enlazar()
                    bus_sucursal.ValorSeleccionado = aSol.a_int_id_sucursal
                    bus_equipo.ValorSeleccionado = aSol.a_int_id_equipo
                    bus_equipo.s_enlazar()
                ElseIf aDocumentoGen.a_int_id_tipodocumento = enu_documentoTipo.cotizacion Then
                    txt_version.Text = Documento.f_int_versionCotizacion(aDocumentoGen, f_str_empresaActual("doc_documento.cotizacion"))
                End If
                ' With a src parameter, s_precargarInfo fills the form. Otherwise the subtype list
                ' is limited to the profile's active quotation subtypes when at least one exists,
                ' or all quotation subtypes are offered. For example, a profile with active
                ' subtypes 10 and 11 sees only those two.
                If Request.QueryString("src") <> "" Then
                    s_precargarInfo()
                Else
                    Dim activas As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & enu_documentoTipo.cotizacion & ")", "", "", f_str_empresaActual)
                    If activas.Rows.Count > 0 Then
                        bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_documentoTipo.cotizacion & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & f_str_rolActual() & " and active = 1) "
                    Else
                        bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_documentoTipo.cotizacion
                    End If
                    bus_subtipoDocumento.ValorSeleccionado = f_int_subtipoPredeterminado(enu_documentoTipo.cotizacion)
                    ' A non-positive default subtype is normalized to 0, meaning nothing is
                    ' selected.
                    If bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                        bus_subtipoDocumento.ValorSeleccionado = 0
                    End If
                End If
                ' An id_tercero or id_equipo in the URL triggers s_precargarInfoFormN, after the
                ' fields set by s_parametrosURL are available.
                If Request.QueryString("id_tercero") <> "" Or Request.QueryString("id_equipo") <> "" Then
                    s_precargarInfoFormN()
                End If
                ' Runs again after both preload paths, so a subtype left non-positive ends at 0
                ' with its temporary filter cleared.
                If bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                    bus_subtipoDocumento.ValorSeleccionado = 0
                    bus_subtipoDocumento.a_str_filtroTemporal = ""
                End If
                ' The eqSols list is reset to equipment -1 and rebound for every new form.
                eqSols.a_ind_idEquipo = -1
                eqSols.s_enlazar()
            Else
                ' For a form that is not new, fec_fecha_fh gets a_bol_deshabilitar True.
                fec_fecha_fh.a_bol_deshabilitar = True
            End If

            ' In every state, subtype and the three dates join the "form" validation group as
            ' obligatory, reversing s_quitarPropiedadesEdicion.
            bus_subtipoDocumento.a_str_grupoValidacion = "form"
            bus_subtipoDocumento.a_bln_obligatorio = True
            bus_subtipoDocumento.s_enlazar()


            fec_fecha_fh.a_str_grupoValidacion = "form"
            fec_fecha_fh.a_bln_obligatorio = True

            fec_fechaSugerida_fh.a_str_grupoValidacion = "form"
            fec_fechaSugerida_fh.a_bln_obligatorio = True

            fec_fechaLimite_fh.a_str_grupoValidacion = "form"
            fec_fechaLimite_fh.a_bln_obligatorio = True

            bus_prioridadDocumento.s_enlazar()


            ' The subtype lookup is linked to the prefix box by its ClientID;
            ' s_quitarPropiedadesEdicion clears this link.
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID

            ' Called last, after the priority list is bound and the dates are configured.
            s_habilitarCalculoFechaLimite()
        End Sub
        ''' <summary>
        ''' Casting Page to FormularioDocumento throws if this control sits on another page type.
        ''' When no subtype is selected, the priority filter is left unchanged and the list is not
        ''' rebound.
        ''' </summary>
        Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
            CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim dttPrioridades As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", f_str_empresaActual)
                ' When the subtype has no priorities linked, the temporary filter is cleared. The
                ' linked ids are joined with commas, so ids 3 and 5 give " id in (3,5 )".
                If dttPrioridades.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & samm_logica.Miscelanea.f_str_campoToComas(dttPrioridades, "id_prioridadDocumento", ",") & " )"
                Else
                    bus_prioridadDocumento.a_str_filtroTemporal = ""
                End If
                bus_prioridadDocumento.s_enlazar()
            End If
        End Sub
        ''' <summary>
        ''' Delegates to s_bus_tercero with a flag that is True only when no saved record is loaded.
        ''' </summary>
        Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
            s_bus_tercero(a_int_idRegistroSeleccionado = 0)
        End Sub
        ''' <summary>
        ''' Reloads the selected client and shows a blocked label when its state is above activo. It
        ''' then rebuilds the branch, equipment and contact lookups, choosing a branch automatically
        ''' when only one applies, and for an unsaved new record copies contact data from the
        ''' client.
        ''' </summary>
        Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)

            Dim aTercero As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
            If aTercero.a_int_id_estadoTercero > enu_estadoTercero.activo Then
                lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") + New ter_estadoTercero(aTercero.a_int_id_estadoTercero, -1).a_str_estadoTercero
                lbl_clienteBloqueado.Visible = True
                ' Long messages are shortened to 33 characters plus "..", 35 in total, with the
                ' full text kept in the tooltip. For example, a 40-character message shows 35
                ' characters, and all 40 appear on hover.
                If lbl_clienteBloqueado.Text.Length > 35 Then
                    lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                    lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) + ".."
                End If
            Else
                lbl_clienteBloqueado.Visible = False
            End If
            ' The suc parameter is added to the equipment and contact lookups only once a branch
            ' is chosen. For example, client 12 and branch 4 give "&ter=12&suc=4&sol=1" for
            ' equipment, while the branch lookup always gets only ter.
            If bus_sucursal.ValorSeleccionado > 0 Then
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            Else
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
                bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            End If
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtros = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                bus_equipo.s_enlazar()
                busContactos.a_str_filtroTemporal = "(id_tercero=" & bus_tercero_cliente.ValorSeleccionado & ")"
                ' First lists the client's branches restricted to those associated with the
                ' current user, by appending the associated-branch fragment to the client filter.
                Dim dttSucursalV As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado & Sucursal.f_str_filtroXSucursalesAsociadas(f_int_usuarioActual, f_str_empresaActual("ter_sucursal")), "", "id", f_str_empresaActual("ter_tercero"))
                ' With no associated branch, all of the client's branches are offered. A single
                ' branch is picked automatically, its state is checked and the contacts are
                ' narrowed to it.
                If dttSucursalV.Rows.Count = 0 Then
                    dttSucursalV = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))
                    bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                    bus_sucursal.a_str_filtros = ""
                    bus_sucursal.s_enlazar()

                    If dttSucursalV.Rows.Count = 1 Then
                        bus_sucursal.ValorSeleccionado = dttSucursalV.Rows(0).Item("id")
                        Dim aSucursalUnica As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
                        If aSucursalUnica.a_int_id_estadoTercero > enu_estadoTercero.activo Then
                            lbl_sucursalBloqueado.Visible = True
                            lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") + New ter_estadoTercero(aSucursalUnica.a_int_id_estadoTercero, -1).a_str_estadoTercero
                        Else
                            lbl_sucursalBloqueado.Visible = False
                        End If
                        busContactos.a_str_filtroTemporal = " id in (select id_contacto from ter_contacto_sucursal where active =1 and id_sucursal=" & bus_sucursal.ValorSeleccionado & " )  "
                    End If
                Else
                    ' When associated branches exist, the lookup combines the client temporary
                    ' filter with "1=1" plus the same associated-branch fragment, giving the
                    ' fragment a leading clause to attach to.
                    bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                    bus_sucursal.a_str_filtros = "1=1" & Sucursal.f_str_filtroXSucursalesAsociadas(f_int_usuarioActual, f_str_empresaActual("ter_sucursal"))
                    bus_sucursal.s_enlazar()
                    ' Mirrors the fallback path: a single restricted branch is selected, its state
                    ' is checked and the contacts are narrowed to it.
                    If dttSucursalV.Rows.Count = 1 Then
                        bus_sucursal.ValorSeleccionado = dttSucursalV.Rows(0).Item("id")
                        Dim aSucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
                        If aSucursal.a_int_id_estadoTercero > enu_estadoTercero.activo Then
                            lbl_sucursalBloqueado.Visible = True
                            lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") + New ter_estadoTercero(aSucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
                        Else
                            lbl_sucursalBloqueado.Visible = False

                        End If
                        busContactos.a_str_filtroTemporal = " id in (select id_contacto from ter_contacto_sucursal where active =1 and id_sucursal=" & bus_sucursal.ValorSeleccionado & " )  "
                    End If
                End If
            Else
                ' With no client, branch and equipment filters are cleared and contacts are
                ' limited to those tied to some client through id_tercero>0.
                bus_sucursal.a_str_filtroTemporal = ""
                bus_sucursal.s_enlazar()
                bus_equipo.a_str_filtros = ""
                bus_equipo.s_enlazar()
                busContactos.a_str_filtros = "id_tercero>0 "
                busContactos.a_str_filtroTemporal = ""
            End If
            ' The contact lookup is rebound once, after every path has set its filters.
            busContactos.s_enlazar()
            ' Contact fields are filled only for an unsaved new record, so editing an existing
            ' quotation does not overwrite its stored contact and email.
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
                s_llenarcontroles(aTercero)
            End If
        End Sub
        ''' <summary>
        ''' Copies contact name and email from the client and sets the blocked label again, this
        ''' time with the full text and without the 35-character shortening, while the tooltip set
        ''' earlier stays.
        ''' </summary>
        Public Sub s_llenarcontroles(ByVal p_obj As ter_tercero)
            Dim aTercero As ter_tercero = p_obj
            txt_contacto.Text = aTercero.a_str_contacto
            txt_email.Text = aTercero.a_str_email
            If aTercero.a_int_id_estadoTercero > enu_estadoTercero.activo Then
                lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") + New ter_estadoTercero(aTercero.a_int_id_estadoTercero, -1).a_str_estadoTercero
                lbl_clienteBloqueado.Visible = True
            Else
                lbl_clienteBloqueado.Visible = False
            End If
            aTercero = Nothing
            ' When the client has no contact name, the first row matching the
            ' seg_usuario_id_perfil/id_usuario filter is used. No sort is passed, so which row
            ' comes first follows the query's own order.
            If txt_contacto.Text = "" Then
                Dim dttContactoPredeterminado As DataTable = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", f_str_empresaActual("ter_contacto"))
                If dttContactoPredeterminado.Rows.Count > 0 Then
                    txt_contacto.Text = dttContactoPredeterminado.Rows(0).Item("contacto")
                End If
            End If
        End Sub
    End Class
End Namespace
