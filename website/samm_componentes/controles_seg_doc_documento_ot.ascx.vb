' Fills a work-order ("ot") document form from either a stored record or a temporary serialized
' file. s_enlazar is the entry point. It first picks the customer lookup filter from a company
' configuration value. For a positive id it loads the record and its base document, decides
' editability from the record's uid, and fills each lookup either with an id to bind or with
' stored read-only text. Otherwise it rebuilds the form from a per-user file in archivos/temp,
' read only after f_bol_rutaDentroDeCarpeta confirms the path lies inside that folder.
Imports System.IO
Imports samm_logica
Imports System.Web
Imports Newtonsoft.Json
Imports website.samm_web


Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents txt_documento_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_departamentoSolicitud As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_usuario_coordinador As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_sucursalBloqueado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents tax_taxonomia As Global.website.samm_controles.controles_general_taxonomia
    Protected WithEvents bus_sistema As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaSugerida_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaCompromiso_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_fax As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents txt_motivoServicio As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents txt_diagnosticoInicial As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents txt_duracionEstimada As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_reclamacionFabrica As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bus_contrato As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents rbl_enTaller As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada

#Region "[ programación propia componente ]"
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable on the record's uid, and False until
    ''' then. In the stored-record branch it decides, for every lookup, whether the control gets an
    ''' id (editable) or the stored descriptive text (read-only), and whether the form may end in
    ''' Normal rather than Lectura state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Resolves both paths to absolute form, then checks case-insensitively that the path starts
    ''' with the folder plus a trailing separator. Example: folder C:\app\temp becomes C:\app\temp\;
    ''' the path C:\app\temp\..\web.config resolves to C:\app\web.config and returns False;
    ''' C:\app\temp\x.dat returns True.
    ''' </summary>
    Private Shared Function f_bol_rutaDentroDeCarpeta(ByVal p_str_ruta As String, ByVal p_str_carpeta As String) As Boolean
        Try
            Dim l_str_carpeta As String = Path.GetFullPath(p_str_carpeta)
            ' The appended separator stops a sibling folder with the same prefix from matching:
            ' C:\app\tempX\a.dat does not start with C:\app\temp\.
            If Not l_str_carpeta.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                l_str_carpeta &= Path.DirectorySeparatorChar
            End If
            ' GetFullPath collapses "." and ".." segments before the comparison, so relative
            ' tricks in the file name cannot move the path outside the folder unnoticed.
            Return Path.GetFullPath(p_str_ruta).StartsWith(l_str_carpeta, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Any exception while resolving either path (for example invalid path characters)
            ' counts as outside the folder, so the caller skips reading the file.
            Return False
        End Try
    End Function
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' evento de enlace del componente
    ''' </summary>
    ''' <param name="p_int_idRegistro">identificador del registro a enlazar</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Reads the PermitirServicioProspecto setting of the documentos module for the current
        ' company; an empty result makes Rows(0) on the next line throw.
        Dim l_dat_datos As DataTable
        l_dat_datos = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual())
        Dim valorConfiguracion As String = l_dat_datos.Rows(0)("valor").ToString()

        ' Clients only when the value is non-empty, contains the text "False" and the form is not
        ' in search mode (m_bol_buscar). Example: "False" while editing gives esCliente=1; "True",
        ' or any value in search mode, also admits prospects.
        If valorConfiguracion <> "" And valorConfiguracion.Contains("False") And Not m_bol_buscar Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If

        ' A positive id means an existing record; zero or negative falls through to rebuilding the
        ' form from the temporary file.
        If p_int_idRegistro > 0 Then
            ' Both objects load the same id: the ot-specific record supplies most fields, while
            ' the general document supplies the assigned user, the state and the id used to find
            ' contacts.
            Dim l_obj_registro As New capadatos.samm_datos.doc_documento_ot(p_int_idRegistro, web.f_int_usuarioActual())
            Dim l_obj_documento As New capadatos.samm_datos.doc_documento(p_int_idRegistro, web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_obj_registro.f_str_getUid
            ' Editability is judged on the uid under the entity key "doc_documento.ot", and this
            ' flag drives every editable/read-only branch below.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_documento.ot")

            ' Only read-only records load the auxiliary texts, because only the read-only branches
            ' below show the _aux fields instead of binding ids.
            If Not m_bol_registroEditable Then
                l_obj_registro.f_str_enlazarAuxiliares()


            End If

            ' Plain text, number and date fields are copied the same way whether or not the record
            ' is editable.
            txt_documento_ot.Text = l_obj_registro.a_str_documento_ot
            txt_motivoServicio.Texto = l_obj_registro.a_str_motivoServicio
            ' Booleans map to "1" and "0", which must exist as item values of the radio list for
            ' SelectedValue to accept them.
            If l_obj_registro.a_bol_enTaller Then
                rbl_enTaller.SelectedValue = "1"
            Else
                rbl_enTaller.SelectedValue = "0"
            End If
            txt_diagnosticoInicial.Texto = l_obj_registro.a_str_diagnosticoInicial
            txt_contacto.Text = l_obj_registro.a_str_contacto
            txt_cargo.Text = l_obj_registro.a_str_cargo
            txt_telefono.Text = l_obj_registro.a_str_telefono
            txt_fax.Text = l_obj_registro.a_str_fax
            txt_email.Text = l_obj_registro.a_str_email
            txt_direccionUbicacion.Texto = l_obj_registro.a_str_direccionUbicacion
            ' "{0:F}" is fixed-point with the culture's default of two decimals: 2.5 shows as
            ' "2.50", or "2,50" under a comma-decimal culture.
            txt_duracionEstimada.Text = String.Format("{0:F}", l_obj_registro.a_dbl_duracionEstimada)
            fec_fechaGarantia_ff.FechaSeleccionada = l_obj_registro.a_dat_fechaGarantia_ff
            fec_fechaCompromiso_fh.FechaSeleccionada = l_obj_registro.a_dat_fechaCompromiso_fh
            txt_trabajos.Texto = l_obj_registro.a_str_trabajos
            txt_recomendaciones.Texto = l_obj_registro.a_str_recomendaciones
            txt_compromisos.Texto = l_obj_registro.a_str_compromisos
            txt_reclamacionFabrica.Text = l_obj_registro.a_str_reclamacionFabrica
            txt_porcentajeCliente.Text = String.Format("{0:F}", l_obj_registro.a_dbl_porcentajeCliente)
            txt_porcentajeDistribuidor.Text = String.Format("{0:F}", l_obj_registro.a_dbl_porcentajeDistribuidor)
            txt_porcentajeFabricante.Text = String.Format("{0:F}", l_obj_registro.a_dbl_porcentajeFabricante)
            ' Ties the taxonomy control to this record so it works on the record's own
            ' classification.
            tax_taxonomia.a_int_idObjeto = p_int_idRegistro

            If l_obj_registro.a_bol_segunTempario Then
                rbl_segunTempario.SelectedValue = "1"
            Else
                rbl_segunTempario.SelectedValue = "0"
            End If
            If l_obj_registro.a_bol_distribuyeCentros Then
                rbl_distribuyeCentros.SelectedValue = "1"
            Else
                rbl_distribuyeCentros.SelectedValue = "0"
            End If


            ' Editable records bind the client by id so the lookup resolves its own label;
            ' read-only records show the stored client name without a lookup.
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = l_obj_registro.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()

            Else
                bus_tercero_cliente.a_str_texto = l_obj_registro.a_str_tercero_cliente_aux
            End If

            ' Same pattern for each lookup below: editable sets the id and clears the text so the
            ' control fills its label from the id; read-only shows the stored _aux text and binds
            ' no id.
            If m_bol_registroEditable Then
                bus_tipoServicio.ValorSeleccionado = l_obj_registro.a_int_id_tipoServicio
                bus_tipoServicio.a_str_texto = ""
            Else
                bus_tipoServicio.a_str_texto = l_obj_registro.a_str_tipoServicio_aux
            End If
            If m_bol_registroEditable Then
                busUsuarioAsignado.ValorSeleccionado = l_obj_documento.a_int_id_usuario_asignado
                busUsuarioAsignado.a_str_texto = ""
            Else
                busUsuarioAsignado.a_str_texto = l_obj_documento.a_str_usuario_asignado_aux
            End If

            ' Assigns the client id again before s_bus_tercero(False), so that call sees the
            ' record's client.
            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = l_obj_registro.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = l_obj_registro.a_str_tercero_cliente_aux
            End If

            ' The branch id is assigned before s_bus_sucursal(False) for the same reason.
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = l_obj_registro.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = l_obj_registro.a_str_sucursal_aux
            End If
            'Inserta mensaje para estados restrictivos
            Dim l_obj_documento_2 As New capadatos.samm_datos.ter_sucursal(l_obj_registro.a_int_id_sucursal, web.f_int_usuarioActual())
            ' The branch's third-party state is read regardless of editability; any state id above
            ' 1 counts as restrictive.
            Dim l_actualizable = l_obj_documento_2.a_int_id_estadoTercero
            ' Example: state 1 hides the label; state 3 shows the "sucursalBloqueado" resource
            ' text followed by the name of state 3.
            If l_actualizable > 1 Then
                lbl_sucursalBloqueado.Visible = True
                Dim l_obj_estadoTercero As New capadatos.samm_datos.ter_estadoTercero(l_actualizable, -1)
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & l_obj_estadoTercero.a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            ' The equipment id is set before s_bus_equipo(False) is called, following the same
            ' order as client and branch.
            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = l_obj_registro.a_int_id_equipo
                bus_equipo.a_str_texto = ""
                s_bus_equipo(False)
            Else
                bus_equipo.a_str_texto = l_obj_registro.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                bus_usuario_coordinador.ValorSeleccionado = l_obj_registro.a_int_id_usuario_coordinador
                bus_usuario_coordinador.a_str_texto = ""
            Else
                bus_usuario_coordinador.a_str_texto = l_obj_registro.a_str_usuario_coordinador_aux
            End If
            If m_bol_registroEditable Then
                bus_motivoCancelacion.ValorSeleccionado = l_obj_registro.a_int_id_motivoCancelacion
                bus_motivoCancelacion.a_str_texto = ""
            Else
                bus_motivoCancelacion.a_str_texto = l_obj_registro.a_str_motivoCancelacion_aux
            End If
            If m_bol_registroEditable Then
                bus_sistema.ValorSeleccionado = l_obj_registro.a_int_id_sistema
                bus_sistema.a_str_texto = ""
            Else
                bus_sistema.a_str_texto = l_obj_registro.a_str_sistema_aux
            End If
            If m_bol_registroEditable Then
                bus_departamentoSolicitud.ValorSeleccionado = l_obj_registro.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.a_str_texto = ""
            Else
                bus_departamentoSolicitud.a_str_texto = l_obj_registro.a_str_departamentoSolicitud_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = l_obj_registro.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = l_obj_registro.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                bus_contrato.ValorSeleccionado = l_obj_registro.a_int_id_contrato
                bus_contrato.a_str_texto = ""
            Else
                bus_contrato.a_str_texto = l_obj_registro.a_str_contrato_aux
            End If

            txt_documento_codigo.Text = l_obj_registro.a_str_documento_codigo
            ' An integer is assigned to Text here, relying on Visual Basic's implicit conversion
            ' to string.
            txt_documento_numero.Text = l_obj_registro.a_int_documento_numero
            txt_prefijo.Text = l_obj_registro.a_str_prefijo
            fec_fecha_fh.FechaSeleccionada = l_obj_registro.a_dat_fecha_fh
            fec_fechaSugerida_fh.FechaSeleccionada = l_obj_registro.a_dat_fechaSugerida_fh
            fec_fechaCierre_ff.FechaSeleccionada = l_obj_registro.a_dat_fechaCierre_ff
            fec_fechaLimite_fh.FechaSeleccionada = l_obj_registro.a_dat_fechaLimite_fh

            ' Read-only records show only the stored subtype text, so no prefix handler is
            ' attached for them.
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = l_obj_registro.a_int_id_subtipoDocumento
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True) 'asocia el evento onItemDataBound de la fuente de datos para setear el prefijo
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = l_obj_registro.a_str_subtipoDocumento_aux
            End If


            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = l_obj_registro.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = l_obj_registro.a_str_tercero_proveedor_aux
            End If

            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = l_obj_registro.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = l_obj_registro.a_str_prioridadDocumento_aux
            End If
            ' Builds a comma list of the contact ids for active contacts of this document, e.g.
            ' rows 4 and 9 give "4,9"; this runs in both modes and uses the base document's id in
            ' the filter.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & l_obj_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")

            ' Read-only records always end in Lectura; editable ones reach Normal only with the
            ' matching permission.
            If m_bol_registroEditable Then
                ' a_int_idRegistroSeleccionado was set to a positive id above, so only the
                ' a_bln_puedeEditar clause can be true here.
                If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True) Or (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar = True) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Normal
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Lectura
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Lectura
            End If
            ' In this branch the state lookup gets only its id, with no s_enlazar call.
            bus_estados.ValorSeleccionado = l_obj_documento.a_int_id_estadoTipoDocumento
        Else
            ' MapPath resolves the temp folder relative to the current request's path.
            Dim l_str_carpetaTemporal As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/")
            ' The file name is the RawUrl segment from "doc_" up to ".aspx", then "_", the user id
            ' and ".dat". Example: /m/doc_documento_ot.aspx?id=0 for user 15 gives
            ' doc_documento_ot_15.dat. If either marker is missing, or ".aspx" comes before
            ' "doc_", Substring gets a negative argument and throws.
            Dim l_str_archivoTemporal As String = l_str_carpetaTemporal & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & samm_web.web.f_int_usuarioActual & ".dat"

            ' AndAlso checks the file's existence only once the path is proven inside the folder;
            ' if the file is absent, only the customer filter set above applies.
            If f_bol_rutaDentroDeCarpeta(l_str_archivoTemporal, l_str_carpetaTemporal) AndAlso File.Exists(l_str_archivoTemporal) Then
                Dim l_obj_serializador As New Serializador
                ' The same file is deserialized twice, once as the ot record and once as the
                ' general document; the document supplies the contact lookup id and the state.
                Dim l_obj_documento_2 As capadatos.samm_datos.doc_documento_ot = l_obj_serializador.f_bol_desSerializar(l_str_archivoTemporal)
                Dim l_obj_documento As capadatos.samm_datos.doc_documento = l_obj_serializador.f_bol_desSerializar(l_str_archivoTemporal)
                ' Stores the incoming zero or negative id, so the form still counts as unsaved.
                Me.a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = l_obj_documento_2.f_str_getUid
                ' Editability is computed here, but this branch binds every lookup by id
                ' regardless of the flag and leaves the form state untouched.
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_documento.ot")

                txt_documento_ot.Text = l_obj_documento_2.a_str_documento_ot
                txt_motivoServicio.Texto = l_obj_documento_2.a_str_motivoServicio
                If l_obj_documento_2.a_bol_enTaller Then
                    rbl_enTaller.SelectedValue = "1"
                Else
                    rbl_enTaller.SelectedValue = "0"
                End If
                txt_diagnosticoInicial.Texto = l_obj_documento_2.a_str_diagnosticoInicial
                txt_contacto.Text = l_obj_documento_2.a_str_contacto
                txt_cargo.Text = l_obj_documento_2.a_str_cargo
                txt_telefono.Text = l_obj_documento_2.a_str_telefono
                txt_fax.Text = l_obj_documento_2.a_str_fax
                txt_email.Text = l_obj_documento_2.a_str_email
                txt_direccionUbicacion.Texto = l_obj_documento_2.a_str_direccionUbicacion
                txt_duracionEstimada.Text = String.Format("{0:F}", l_obj_documento_2.a_dbl_duracionEstimada)
                fec_fechaGarantia_ff.FechaSeleccionada = l_obj_documento_2.a_dat_fechaGarantia_ff
                fec_fechaCompromiso_fh.FechaSeleccionada = l_obj_documento_2.a_dat_fechaCompromiso_fh
                txt_trabajos.Texto = l_obj_documento_2.a_str_trabajos
                txt_recomendaciones.Texto = l_obj_documento_2.a_str_recomendaciones
                txt_compromisos.Texto = l_obj_documento_2.a_str_compromisos
                txt_reclamacionFabrica.Text = l_obj_documento_2.a_str_reclamacionFabrica
                txt_porcentajeCliente.Text = String.Format("{0:F}", l_obj_documento_2.a_dbl_porcentajeCliente)
                txt_porcentajeDistribuidor.Text = String.Format("{0:F}", l_obj_documento_2.a_dbl_porcentajeDistribuidor)
                txt_porcentajeFabricante.Text = String.Format("{0:F}", l_obj_documento_2.a_dbl_porcentajeFabricante)

                If l_obj_documento_2.a_bol_segunTempario Then
                    rbl_segunTempario.SelectedValue = "1"
                Else
                    rbl_segunTempario.SelectedValue = "0"
                End If
                If l_obj_documento_2.a_bol_distribuyeCentros Then
                    rbl_distribuyeCentros.SelectedValue = "1"
                Else
                    rbl_distribuyeCentros.SelectedValue = "0"
                End If


                ' Unlike the stored-record branch, every lookup here gets its id and then
                ' s_enlazar, so each control loads its own display text.
                bus_tipoServicio.ValorSeleccionado = l_obj_documento_2.a_int_id_tipoServicio

                bus_tipoServicio.s_enlazar()

                bus_tercero_cliente.ValorSeleccionado = l_obj_documento_2.a_int_id_tercero_cliente
                bus_tercero_cliente.s_enlazar()

                bus_sucursal.ValorSeleccionado = l_obj_documento_2.a_int_id_sucursal
                bus_sucursal.s_enlazar()

                'Inserta mensaje para estados restrictivos
                Dim l_obj_documento_Estado As New capadatos.samm_datos.ter_sucursal(l_obj_documento_2.a_int_id_sucursal, web.f_int_usuarioActual())
                ' Same restrictive-state check as for stored records, using the branch id from the
                ' file: any state above 1 shows the label with the state's name.
                Dim l_actualizable = l_obj_documento_Estado.a_int_id_estadoTercero
                If l_actualizable > 1 Then
                    lbl_sucursalBloqueado.Visible = True
                    Dim l_obj_estadoTercero As New capadatos.samm_datos.ter_estadoTercero(l_actualizable, -1)
                    lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & l_obj_estadoTercero.a_str_estadoTercero
                Else
                    lbl_sucursalBloqueado.Visible = False
                End If

                ' Each of these lookups needs its id assigned before s_enlazar, since binding is
                ' what turns the id into visible text.
                bus_equipo.ValorSeleccionado = l_obj_documento_2.a_int_id_equipo
                bus_equipo.s_enlazar()

                bus_usuario_coordinador.ValorSeleccionado = l_obj_documento_2.a_int_id_usuario_coordinador
                bus_usuario_coordinador.s_enlazar()
                bus_motivoCancelacion.ValorSeleccionado = l_obj_documento_2.a_int_id_motivoCancelacion
                bus_motivoCancelacion.s_enlazar()
                bus_sistema.ValorSeleccionado = l_obj_documento_2.a_int_id_sistema
                bus_sistema.s_enlazar()
                bus_departamentoSolicitud.ValorSeleccionado = l_obj_documento_2.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.s_enlazar()
                bus_zona.ValorSeleccionado = l_obj_documento_2.a_int_id_zona
                bus_zona.s_enlazar()
                bus_contrato.ValorSeleccionado = l_obj_documento_2.a_int_id_contrato
                bus_contrato.s_enlazar()

                ' Number, code, prefix and dates are restored before the subtype binds, so the
                ' prefix text is already filled when the handler below runs.
                txt_documento_codigo.Text = l_obj_documento_2.a_str_documento_codigo
                txt_documento_numero.Text = l_obj_documento_2.a_int_documento_numero
                txt_prefijo.Text = l_obj_documento_2.a_str_prefijo
                fec_fecha_fh.FechaSeleccionada = l_obj_documento_2.a_dat_fecha_fh
                fec_fechaSugerida_fh.FechaSeleccionada = l_obj_documento_2.a_dat_fechaSugerida_fh
                fec_fechaCierre_ff.FechaSeleccionada = l_obj_documento_2.a_dat_fechaCierre_ff
                fec_fechaLimite_fh.FechaSeleccionada = l_obj_documento_2.a_dat_fechaLimite_fh

                bus_subtipoDocumento.ValorSeleccionado = l_obj_documento_2.a_int_id_subtipoDocumento
                ' The handler must be attached before bus_subtipoDocumento.s_enlazar on the next
                ' line for that binding to set the prefix.
                CType(Me.Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True) 'asocia el evento onItemDataBound de la fuente de datos para setear el prefijo
                bus_subtipoDocumento.s_enlazar()


                bus_tercero_proveedor.ValorSeleccionado = l_obj_documento_2.a_int_id_tercero_proveedor
                bus_tercero_proveedor.s_enlazar()
                ' Visual Basic treats Nothing as an empty string here, so an absent or empty "src"
                ' parameter restores the saved priority; any non-empty value clears the priority
                ' to 0 and leaves it unbound.
                If Request.QueryString("src") <> Nothing Then
                    bus_prioridadDocumento.ValorSeleccionado = 0
                Else
                    bus_prioridadDocumento.ValorSeleccionado = l_obj_documento_2.a_int_id_prioridadDocumento
                    bus_prioridadDocumento.s_enlazar()
                End If


                ' Contacts are looked up by the deserialized document's id and then bound, unlike
                ' the stored-record branch, which only sets the value.
                busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & l_obj_documento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")
                busContactos.s_enlazar()

                ' The state comes from the restored document and is bound here.
                bus_estados.ValorSeleccionado = l_obj_documento.a_int_id_estadoTipoDocumento
                bus_estados.s_enlazar()

            End If
        End If
    End Sub
#End Region
End Class

End Namespace
