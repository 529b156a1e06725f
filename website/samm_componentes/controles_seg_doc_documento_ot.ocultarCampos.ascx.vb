' Adjusts a work-order document form held in this user control. It hides or shows label and input
' pairs from a per-company list of field numbers, drops required flags and client-side
' calculations, and shows the closing date only when it holds a real value. It also emits client
' script data, filters the contact search and saves CMM text onto a document. Every method acts on
' the control's own child controls and reads the current company through f_str_empresaActual, and
' the closing-date rule also reads a_enu_estadoFormulario. Only s_ocultarSeleccionados calls
' another method here, f_bln_ocultarCampo, once per configurable field, and callers set the order
' of the rest.
Imports System.Web.UI.WebControls
Imports samm_logica.Contactos
Imports samm_logica.Comunes
Imports capadatos.samm_datos
Imports samm_web = website.samm_web
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' s_ocultarSeleccionados shows or hides each label below together with its input control, in
    ''' the block for that field's number.
    ''' </summary>
    Protected WithEvents lbl_documento_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_departamentoSolicitud As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_usuario_coordinador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_sistema As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaCompromiso_fh As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Enabled only while configured field 6 (telephone) is visible, so the validator follows the
    ''' telephone box's visibility.
    ''' </summary>
    Protected WithEvents rfv_telefono As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_fax As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_diagnosticoInicial As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_reclamacionFabrica As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_enTaller As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Turns off the required flag on the date, search and taxonomy controls and stops the
    ''' service-type postback, so none of these controls blocks submission.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechaCompromiso_fh.a_bln_obligatorio = False
        bus_departamentoSolicitud.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        bus_tipoServicio.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
        bus_tipoServicio.a_bol_postBack = False
        'Si se edita una O.T no se hace el calculo
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        'Si se edita una O.T se le quita la propiedad
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""

        tax_taxonomia.a_bln_obligatorio = False
    End Sub

    ''' <summary>
    ''' A new form always shows the closing date pair. Otherwise the pair is shown only in Editar or
    ''' Consultar state and only when the stored date is neither the 01/01/1900 sentinel nor
    ''' Nothing, and any other state hides it.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else


            ' Example: editing a record whose closing date is 01/01/1900 fails the first test and
            ' hides the pair, while the same record with a real closing date shows it.
            If fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Consultar) Then


                lbl_fechaCierre_ff.Visible = True
                fec_fechaCierre_ff.Visible = True
            Else

                lbl_fechaCierre_ff.Visible = False
                fec_fechaCierre_ff.Visible = False
            End If


        End If

    End Sub
    ''' <summary>
    ''' Gives the priority control the client IDs of the document date/time boxes and the limit
    ''' date/time boxes. s_quitarPropiedadesEdicion blanks a_str_clientIDTxtHoraLimite, so when both
    ''' run, the later call decides that value.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' Postback is requested only while the inner drpListado list is hidden. The lookup expects
        ' that child to exist and to be a DropDownList.
        bus_prioridadDocumento.a_bol_postBack = Not DirectCast(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub
    Private Sub s_ocultarSeleccionados()
        ' Loads the CamposOT parameter for the current company, whose valor column lists the field
        ' numbers to show, separated by commas. When no row comes back, nothing changes and every
        ' field keeps its markup visibility.
        Dim dttParam As DataTable = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual() & "and config='CamposOT'", "", "valor", f_str_empresaActual)
        If dttParam.Rows.Count > 0 Then
            ' Each block tests one field number. A number missing from valor hides the pair, and
            ' if the search control is required, an empty -1 selection becomes 0 so it is no
            ' longer empty. Example: valor "0,11" keeps zona (11) visible but hides usuario
            ' asignado (19).
            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 11) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                If bus_zona.ValorSeleccionado = -1 And bus_zona.a_bln_obligatorio = True Then
                    bus_zona.ValorSeleccionado = 0
                End If
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 19) Then
                lbl_usuarioAsignado.Visible = False
                busUsuarioAsignado.Visible = False
                If busUsuarioAsignado.ValorSeleccionado = -1 And busUsuarioAsignado.a_bln_obligatorio = True Then
                    busUsuarioAsignado.ValorSeleccionado = 0
                End If
            Else
                lbl_usuarioAsignado.Visible = True
                busUsuarioAsignado.Visible = True
            End If

            ' Field 3 hides Label1, busContactos and txt_contacto, but its visible branch restores
            ' only lbl_contacto and busContactos. Field 16, checked last, settles txt_contacto, so
            ' valor "16" hides busContactos yet shows txt_contacto.
            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 3) Then
                Label1.Visible = False
                busContactos.Visible = False
                txt_contacto.Visible = False
                ' A hidden text box that is required and empty gets a single space. Required is
                ' judged here from the label's lblobligatorio CSS class.
                If txt_contacto.Text = "" And lbl_contacto.CssClass = "lblobligatorio" Then
                    txt_contacto.Text = " "
                End If
            Else
                lbl_contacto.Visible = True
                busContactos.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 0) Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False
                If txt_documento_codigo.Text = "" And lbl_documento_codigo.CssClass = "lblobligatorio" Then
                    txt_documento_codigo.Text = " "
                End If
            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 5) Then
                lbl_direccionUbicacion.Visible = False
                txt_direccionUbicacion.Visible = False
                If txt_direccionUbicacion.Texto = "" And lbl_direccionUbicacion.CssClass = "lblobligatorio" Then
                    txt_direccionUbicacion.Texto = " "
                End If
            Else
                lbl_direccionUbicacion.Visible = True
                txt_direccionUbicacion.Visible = True
            End If


            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 1) Then
                lbl_fechaSugerida_fh.Visible = False
                fec_fechaSugerida_fh.Visible = False
                ' A hidden required date is reset to the 01/01/1900 sentinel, whatever date it
                ' held.
                If fec_fechaSugerida_fh.a_bln_obligatorio = True And fec_fechaSugerida_fh.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaSugerida_fh.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechaSugerida_fh.Visible = True
                fec_fechaSugerida_fh.Visible = True
            End If


            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 2) Then
                lbl_fechaCompromiso_fh.Visible = False
                fec_fechaCompromiso_fh.Visible = False
                If fec_fechaCompromiso_fh.a_bln_obligatorio = True And fec_fechaCompromiso_fh.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaCompromiso_fh.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechaCompromiso_fh.Visible = True
                fec_fechaCompromiso_fh.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 4) Then
                lbl_cargo.Visible = False
                txt_cargo.Visible = False
                If txt_cargo.Text = "" And lbl_cargo.CssClass = "lblobligatorio" Then
                    txt_cargo.Text = " "
                End If
            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 6) Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                ' The telephone block also switches its validator so it matches the box's
                ' visibility.
                rfv_telefono.Enabled = False
                If txt_telefono.Text = "" And lbl_telefono.CssClass = "lblobligatorio" Then
                    txt_telefono.Text = " "
                End If
            Else
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
                rfv_telefono.Enabled = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 8) Then
                lbl_email.Visible = False
                txt_email.Visible = False
                If txt_email.Text = "" And lbl_email.CssClass = "lblobligatorio" Then
                    txt_email.Text = " "
                End If
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 7) Then
                lbl_fax.Visible = False
                txt_fax.Visible = False
                If txt_fax.Text = "" And lbl_fax.CssClass = "lblobligatorio" Then
                    txt_fax.Text = " "
                End If
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 9) Then
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False
                If bus_departamentoSolicitud.ValorSeleccionado = -1 And bus_departamentoSolicitud.a_bln_obligatorio = True Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 10) Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False
                If bus_tercero_proveedor.ValorSeleccionado = -1 And bus_tercero_proveedor.a_bln_obligatorio = True Then
                    bus_tercero_proveedor.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 12) Then
                lbl_reclamacionFabrica.Visible = False
                txt_reclamacionFabrica.Visible = False
                If txt_reclamacionFabrica.Text = "" And lbl_reclamacionFabrica.CssClass = "lblobligatorio" Then
                    txt_reclamacionFabrica.Text = " "
                End If
            Else
                lbl_reclamacionFabrica.Visible = True
                txt_reclamacionFabrica.Visible = True
            End If

            ' Fields 13, 14, 15, 17 and 18 only toggle visibility and get no placeholder value, so
            ' their values stay as loaded.
            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 13) Then
                lbl_enTaller.Visible = False
                rbl_enTaller.Visible = False
            Else
                lbl_enTaller.Visible = True
                rbl_enTaller.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 14) Then
                lbl_id_usuario_coordinador.Visible = False
                bus_usuario_coordinador.Visible = False
            Else
                lbl_id_usuario_coordinador.Visible = True
                bus_usuario_coordinador.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 15) Then
                lbl_diagnosticoInicial.Visible = False
                txt_diagnosticoInicial.Visible = False
            Else
                lbl_diagnosticoInicial.Visible = True
                txt_diagnosticoInicial.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 17) Then
                lbl_duracionEstimada.Visible = False
                txt_duracionEstimada.Visible = False
            Else
                lbl_duracionEstimada.Visible = True
                txt_duracionEstimada.Visible = True
            End If

            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 18) Then
                lbl_id_sistema.Visible = False
                bus_sistema.Visible = False
            Else
                lbl_id_sistema.Visible = True
                bus_sistema.Visible = True
            End If


            ' Because it runs after field 3, this block overrides any visibility field 3 gave
            ' lbl_contacto and txt_contacto, and it switches rfv_contacto along with them.
            If f_bln_ocultarCampo(dttParam.Rows(0)("valor"), 16) Then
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
    ''' Returns True (hide) unless p_str_nombreCampo exactly equals one of the comma-separated
    ''' entries, and callers pass Integers that become their decimal text. Entries are not trimmed,
    ''' so "3, 4" shows 3 but hides 4, and an empty list hides everything because Split yields one
    ''' empty entry.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        For Each str As String In p_str_campo.Split(","c)
            If p_str_nombreCampo = str Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Builds a JavaScript array of 'id|strategy' strings from the priorities defined for the
    ''' Ordentrabajo document type and registers it as a startup script that assigns estrategia.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim txtEstrategia As String = ""
        For Each objRow As DataRow In doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & CType(enu_tipoDocumento_prefijo.Ordentrabajo, Integer), "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", f_str_empresaActual).Rows
            ' Each row adds a leading comma and a quoted pair, with the strategy name
            ' JavaScript-encoded. Rows 5/Alta and 7/Baja give ",'5|Alta','7|Baja'".
            txtEstrategia = txtEstrategia & (",'" & objRow("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(objRow("estrategiaPrioridad"))) & "'")
        Next
        If txtEstrategia <> "" Then
            ' Removing the first comma yields ['5|Alta','7|Baja']. With no rows, no assignment is
            ' emitted. The page registers the key vectorEstrategia only once for this type, so a
            ' second call in the same request adds nothing.
            txtEstrategia = "[" & txtEstrategia.Remove(0, 1) & "]"
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & txtEstrategia & ";", True)
        End If
    End Sub
    ''' <summary>
    ''' With no filter argument, builds a default filter from the tercero of the authenticated user,
    ''' and otherwise uses the caller's filter as given. Either way, busContactos is re-bound at
    ''' once.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")
        If p_str_filtro = "" Then
            Dim intresponsable As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, (f_str_empresaActual))

            ' AND binds tighter than OR in SQL, so this reads as (client/provider profile or
            ' id_usuario=0, for this tercero) OR (profile other than 3 with id_usuario>0, for this
            ' tercero). Both branches are limited to intresponsable.
            busContactos.a_str_filtroTemporal = "((seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)or id_usuario=0) and id_tercero=" & intresponsable & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & intresponsable

        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If
        busContactos.s_enlazar()
    End Sub
    ''' <summary>
    ''' Stores into a_str_documento the CMM text built for the document's a_int_id with the
    ''' Notificacion procedure, then saves the document, so a_int_id must already be set. Whatever
    ''' f_strActualizar returns is added to the end of t_str_error, which keeps text from earlier
    ''' steps.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_doc_documento As doc_documento, ByRef t_str_error As String)
        t_obj_doc_documento.a_str_documento = Documento.f_str_CMM(t_obj_doc_documento.a_int_id, enu_cmm_procedimiento.Notificacion.ToString)

        t_str_error = t_str_error & t_obj_doc_documento.f_strActualizar

    End Sub
End Class
End Namespace
