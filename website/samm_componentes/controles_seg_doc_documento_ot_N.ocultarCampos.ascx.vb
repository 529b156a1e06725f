' Adjusts the doc_documento_ot entry control at run time. It pre-fills fields from a 'vst' or
' 'equ' query-string id, and shows the close-date field according to the form state. It also shows
' or hides many label/input pairs from the current company's 'CamposOT' configuration value. It
' builds the new/edit/print links for a given id and passes the client IDs of the date/time boxes
' to the priority control. Finally, it writes the priority strategies of doc_tipoDocumento.ot into
' the page as a JavaScript array named estrategia.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.samm_controles
Imports website.samm_cls.cls_permisos

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' These label/input pairs are switched together by s_ocultarSeleccionados, which sets Visible
    ''' on both members of a pair from the same configuration check.
    ''' </summary>
    Protected WithEvents txt_fax As TextBox
    Protected WithEvents lbl_email As Label
    Protected WithEvents txt_email As TextBox
    Protected WithEvents lbl_id_tercero_proveedor As Label
    Protected WithEvents bus_tercero_proveedor As controles_busquedaAvanzada
    Protected WithEvents lbl_diagnosticoInicial As Label
    Protected WithEvents txt_diagnosticoInicial As controles_general_textoAvanzado
    Protected WithEvents lbl_duracionEstimada As Label
    Protected WithEvents txt_duracionEstimada As TextBox
    Protected WithEvents lbl_reclamacionFabrica As Label
    Protected WithEvents txt_reclamacionFabrica As TextBox
    Protected WithEvents bus_contrato As controles_busquedaAvanzada
    Protected WithEvents lbl_enTaller As Label
    Protected WithEvents rbl_enTaller As RadioButtonList
    ''' <summary>
    ''' The three links get their URLs and become visible only through s_mostrarLinks.
    ''' </summary>
    Protected WithEvents lnk_nuevo As HyperLink
    Protected WithEvents lnk_imprimir As HyperLink
    Protected WithEvents lnk_editar As HyperLink

    ''' <summary>
    ''' 'vst' takes precedence over 'equ'. When neither has a value, no control is touched.
    ''' </summary>
    Private Sub s_parametrosURL()
        ' A missing key yields Nothing, which VB string comparison treats as equal to "", so an
        ' absent key and an empty value both skip this branch.
        If Request.QueryString("vst") <> "" Then
            ' The form is put into the new-document state and applied to the controls before any
            ' value below is assigned.
            a_enu_estadoFormulario = enu_estadoFormulario.fnu_nuevo
            s_cambiarEstadoControles()

            ' CType throws if 'vst' is not numeric. Each following record is loaded with an id
            ' taken from the previous one: visit, then contract equipment, then contract and
            ' equipment.
            Dim _vst As New cnt_visitaFija(CType(Request.QueryString("vst"), Integer), -1)

            Dim _equ As New cnt_contratoEquipo(_vst.a_int_id_contratoEquipo, -1)

            Dim _cnt As New cnt_contrato(_equ.a_int_id_contrato, -1)

            Dim _equipo As New equ_equipo(_equ.a_int_id_equipo, -1)

            ' The document date is the configured current date, not the visit date. The visit date
            ' goes to the suggested date instead.
            fec_fecha_fh.FechaSeleccionada = web.f_dta_fechaConfigurada()

            bus_tipoServicio.ValorSeleccionado = _cnt.a_int_id_tipoServicio

            ' The equipment is selected and its handler run before the client is set. Client,
            ' branch and zone all come from the equipment record, while service type and contract
            ' come from the contract.
            bus_equipo.ValorSeleccionado = _equ.a_int_id_equipo
            s_bus_equipo(True)
            s_bus_tercero(False)
            bus_tercero_cliente.ValorSeleccionado = _equipo.a_int_id_tercero

            bus_sucursal.ValorSeleccionado = _equipo.a_int_id_sucursal

            fec_fechaSugerida_fh.FechaSeleccionada = _vst.a_dat_fecha_ff

            bus_zona.ValorSeleccionado = _equipo.a_int_id_zona

            ' The contract id is kept both in the search control and in m_int_idContrato.
            bus_contrato.ValorSeleccionado = _cnt.a_int_id
            m_int_idContrato = _cnt.a_int_id
        ElseIf Request.QueryString("equ") <> "" Then
            ' CInt throws on a non-numeric 'equ'. Unlike the 'vst' branch, the form state is left
            ' unchanged and only the equipment is filled.
            bus_equipo.ValorSeleccionado = CInt(Request.QueryString("equ"))
            s_bus_equipo(True)
        End If
    End Sub

    ''' <summary>
    ''' The close date is always shown in edit state. In new or view state it is shown only when a
    ''' real date is set. For example, view state with "01/01/1900" or an empty value hides both the
    ''' label and the picker.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()

        ' Edit state wins regardless of the selected value.
        If a_enu_estadoFormulario = enu_estadoFormulario.fnu_editar Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        ElseIf fec_fechaCierre_ff.FechaSeleccionada <> "01/01/1900" And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And
            (a_enu_estadoFormulario = enu_estadoFormulario.fnu_nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.fnu_consultar) Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            lbl_fechaCierre_ff.Visible = False
            fec_fechaCierre_ff.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' p_str_id is appended to the edit and print URLs as given. The new link does not depend on
    ''' it.
    ''' </summary>
    Public Sub s_mostrarLinks(ByVal p_str_id As String)

        lnk_nuevo.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=" + "doc_documento_ot"

        lnk_editar.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" + p_str_id
        ' The print link opens the report page with fixed parameters for this document type plus
        ' the given id.
        lnk_imprimir.NavigateUrl = "../../forms/rep/rep_indicador.aspx?r=1&acep=1&t=doc_documento_ot&key=rfi&id=" + p_str_id

        lnk_nuevo.Visible = True
        lnk_editar.Visible = True
        lnk_imprimir.Visible = True
    End Sub
    ''' <summary>
    ''' Hands the priority control the client IDs of the current and limit date/time boxes so it can
    ''' fill the limit on the client.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()

        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora

        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' a_bln_postBack becomes True exactly when the control's inner drpListado dropdown is
        ' hidden. That dropdown must exist and be a DropDownList, or DirectCast fails.
        bus_prioridadDocumento.a_bol_postBack = Not DirectCast(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub
    ''' <summary>
    ''' Only the 'valor' column of the first matching configuration row is used. With no row, every
    ''' field keeps its current visibility.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        Dim _dt As DataTable = gen_config.f_dttgen_configes("modulo = 'param' and eid=" + samm_web.web.f_str_empresaActual() + "and config='CamposOT'", "", "valor", samm_web.web.f_str_empresaActual())

        If _dt.Rows.Count > 0 Then
            ' A field is hidden when its key is absent from the list, so 'valor' lists the fields
            ' to show. When a hidden required search has no selection (-1), it is set to 0 so it
            ' still carries a value.
            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.id_zona) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                If bus_zona.ValorSeleccionado = -1 And bus_zona.a_bln_obligatorio = True Then
                    bus_zona.ValorSeleccionado = 0
                End If
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            ' The hide path switches Label1 and the show path switches lbl_contacto. A hidden,
            ' required, empty contact search is set to "0".
            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.contacto) Then
                Label1.Visible = False
                busContactos.Visible = False

                If busContactos.ValorSeleccionado = "" And busContactos.a_bln_obligatorio = True Then
                    busContactos.ValorSeleccionado = "0"
                End If

            Else
                lbl_contacto.Visible = True
                busContactos.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.documento_codigo) Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False
                ' A hidden, empty field whose label carries the "lblobligatorio" class gets a
                ' single space, so it is no longer empty. The same pattern is used for cargo,
                ' telefono, email, fax and reclamacionFabrica.
                If txt_documento_codigo.Text = "" And lbl_documento_codigo.CssClass = "lblobligatorio" Then
                    txt_documento_codigo.Text = " "
                End If
            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.direccionUbicacion) Then
                lbl_direccionUbicacion.Visible = False
                txt_direccionUbicacion.Visible = False
                ' Besides visibility, this field's required flag follows the configuration: off
                ' when hidden, on when shown.
                txt_direccionUbicacion.a_bln_obligatorio = False
                If txt_direccionUbicacion.Texto = "" And lbl_direccionUbicacion.CssClass = "lblobligatorio" Then
                    txt_direccionUbicacion.Texto = " "
                End If
            Else
                lbl_direccionUbicacion.Visible = True
                txt_direccionUbicacion.Visible = True
                txt_direccionUbicacion.a_bln_obligatorio = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.fechaSugerida) Then
                lbl_fechaSugerida_fh.Visible = False
                fec_fechaSugerida_fh.Visible = False
                ' The placeholder date "01/01/1900 " has a trailing space, and it is compared with
                ' that space. A required, hidden suggested date is forced to this value whatever
                ' was selected, including a date set by s_parametrosURL.
                If fec_fechaSugerida_fh.a_bln_obligatorio = True And fec_fechaSugerida_fh.FechaSeleccionada <> "01/01/1900 " Then
                    fec_fechaSugerida_fh.FechaSeleccionada = "01/01/1900 "
                End If
            Else
                lbl_fechaSugerida_fh.Visible = True
                fec_fechaSugerida_fh.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.fechaCompromiso) Then
                lbl_fechaCompromiso_fh.Visible = False
                fec_fechaCompromiso_fh.Visible = False
                ' The commitment date follows the same rule as the suggested date.
                If fec_fechaCompromiso_fh.a_bln_obligatorio = True And fec_fechaCompromiso_fh.FechaSeleccionada <> "01/01/1900 " Then
                    fec_fechaCompromiso_fh.FechaSeleccionada = "01/01/1900 "
                End If
            Else
                lbl_fechaCompromiso_fh.Visible = True
                fec_fechaCompromiso_fh.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.cargo) Then
                lbl_cargo.Visible = False
                txt_cargo.Visible = False
                If txt_cargo.Text = "" And lbl_cargo.CssClass = "lblobligatorio" Then
                    txt_cargo.Text = " "
                End If

            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.telefono) Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                ' Hiding the phone also disables its validator rfv_telefono, and showing it
                ' re-enables the validator.
                rfv_telefono.Enabled = False
                If txt_telefono.Text = "" And lbl_telefono.CssClass = "lblobligatorio" Then
                    txt_telefono.Text = " "
                End If
            Else
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
                rfv_telefono.Enabled = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.email) Then
                lbl_email.Visible = False
                txt_email.Visible = False
                If txt_email.Text = "" And lbl_email.CssClass = "lblobligatorio" Then
                    txt_email.Text = " "
                End If
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.fax) Then
                lbl_fax.Visible = False
                txt_fax.Visible = False
                If txt_fax.Text = "" And lbl_fax.CssClass = "lblobligatorio" Then
                    txt_fax.Text = " "
                End If
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True
            End If

            ' The department and supplier searches follow the zone rule: hidden, required and at
            ' -1 becomes 0.
            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.departamento_solicitud) Then
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False
                If bus_departamentoSolicitud.ValorSeleccionado = -1 And bus_departamentoSolicitud.a_bln_obligatorio = True Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If


            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.proveedor) Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False
                If bus_tercero_proveedor.ValorSeleccionado = -1 And bus_tercero_proveedor.a_bln_obligatorio = True Then
                    bus_tercero_proveedor.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If


            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.reclamacion_fabrica) Then
                lbl_reclamacionFabrica.Visible = False
                txt_reclamacionFabrica.Visible = False
                If txt_reclamacionFabrica.Text = "" And lbl_reclamacionFabrica.CssClass = "lblobligatorio" Then
                    txt_reclamacionFabrica.Text = " "
                End If
            Else
                lbl_reclamacionFabrica.Visible = True
                txt_reclamacionFabrica.Visible = True
            End If

            ' From here on, the en_taller, coordinador, diagnostico_inicial, duracion_estimada and
            ' id_sistema blocks change visibility only, with no placeholder values.
            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.en_taller) Then
                lbl_enTaller.Visible = False
                rbl_enTaller.Visible = False
            Else
                lbl_enTaller.Visible = True
                rbl_enTaller.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.coordinador) Then
                lbl_id_usuario_coordinador.Visible = False
                bus_usuario_coordinador.Visible = False
            Else
                lbl_id_usuario_coordinador.Visible = True
                bus_usuario_coordinador.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.diagnostico_inicial) Then
                lbl_diagnosticoInicial.Visible = False
                txt_diagnosticoInicial.Visible = False
            Else
                lbl_diagnosticoInicial.Visible = True
                txt_diagnosticoInicial.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.duracion_estimada) Then
                lbl_duracionEstimada.Visible = False
                txt_duracionEstimada.Visible = False
            Else
                lbl_duracionEstimada.Visible = True
                txt_duracionEstimada.Visible = True
            End If

            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.id_sistema) Then
                lbl_id_sistema.Visible = False
                bus_sistema.Visible = False
            Else
                lbl_id_sistema.Visible = True
                bus_sistema.Visible = True
            End If

            ' This block runs after the contacto block, so the final visibility of lbl_contacto is
            ' decided here. Its validator rfv_contacto is toggled with it.
            If f_bln_ocultarCampo(_dt.Rows(0)("valor"), web.enu_campos_oculto.contacto_texto) Then
                lbl_contacto.Visible = False
                txt_contacto.Visible = False
                rfv_contacto.Enabled = False
            Else
                lbl_contacto.Visible = True
                txt_contacto.Visible = True
                rfv_contacto.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False when p_str_nombreCampo equals one of the comma-separated entries, and True
    ''' otherwise. For example, "a,b" with key "b" splits into {"a","b"} and matches, so the field
    ''' is shown. Entries are not trimmed, so "a, b" does not match "b". An empty list matches no
    ''' non-empty key, so every such field is hidden.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim _str_valor As String() = p_str_campo.Split(",")
        Dim _strCamposValor As String

        For Each _strCamposValor In _str_valor
            If p_str_nombreCampo = _strCamposValor Then
                Return False
            End If

        Next
        Return True

    End Function

    ''' <summary>
    ''' Returns the preferred subtype for the given document type from the user preferences. An
    ''' empty preference and any type not listed both give -1.
    ''' </summary>
    Public Function f_int_subtipoPredeterminado(p_int_tipoDocumento As Integer) As Integer
        Dim p_str_valor As String = "-1"

        Select Case p_int_tipoDocumento
            Case doc_tipoDocumento.ot
                ' IIf evaluates both branches, so the preference is read twice. The Integer -1 and
                ' the string "-1" in later cases both end up as "-1" in p_str_valor.
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_ot_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_ot_subtipo.ToString()), -1)
            Case doc_tipoDocumento.visita
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_documento_visita_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_documento_visita_subtipo.ToString()), -1)
            Case doc_tipoDocumento.incidente
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_incidente_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_incidente_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.proyecto
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_proyecto_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_proyecto_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.cotizacion
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_cotizacion_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_cotizacion_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.pedido
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_pedido_repuestos_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_pedido_repuestos_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.garantia
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_garantia_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_garantia_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.contrato
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_contrato_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_contrato_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.itinerario
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_itinerario_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_itinerario_subtipo.ToString()), "-1")
            Case doc_tipoDocumento.generico
                p_str_valor = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_generico_subtipo.ToString()) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_generico_subtipo.ToString()), "-1")
            Case Else
        End Select

        ' Integer.Parse throws if a stored preference is not numeric.
        Return Integer.Parse(p_str_valor)
    End Function

    ''' <summary>
    ''' Publishes the priority strategies of the ot document type to client script as "id|strategy"
    ''' strings.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim _vectorEstrategia As String = ""

        ' The query pulls each priority's id together with its strategy text via a subquery on
        ' doc_estrategiaPrioridad, for the current company only.
        Dim _dttEstrategia As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" + CStr(doc_tipoDocumento.ot), "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", samm_web.web.f_str_empresaActual())
        For Each _drwEstrategiaPrioridad As DataRow In _dttEstrategia.Rows

            ' Each item is JavaScript-string-encoded and quoted, and a comma is prepended to every
            ' item. Rows 5 and 7 with strategies X and Y give ",'5|X','7|Y'".
            _vectorEstrategia &= ",'" & System.Web.HttpUtility.JavaScriptStringEncode(CStr(_drwEstrategiaPrioridad("id") & "|" & _drwEstrategiaPrioridad("estrategiaPrioridad"))) & "'"

        Next

        If _vectorEstrategia <> "" Then
            ' Remove(0, 1) drops the leading comma, giving "['5|X','7|Y']". With no rows, no
            ' script is registered and the estrategia variable is never assigned.
            _vectorEstrategia = "[" + _vectorEstrategia.Remove(0, 1) + "]"
            ' The key "vectorEstrategia" lets the script register only once per page type in a
            ' request, so repeated calls do not add duplicates.
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " + _vectorEstrategia + ";", True)
        End If

    End Sub

End Class
End Namespace
