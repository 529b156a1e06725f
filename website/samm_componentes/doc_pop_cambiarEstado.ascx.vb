' Backs a popup user control that moves one document to a new lifecycle state. The host calls
' s_establecerParametro with "id|state", which fills the state dropdown and its parallel lookup
' lists, builds the client onchange script chain, the recipient list and the attachable files, and
' then sets up labels and visibility. On accept, bti_aceptar_Click marks the document as in use,
' s_cambiarDeEstado checks TRM and CAN rules and gathers addresses, reports and attachments before
' calling Documento.f_str_cambiarEstadoDocumentoAPI, and s_manejoDeMensajes turns the returned
' code into a message, a popup, an update table or the OnAceptar event. The target state, the
' rental id and the currency-edit flag live in ViewState between these requests.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports website.samm_web
Namespace samm_componentes
Partial Class controles_doc_pop_cambiarEstado
    Inherits Componente

    ''' <summary>
    ''' Target state id kept in ViewState so it survives postbacks; a missing key converts to 0.
    ''' s_cambiarDeEstado and s_cancelarPadre overwrite it from drp_estados, and s_cancelarPadre
    ''' then replaces it with the CAN state id of the parent's own type.
    ''' </summary>
    Public Property a_int_idEstado() As Integer
        Get
            Return ViewState("a_int_idEstado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEstado") = value
        End Set
    End Property


    ''' <summary>
    ''' Rental id stored by s_cargarEstados from the first trazabilidad row and read on a later
    ''' postback by s_cambiarDeEstado. It reads 0 when never set, and that 0 keeps both rental
    ''' follow-ups in s_cambiarDeEstado from running.
    ''' </summary>
    Public Property a_int_alquiler() As Integer
        Get
            Return ViewState("a_int_alquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Declared as String although s_cargarEstados assigns the Boolean from f_bln_tienePermiso; VB
    ''' stores it as "True" or "False" and converts it back to Boolean where s_cambiarDeEstado tests
    ''' it.
    ''' </summary>
    Public Property a_bol_editaMoneda() As String
        Get
            Return ViewState("a_bol_editaMoneda")
        End Get
        Set(ByVal value As String)
            ViewState("a_bol_editaMoneda") = value
        End Set
    End Property
    ''' <summary>
    ''' ViewState-backed flag; a missing key reads as False.
    ''' </summary>
    Public Property a_bol_adjuntos() As Boolean
        Get
            Return ViewState("a_bol_adjuntos")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_adjuntos") = value
        End Set
    End Property

    ''' <summary>
    ''' Rental liquidation service obtained from its factory with each control instance;
    ''' s_cambiarDeEstado uses it only to call f_str_cancelarLiquidacion.
    ''' </summary>
    Private t_obj_liq As ILiquidacionAlquiler = FabricaLiquidacionAlquiler.f_obj_liquidacionAlquiler
    ''' <summary>
    ''' Maximum file size as an Integer: the value is formatted with two decimals and converted
    ''' back, so 10 becomes "10.00" and then 10, while a fractional value is rounded by CInt.
    ''' Formatting and parsing both use the current culture, so the round trip holds with a comma
    ''' separator too.
    ''' </summary>
    Public a_tamanoA As Integer = CInt(String.Format("{0:F2}", web.f_int_tamanoMaximoArchivo()))

    ''' <summary>
    ''' Registers Documentos.js only on the first request; the application version is appended as a
    ''' query string, so a new version yields a new script URL.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Busca y registra el archivo de javascript correspondiente a este componente
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
        End If
    End Sub

    ''' <summary>
    ''' Order: lock check, then same-state check, then the change. s_desasignar runs last on every
    ''' path that holds the lock, so the document's in-use user is reset to 0.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' f_str_verficarUsuario returns this label's text and leaves it untouched when it takes a
        ' free document, so this reset is what makes that case come back empty.
        lbl_mensaje.Text = ""
        Dim p_int_usuarioact As Integer = web.f_int_usuarioActual()
        ' An id of 0 counts as False, so nothing happens until a document was set through
        ' s_establecerParametro.
        If a_int_idRegistro Then
            Dim t_obj_docactual As capadatos.samm_datos.doc_documento = New doc_documento(a_int_idRegistro, p_int_usuarioact)
            ' An empty result means the current user now holds or already held the document; any
            ' other text names the user holding it, and then the state is neither changed nor the
            ' in-use marker released.
            lbl_mensaje.Text = f_str_verficarUsuario(t_obj_docactual, p_int_usuarioact)
            If lbl_mensaje.Text = "" Then
                a_int_idEstado = drp_estados.SelectedValue
                If Not t_obj_docactual.a_int_id_estadoTipoDocumento = a_int_idEstado Then
                    s_aceptar()
                Else
                    ' The cambioEstado text stays in lbl_mensaje, telling the user that the chosen
                    ' state equals the current one and nothing was changed.
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioEstado")
                End If
                s_desasignar(p_int_usuarioact)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks and takes the document's in-use marker. 0 means free, so the current user is written
    ''' and saved with f_strActualizar(Nothing); the same user passes; another user's id produces
    ''' the usuarioEnUso text plus that user's name. The result is read back from lbl_mensaje, so
    ''' the label and the return value always match.
    ''' </summary>
    Private Function f_str_verficarUsuario(ByVal p_obj_doc As capadatos.samm_datos.doc_documento, ByVal p_int_UsuarioAct As Integer) As String
        If p_obj_doc.a_int_id_usuario_enUso = 0 Then
            p_obj_doc.a_int_id_usuario_enUso = p_int_UsuarioAct
            p_obj_doc.f_strActualizar(Nothing)
        Else
            If p_obj_doc.a_int_id_usuario_enUso = p_int_UsuarioAct Then
                lbl_mensaje.Text = ""
            Else
                Dim t_obj_usuario As New capadatos.samm_datos.seg_usuario(p_obj_doc.a_int_id_usuario_enUso, p_int_UsuarioAct)
                ' The holder's name is loaded by passing the holder's id and the current user to
                ' seg_usuario.
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & t_obj_usuario.a_str_nombre
            End If
        End If

        Return lbl_mensaje.Text
    End Function
    ''' <summary>
    ''' Reloads the document and writes 0 into its in-use user, releasing what f_str_verficarUsuario
    ''' took. p_int is only the user id handed to the doc_documento constructor.
    ''' </summary>
    Public Sub s_desasignar(ByVal p_int As Integer)

        If a_int_idRegistro Then
            Dim t_obj_docact As New capadatos.samm_datos.doc_documento(a_int_idRegistro, p_int)
            t_obj_docact.a_int_id_usuario_enUso = 0
            t_obj_docact.f_strActualizar(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The parent is cancelled only after this document's change took place, and only when the box is
    ''' checked and f_bol_puedeCancelarPadre allows it. The document is reloaded to read its state and
    ''' parent id.
    ''' </summary>
    Private Sub s_aceptar()
        s_cambiarDeEstado()
        If chb_cancelaPadre.Checked And Documento.f_bol_puedeCancelarPadre(a_int_idRegistro) Then
            Dim t_obj_actualizacion As New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual())
            ' s_cambiarDeEstado can stop early on a missing TRM or a refused CAN without changing
            ' the state, so comparing the reloaded state with a_int_idEstado is how the code
            ' learns whether the change really happened.
            If t_obj_actualizacion.a_int_id_estadoTipoDocumento = a_int_idEstado Then
                s_cancelarPadre(t_obj_actualizacion.a_int_id_documento)
            End If
        End If
    End Sub
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' lbl_docPrincipal holds the principal document id that s_manejoDeMensajes stored from a
        ' "|" or "$" result, so this button is meant for use after tbl_actualizarDocumentos was
        ' shown; CInt needs numeric text there.
        Dim p_int_id As Integer = CInt(lbl_docPrincipal.Text)
        ' Asks Documento to update the affected documents with
        ' enu_actualizaDocumentosPadre.Actualizarlos, passing the licence, the company prefixes
        ' for the document, config and state tables, and the current user.
        Dim t_str_error As String = New Documento().f_str_actualizarDocumentosDespuesDePreguntar(p_int_id, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual(), web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), enu_actualizaDocumentosPadre.Actualizarlos)
        ' Called without a document, so on success s_manejoDeMensajes clears lbl_mensaje and
        ' raises OnAceptar.
        s_manejoDeMensajes(t_str_error)
    End Sub
    ''' <summary>
    ''' Sobreescribe la funcion para establecer los parametros del ciclo de vida.
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        If p_str <> "" Then
            ' The parameter has the form "id|state": "125|7" loads document 125 with only state 7
            ' offered, and "125" offers the states reachable from its current state. An empty
            ' parameter only reaches the base class.
            a_int_idRegistro = p_str.Split("|")(0)
            If p_str.Split("|").Length > 1 Then
                s_cargarEstados(p_str.Split("|")(1))
            Else
                s_cargarEstados(0)
            End If
            ' Runs after s_cargarEstados because it hides fields from the bound drp_estados, and
            ' its Visible settings for the file lists replace those made while loading.
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Sets labels, defaults and client attributes after the states are bound. Optional rows are
    ''' hidden with CSS rather than Visible=False so they are still rendered and client script can
    ''' reveal them; file-list and reminder visibility come from role permissions and the
    ''' ActivarAlertas setting.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim t_obj_seguridad As New Seguridad()
        t_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        ' Permission pop_archivos/adjuntarArchivo here governs the file lists, the select-all
        ' boxes and chk_comentario. s_cargar used a different check, and since this runs later its
        ' Visible values are the ones kept, except for the ItemsCotizacion pair, which is not
        ' touched here.
        Dim t_bol_permisoAdjuntos As Boolean = t_obj_seguridad.f_bln_tienePermiso("pop_archivos", "adjuntarArchivo")
        ' Column size of the notes field, passed to maxCaracteres below as the client-side limit.
        Dim p_int_longitudNotas As Integer = columnas.f_int_tamanoColumna("doc_documento_estadoTipoDocumento", "notas")
        Dim t_obj_doc As New capadatos.samm_datos.doc_documento(a_int_idRegistro)

        lbl_estado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pasarDocumentoAEstado")
        chk_visita.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "desasociarVisita")
        chk_alquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "desasociarAlquiler")
        lbl_fechamovimiento.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "fechamovimiento")
        lbl_responderA.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "respondera")
        ' For a document listed by f_dtt_docsEnAlquiler, types 6 and 5 start the remision date at
        ' the document's suggested date; s_cambiarDeEstado later reads fec_remision back for those
        ' types.
        If doc_Alquiler.f_dtt_docsEnAlquiler(t_obj_doc.a_int_id, web.f_str_empresaActual()).Rows.Count > 0 Then
            If t_obj_doc.a_int_id_tipodocumento = 6 Then
                fec_remision.FechaSeleccionada = t_obj_doc.a_dat_fechaSugerida_fh
            End If
            If t_obj_doc.a_int_id_tipodocumento = 5 Then
                fec_remision.FechaSeleccionada = t_obj_doc.a_dat_fechaSugerida_fh
            End If
        End If
        ' Reply-to address: for type 4 the e-mail of the user set as asesor on the
        ' doc_documento_cotizacion record, otherwise the current user's e-mail.
        If t_obj_doc.a_int_id_tipodocumento = 4 Then
            Dim p_dbl_id As Integer = New capadatos.samm_datos.doc_documento_cotizacion(a_int_idRegistro).a_int_id_usuario_asesor
            txt_respondera.Text = New seg_usuario(p_dbl_id).a_str_email
        Else
            txt_respondera.Text = New seg_usuario(web.f_int_usuarioActual).a_str_email
        End If
        lbl_mensaje.Text = ""
        ' Visible stays True so the row is rendered, and display:none hides it until the onchange
        ' chain built in s_cargarEstados shows it for the matching state code; with Visible=False
        ' the element would not exist on the client at all.
        tr_visita.Visible = True
        tr_visita.Style("display") = "none"

        tr_alquiler.Visible = True
        span_adjuntar.Style("display") = "none"
        tr_alquiler.Style("display") = "none"
        tr_remisionALQ.Visible = True
        tr_remisionALQ.Style("display") = "none"

        '----------- Mostrar check box cancelar documento padre
        chb_cancelaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelaPadre")
        chb_recordar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "crearRecordatorio")
        ' The checkbox appears only when Documento.f_bol_puedeCancelarPadre allows it; its row
        ' stays hidden until mostrarSeccion reveals it for CAN, and s_aceptar checks the same
        ' function again before acting.
        chb_cancelaPadre.Visible = Documento.f_bol_puedeCancelarPadre(a_int_idRegistro)
        tr_cancelaPadre.Style("display") = "none"

        '--- configura campo de correos alternativos

        lbl_correos.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionarEmails")

        ' Runs after drp_estados is bound with the placeholder selected, so div_envios starts
        ' hidden.
        s_esconderMostrarCampos()

        ' ftb_trm.ValidChars is set to the current culture's currency decimal separator; with a
        ' comma, pulsaNumero is also wired to key presses. CDbl in s_cambiarDeEstado parses the
        ' text with the same culture.
        ftb_trm.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_trm.ValidChars = "," Then
            txt_trm.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        rev_correosAlternativos.ValidationExpression = "((([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})\s*\,\s*)*)([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})"
        rev_correosAlternativos.ErrorMessage = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "formatoCorreoIncorrecto")
        rev_correosAlternativos.Enabled = True

        cbl_impresion.Visible = t_bol_permisoAdjuntos
        cbl_adjuntos.Visible = t_bol_permisoAdjuntos
        cbl_adjuntosFamilia.Visible = t_bol_permisoAdjuntos
        cbl_adjuntosEquipo.Visible = t_bol_permisoAdjuntos
        cbl_adjuntosModelo.Visible = t_bol_permisoAdjuntos
        chb_adjuntos.Visible = t_bol_permisoAdjuntos
        chb_impresion.Visible = t_bol_permisoAdjuntos
        chb_adjuntosEquipo.Visible = t_bol_permisoAdjuntos
        chb_adjuntosModelo.Visible = t_bol_permisoAdjuntos
        chb_adjuntosFamilia.Visible = t_bol_permisoAdjuntos

        lbl_maxNotas.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "textoLargo")
        lbl_maxNotas.Style("display") = "none"

        ' The same maxCaracteres call guards typing, pasting and leaving the field, each with the
        ' column length read above and chk_comentario's client id.
        txt_notas.Attributes("onKeypress") = "javascript:return maxCaracteres(this, event," & p_int_longitudNotas & ",'" & chk_comentario.ClientID & "');"
        txt_notas.Attributes("onPaste") = "javascript:return maxCaracteres(this, event," & p_int_longitudNotas & ",'" & chk_comentario.ClientID & "');"
        txt_notas.Attributes("onblur") = "javascript:return maxCaracteres(this, event," & p_int_longitudNotas & ",'" & chk_comentario.ClientID & "');"
        ' chk_comentario shares the attachment permission, and the reminder checkbox below depends
        ' on both.
        chk_comentario.Visible = t_bol_permisoAdjuntos
        chk_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "guardarComentario")
        chk_adjuntar.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lbl_adjuntarDocumento")


        ' Reads the documents-module ActivarAlertas setting for the current company. chb_recordar
        ' ends visible only when a row exists, its valor is numeric and equals 1, the user has
        ' pop_archivos/adjuntarArchivo and chk_comentario is checked; every other path hides and
        ' clears it. chk_comentario_CheckedChanged applies the same rule on later postbacks.
        Dim t_dtt As DataTable = gen_config.f_dttgen_configes("modulo = 'documentos' and eid=" & web.f_str_empresaActual & " and config = '" & enu_config.ActivarAlertas.ToString() & "'", "eid", "config, valor, descripcion", web.f_str_empresaActual)

        If t_dtt.Rows.Count > 0 Then
            If IsNumeric(t_dtt.Rows(0)("valor")) Then
                If CInt(t_dtt.Rows.Item(0)("valor")) = 1 Then
                    Me.chb_recordar.Visible = False
                    chb_recordar.Checked = False

                    If t_obj_seguridad.f_bln_tienePermiso("pop_archivos", "adjuntarArchivo") Then
                        If chk_comentario.Checked Then
                            Me.chb_recordar.Visible = True
                            chb_recordar.Checked = False
                        Else
                            Me.chb_recordar.Visible = False
                            chb_recordar.Checked = False
                        End If
                    End If
                Else
                    Me.chb_recordar.Visible = False
                    chb_recordar.Checked = False
                End If
            Else
                Me.chb_recordar.Visible = False
                chb_recordar.Checked = False
            End If
        Else
            Me.chb_recordar.Visible = False
            chb_recordar.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Builds everything tied to the candidate states: mail rules and report pairs, the visit and
    ''' rental flags, the parallel dropdowns the client reads, the motives and the onchange script
    ''' chain. p_int_estado &gt; 0 limits the list to that single state.
    ''' </summary>
    Private Sub s_cargarEstados(ByVal p_int_estado As Integer)
        Dim t_obj_doc As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        ' The current state's orden is passed to validarOrdenEstado as the reference order for the
        ' state the user picks.
        Dim t_obj_estado As New capadatos.samm_datos.doc_estadoTipoDocumento(t_obj_doc.a_int_id_estadoTipoDocumento, -1)
        Dim t_obj_subtipo As New samm_datos.doc_subtipoDocumento(t_obj_doc.a_int_id_subtipoDocumento, -1)
        ' Mail rules whose code matches LIKE '4_%' (a 4 followed by at least one more character),
        ' with a positive estrategia, for this subtype and for states that an active transition
        ' leads to from the current state.
        Dim t_dtt_envios As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(" envioCorreo_codigo like  '4_%'  and estrategia > 0 and id_estadotipodocumento>0 and id_estadotipodocumento in " & _
                                                                                                    "(select id_estadotipodocumento_destino from doc_estadotipodocumento_subtipodocumento where active=1 and id_estadotipodocumento in (" & t_obj_doc.a_int_id_estadoTipoDocumento & ")) and id_subTipoDocumento=" & _
                                                                                                    t_obj_doc.a_int_id_subtipoDocumento, "", "", web.f_str_empresaActual("gen_envioCorreo"))


        Dim p_bol_puedeCambiarVisitas As Boolean = False
        Dim p_bol_pueadcambiarAlquiler As Boolean = False
        Dim t_str_reportesXestado As String = ""
        ' Builds "state=report" pairs for s_seleccionarReporte: rules (state 12, report 3) and
        ' (state 14, report 0) give "|12=3|14=0", and the leading "|" is then removed. With no
        ' rules the string stays empty.
        For Each t_row As DataRow In t_dtt_envios.Rows
            t_str_reportesXestado &= "|" & t_row("id_estadotipodocumento") & "=" & t_row("id_reporte")
        Next
        If Not t_str_reportesXestado = "" Then
            t_str_reportesXestado = t_str_reportesXestado.Remove(0, 1)
        End If

        ' True when an active cnt_visitaFija row points to this document through
        ' [id_documento.ot]; it only matters for enu_tipoDocumento.ot documents in the onchange
        ' chain.
        p_bol_puedeCambiarVisitas = cnt_visitaFija.f_dttcnt_visitaFijas(" active =1 and [id_documento.ot]=" & t_obj_doc.a_int_id, "", "", web.f_str_empresaActual()).Rows.Count > 0
        ' The first trazabilidad row that links this document to a rental gives a_int_alquiler;
        ' with no row it keeps its previous value, which is 0 on a fresh control.
        Dim t_dtt_traza As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("[id_documento.alquiler]>0 and id_documento=" & a_int_idRegistro, "", "", web.f_str_empresaActual)
        p_bol_pueadcambiarAlquiler = t_dtt_traza.Rows.Count > 0
        If t_dtt_traza.Rows.Count > 0 Then
            a_int_alquiler = t_dtt_traza.Rows(0)("id_documento.alquiler")
        End If
        t_dtt_traza = Nothing
        ' The flag used in the onchange chain is this result of
        ' doc_Alquiler.f_bol_perteneceAUnAlquiler for the document and rental id, which replaces
        ' the row-count value set just above.
        p_bol_pueadcambiarAlquiler = doc_Alquiler.f_bol_perteneceAUnAlquiler(t_obj_doc.a_int_id, a_int_alquiler)
        Dim p_str_valorActEquiposEnOt As String = gen_config.f_dttgen_configes("modulo = 'documentos' and config='devolverElementosOT'", "eid", "id, config, valor", web.f_str_empresaActual).Rows(0)("valor").ToString()
        Dim t_dtt As DataTable
        ' A given state id loads only that row; otherwise Documento returns the states the current
        ' document and role may move to, and f_dtt_filtrarXTipoDocumento drops the ones withheld
        ' by type.
        If p_int_estado > 0 Then
            ' Columns are aliased to estado and codigo; the dropdown bindings, the JavaScript
            ' state codes and the required-field filters depend on these names.
            t_dtt = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id=" & p_int_estado, "", "id,estadoTipoDocumento as estado,estadoTipoDocumento_codigo as codigo,color,orden,descripcion,afectaInventario,observacionesObligatorio,motivoObligatorio", web.f_str_empresaActual("doc_estadoTipoDocumento"))
        Else
            t_dtt = Documento.f_dtt_estadosDocumentoActual(a_int_idRegistro, web.f_int_usuarioActual(), web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), web.f_str_rolActual())
            t_dtt = f_dtt_filtrarXTipoDocumento(t_dtt, t_obj_doc.a_int_id_tipodocumento())
        End If
        ' s_cargar also appends to drp_estados' onchange, and because it runs first its handlers
        ' precede the chain built below.
        s_cargar(t_dtt)
        s_cargarCodigosEstadosJavaScript(t_dtt)
        ' drp_estados, drp_colores, drp_orden, drp_descripcion and drp_inventario are all bound to
        ' the same table with "id" as value, so each is a lookup keyed by state id for the client
        ' functions that receive their ids. Each gets a first item with value "" so the
        ' placeholder lines up across all five.
        Me.drp_estados.DataSource = t_dtt
        Me.drp_estados.DataTextField = "estado"
        Me.drp_estados.DataValueField = "id"
        drp_estados.DataBind()
        ' The placeholder's value "" is what s_estaContenido treats as no selection.
        drp_estados.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        drp_estados.SelectedIndex = 0

        Me.drp_colores.DataSource = t_dtt
        Me.drp_colores.DataTextField = "color"
        Me.drp_colores.DataValueField = "id"
        drp_colores.DataBind()

        ' Placeholder entries: white, order 0, empty description and inventory 0 stand for nothing
        ' selected.
        drp_colores.Items.Insert(0, New ListItem("#FFFFFF", ""))
        drp_colores.SelectedIndex = 0

        Me.drp_orden.DataSource = t_dtt
        Me.drp_orden.DataTextField = "orden"
        Me.drp_orden.DataValueField = "id"
        drp_orden.DataBind()

        drp_orden.Items.Insert(0, New ListItem("0", ""))
        drp_orden.SelectedIndex = 0

        Me.drp_descripcion.DataSource = t_dtt
        Me.drp_descripcion.DataTextField = "descripcion"
        Me.drp_descripcion.DataValueField = "id"
        drp_descripcion.DataBind()

        drp_descripcion.Items.Insert(0, New ListItem("", ""))
        drp_descripcion.SelectedIndex = 0

        Me.drp_inventario.DataSource = t_dtt
        Me.drp_inventario.DataTextField = "afectaInventario"
        Me.drp_inventario.DataValueField = "id"
        drp_inventario.DataBind()

        drp_inventario.Items.Insert(0, New ListItem("0", ""))
        drp_inventario.SelectedIndex = 0

        ' Motives are loaded for every listed state id at once into drp_total, which the chain
        ' below passes to CargarHijo_v2.
        Me.s_cargarMotivos(Miscelanea.f_str_campoToComas(CType(drp_estados.DataSource, DataTable), "id", ","))
        lbl_avisoOrden.Style("display") = "none"
        ' Appended after s_cargar's handlers, so those run first. The validator call receives the
        ' ids of states that require notes or a motive; mostrarSeccion gets a state code, CAN or
        ' CER, with the row to toggle. The IIf parts add the visit and rental rows only for ot
        ' documents with visits or a rental, and the remision row only for dev, salida, entrada or
        ' rad documents in a rental; a false condition adds a single space.
        drp_estados.Attributes("onchange") &= "javascript:HabilitarCamposObligatorios('" & drp_estados.ClientID & "','" & f_str_ObtenerEstadoObligatorio(CType(drp_estados.DataSource, DataTable), enu_tipoControl.obsevarcionesobligatorio) & "','" & f_str_ObtenerEstadoObligatorio(CType(drp_estados.DataSource, DataTable), enu_tipoControl.motivoobligatorio) & "','" & rfv_motivoObligatorio.ClientID & "','" & rfv_notas.ClientID & "');" &
                                "CargarHijo_v2('" & drp_estados.ClientID & "','" & drp_motivos.ClientID & "','" & drp_total.ClientID & "','" & hdd_motivoSeleccionado.ClientID & "');" &
                                     "validarOrdenEstado('" & drp_estados.ClientID & "','" & drp_orden.ClientID & "','" & lbl_avisoOrden.ClientID & "'," & t_obj_estado.a_int_orden & ");" &
                                     "establecerColorEstado('" & drp_estados.ClientID & "','" & drp_colores.ClientID & "','" & pnl_color.ClientID & "');" &
                                     "estableceDescripcionEstado('" & drp_estados.ClientID & "','" & drp_descripcion.ClientID & "','" & lbl_descripcion.ClientID & "');" &
                                     "mostrarSeccion('" & drp_estados.ClientID & "','" & tr_cancelaPadre.ClientID & "','CAN');" &
                                     "mostrarTRM('" & drp_estados.ClientID & "','" & drp_inventario.ClientID & "','" & tr_trm.ClientID & "');" &
                                     "validarNumeroDeMotivos('" & drp_motivos.ClientID & "','" & tr_motivo.ClientID & "');" &
                                     "s_seleccionarReporte('" & drp_estados.ClientID & "','" & cbl_impresion.ClientID & "','" & t_str_reportesXestado & "');" &
                                     IIf(t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.ot And p_bol_puedeCambiarVisitas, "mostrarSeccion('" & drp_estados.ClientID & "','" & tr_visita.ClientID & "','CAN');", " ") &
                                       IIf(t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.ot And p_bol_pueadcambiarAlquiler, "mostrarSeccion('" & drp_estados.ClientID & "','" & tr_alquiler.ClientID & "','CAN');", " ") &
                                       IIf((t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.dev Or t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.salida Or
                                                       t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.entrada Or t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.rad) And p_bol_pueadcambiarAlquiler, "mostrarSeccion('" & drp_estados.ClientID & "','" & tr_remisionALQ.ClientID & "','CER');", " ")

        ' Copies the motive choice into hdd_motivoSeleccionado on the client; s_cambiarDeEstado
        ' reads the motive from that hidden field.
        drp_motivos.Attributes("onchange") = "javascript:MM_findObj('" & hdd_motivoSeleccionado.ClientID & "').value=this.value;"

        ' No TRM row when the document's currency is enu_moneda.NoPeso or its type is flagged
        ' a_bol_esSalida. Otherwise the field starts at the currency's a_dbl_cambio and is
        ' editable only with gen_moneda/editar, the same permission kept in a_bol_editaMoneda for
        ' the save step.
        If t_obj_doc.a_int_id_moneda = enu_moneda.NoPeso Then
            tr_trm.Visible = False
        Else
            If (New doc_tipoDocumento(t_obj_doc.a_int_id_tipodocumento).a_bol_esSalida = False) Then
                txt_trm.Text = New gen_moneda(t_obj_doc.a_int_id_moneda).a_dbl_cambio
                Dim t_obj_segurrida As New Seguridad()
                t_obj_segurrida.s_setPermisos(web.f_str_rolActual)
                a_bol_editaMoneda = t_obj_segurrida.f_bln_tienePermiso("gen_moneda", "editar")
                txt_trm.Enabled = a_bol_editaMoneda
            Else
                tr_trm.Visible = False
            End If
        End If

        'carga de mensajes de validacion en caso de ser rad cerrada e item en el padre
        If t_obj_doc.a_int_id_tipoDocumento = enu_tipoDocumento.rad And t_obj_doc.a_int_id_subtipoDocumento = enu_subtipoDocumento_rad.componente Then
            If Not Documento.f_bol_itemsPadreEnDocActual(t_obj_doc, web.f_str_empresaActual) Then
                Dim t_str_codigos As String = ""
                ' A DataView over the bound table picks the inventory-affecting states without
                ' changing the table itself.
                For Each t_row As DataRow In New DataView(t_dtt, " afectaInventario='True'", "", DataViewRowState.CurrentRows).ToTable.Rows
                    t_str_codigos &= t_row("id") & ","
                Next
                If t_str_codigos <> "" Then
                    t_str_codigos = t_str_codigos.Remove(t_str_codigos.LastIndexOf(","), 1)
                End If
                lbl_error.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "elementosNoIncluidosOT")
                lbl_error.Visible = True
                lbl_error.Attributes("style") = "display:none"
                drp_estados.Attributes("onchange") &= "s_estadoCerrada('" & drp_estados.ClientID & "','" & t_str_codigos & "', '" & lbl_error.ClientID & "');return false;"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes states by type with a RowFilter on ids resolved through
    ''' Documento.f_int_estadoDocumento: sol loses CER, ot loses CER and APR, cot loses APR, other
    ''' types pass unchanged. For ot with CER id 9 and APR id 7 the filter is "id&lt;&gt;9 and
    ''' id&lt;&gt; 7". ToTable returns a new table, so the input is left as it was.
    ''' </summary>
    Private Function f_dtt_filtrarXTipoDocumento(ByRef p_dtt As DataTable, ByVal p_int_tipoDoc As enu_tipoDocumento) As DataTable
        Dim t_dtv As New DataView(p_dtt)
        If p_int_tipoDoc = enu_tipoDocumento.sol Then
            t_dtv.RowFilter = "id<>" & Documento.f_int_estadoDocumento("CER", p_int_tipoDoc, web.f_str_empresaActual("doc_tipodocumento"))
        End If
        If p_int_tipoDoc = enu_tipoDocumento.ot Then
            Dim p_int_estadocerrada As Integer = (Documento.f_int_estadoDocumento("CER", p_int_tipoDoc, web.f_str_empresaActual("doc_tipodocumento")))
            Dim p_int_estadoAprovada As Integer = (Documento.f_int_estadoDocumento("APR", p_int_tipoDoc, web.f_str_empresaActual("doc_tipodocumento")))
            t_dtv.RowFilter = "id<>" & p_int_estadocerrada & " and id<> " & p_int_estadoAprovada
        End If
        If p_int_tipoDoc = enu_tipoDocumento.cot Then
            t_dtv.RowFilter = "id<>" & Documento.f_int_estadoDocumento("APR", p_int_tipoDoc, web.f_str_empresaActual("doc_tipodocumento"))
        End If
        Return t_dtv.ToTable

    End Function
    ''' <summary>
    ''' Prepares the mail part of the popup for the listed states. Nothing happens when the list is
    ''' empty or none of its states has a rule for the subtype; otherwise it binds the recipient
    ''' list, stores default recipients and reports per state in hidden fields, wires the handlers
    ''' that reveal the mail section and, with attachment permission, loads the file lists.
    ''' </summary>
    Public Sub s_cargar(ByRef p_dtt As DataTable)
        Dim t_obj_seguridad As New Seguridad()
        t_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        ' Permission is checked for the page name taken from the URL:
        ' "/forms/doc/documento.aspx?id=5" drops the query, keeps the last segment
        ' "documento.aspx" and splits on ".aspx" to get "documento".
        Dim t_bol_permisoAdjuntos As Boolean = t_obj_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0), "adjuntarArchivo")
        Dim p_obj_doact As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        Dim t_dtt_envios As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(" envioCorreo_codigo like  '4_%'   and estrategia > 0 and id_subTipoDocumento=" & p_obj_doact.a_int_id_subtipoDocumento, "", "", web.f_str_empresaActual("gen_envioCorreo"))

        ' Comma list of the candidate state ids, e.g. "12,14"; it is split again below to match
        ' rules one state at a time.
        Dim t_str_ids As String = Miscelanea.f_str_campoToComas(p_dtt, "id", ",")
        Dim t_str_idsEnvios As String
        Dim t_dtt As DataTable
        If t_str_ids <> "" Then
            Dim t_dtr() As DataRow = t_dtt_envios.Select("id_estadoTipoDocumento in (" & t_str_ids & ")")
            ' Every state id that has a rule for this subtype, not only the listed ones; it is
            ' passed with drp_estados to correoContenido and agregarCorreo.
            t_str_idsEnvios = Miscelanea.f_str_campoToComas(t_dtt_envios, "id_estadoTipoDocumento", ",")
            If t_dtr.Length > 0 Then

                t_dtt = f_dtt_tablaEmails(p_obj_doact.a_int_id)
                With dtl_correos
                    .DataSource = t_dtt
                    .DataBind()
                End With

                For Each t_dtr_rep As DataRow In t_dtt_envios.Rows
                    Dim t_str_ids2() As String = t_str_ids.Split(",")
                    Dim t_ide As String

                    For Each t_ide In t_str_ids2
                        If t_ide = t_dtr_rep("id_estadoTipoDocumento") Then
                            If hdd_correosDefecto.Value = "" Then
                                hdd_correosDefecto.Value = t_dtr_rep("estrategia") & "," & t_ide & "," & f_str_retornarCorreodeRegla(t_dtr_rep, p_obj_doact.a_int_id)
                            Else
                                hdd_correosDefecto.Value &= ";" & t_dtr_rep("estrategia") & "," & t_ide & "," & f_str_retornarCorreodeRegla(t_dtr_rep, p_obj_doact.a_int_id)
                            End If
                            If t_dtr_rep("id_reporte") <> "0" Then
                                If hdd_reportes.Value = "" Then
                                    hdd_reportes.Value = t_dtr_rep("id_reporte") & "," & t_ide
                                Else
                                    hdd_reportes.Value &= ";" & t_dtr_rep("id_reporte") & "," & t_ide
                                End If
                            End If

                        End If
                    Next t_ide
                Next t_dtr_rep
                ' Both need dtl_correos bound just above: one hides the address and type labels,
                ' the other makes each entry copy its address into txt_correosAlternativos.
                s_mostrarNombre()
                s_agregarCorreoaLista()

                ' Each of the three options of rbl_tipoTabla calls mostrarEsconderItem with its
                ' own tag: dest, corr or tipodest.
                rbl_tipoTabla.Attributes("onclick") = "javascript:mostrarEsconderItem('" & rbl_tipoTabla.ClientID & "_0','dest');" & _
                                                        "mostrarEsconderItem('" & rbl_tipoTabla.ClientID & "_1','corr');" & _
                                                        "mostrarEsconderItem('" & rbl_tipoTabla.ClientID & "_2','tipodest');"
                ' The same chain goes to onclick and onchange; only onclick also passes
                ' span_adjuntar to agregarCorreo. correosPrecargados receives the hidden defaults
                ' built in the loop above, so this concatenation must come after it.
                drp_estados.Attributes("onclick") &= "javascript:ValidatorEnable(document.getElementById('" & rev_correosAlternativos.ClientID & "'),correoContenido(document.getElementById('" & drp_estados.ClientID & "'),'" & t_str_idsEnvios & "'));" &
                                                    "agregarCorreo('" & lbl_correos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                  "agregarCorreo('" & txt_correosAlternativos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                  "agregarCorreo('" & vlsFormulario.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                  "agregarCorreo('" & rbl_tipoTabla.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                  "agregarCorreo('" & span_adjuntar.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                          "correosPrecargados('" & hdd_correosDefecto.Value & "', document.getElementById('" & txt_correosAlternativos.ClientID & "'), document.getElementById('" & drp_estados.ClientID & "'));agregarCorreo('" & div_envios.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"

                drp_estados.Attributes("onchange") &= "javascript:ValidatorEnable(document.getElementById('" & rev_correosAlternativos.ClientID & "'),correoContenido(document.getElementById('" & drp_estados.ClientID & "'),'" & t_str_idsEnvios & "'));" &
                                                   "agregarCorreo('" & lbl_correos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                 "agregarCorreo('" & txt_correosAlternativos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                 "agregarCorreo('" & vlsFormulario.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                 "agregarCorreo('" & rbl_tipoTabla.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');" &
                                                          "correosPrecargados('" & hdd_correosDefecto.Value & "', document.getElementById('" & txt_correosAlternativos.ClientID & "'), document.getElementById('" & drp_estados.ClientID & "'));agregarCorreo('" & div_envios.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"

                ' File lists are loaded only with the toolbar permission, and each select-all
                ' checkbox gets s_checkTodopersonalizado for its list. A list that ended up with
                ' rows also passes its checkbox and image to agregarCorreo on click; the report
                ' list does so on change as well.
                If t_bol_permisoAdjuntos Then
                    s_cargarArchivosAdjuntos(p_obj_doact.a_int_id_subtipoDocumento)
                    chb_impresion.Attributes("onclick") = "javascript:s_checkTodopersonalizado('" & chb_impresion.ClientID & "','" & cbl_impresion.ClientID & "');"
                    chb_adjuntos.Attributes("onclick") = "javascript:s_checkTodopersonalizado( '" & chb_adjuntos.ClientID & "', '" & cbl_adjuntos.ClientID & "');"
                    chb_adjuntosEquipo.Attributes("onclick") = "javascript:s_checkTodopersonalizado( '" & chb_adjuntosEquipo.ClientID & "', '" & cbl_adjuntosEquipo.ClientID & "');"
                    chb_adjuntosModelo.Attributes("onclick") = "javascript:s_checkTodopersonalizado( '" & chb_adjuntosModelo.ClientID & "', '" & cbl_adjuntosModelo.ClientID & "');"
                    chb_adjuntosFamilia.Attributes("onclick") = "javascript:s_checkTodopersonalizado( '" & chb_adjuntosFamilia.ClientID & "', '" & cbl_adjuntosFamilia.ClientID & "');"
                    chb_ItemsCotizacion.Attributes("onclick") = "javascript:s_checkTodopersonalizado( '" & chb_ItemsCotizacion.ClientID & "', '" & cbl_ItemsCotizacion.ClientID & "');"
                    ' DataSource is set by s_cargarArchivosAdjuntos in this same request, so these
                    ' checks read the tables bound there. Each report item also carries its report
                    ' id in an idreporte attribute.
                    If cbl_impresion.DataSource IsNot Nothing AndAlso CType(cbl_impresion.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        For Each t_listitem As ListItem In cbl_impresion.Items
                            t_listitem.Attributes.Add("idreporte", t_listitem.Value)
                        Next
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_impresion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_impresion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onchange") &= "agregarCorreo('" & chb_impresion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onchange") &= "agregarCorreo('" & img_impresion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"

                    End If
                    If cbl_adjuntos.DataSource IsNot Nothing AndAlso CType(cbl_adjuntos.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_adjuntos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_adjuntos.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                    End If
                    If cbl_adjuntosEquipo.DataSource IsNot Nothing AndAlso CType(cbl_adjuntosEquipo.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_adjuntosEquipo.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_adjuntosEquipo.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                    End If
                    If cbl_adjuntosModelo.DataSource IsNot Nothing AndAlso CType(cbl_adjuntosModelo.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_adjuntosModelo.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_adjuntosModelo.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                    End If

                    If cbl_adjuntosFamilia.DataSource IsNot Nothing AndAlso CType(cbl_adjuntosFamilia.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_adjuntosFamilia.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_adjuntosFamilia.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                    End If
                    If cbl_ItemsCotizacion.DataSource IsNot Nothing AndAlso CType(cbl_ItemsCotizacion.DataSource, DataTable).Rows.Count > 0 And t_bol_permisoAdjuntos Then
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & chb_ItemsCotizacion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                        drp_estados.Attributes("onclick") &= "agregarCorreo('" & img_ItemsCotizacion.ClientID & "','" & drp_estados.ClientID & "','" & t_str_idsEnvios & "');"
                    End If
                End If
                ' Visibility follows the toolbar permission here; s_inicializarControles sets most
                ' of these again afterwards with its own permission.
                cbl_impresion.Visible = t_bol_permisoAdjuntos
                cbl_adjuntos.Visible = t_bol_permisoAdjuntos
                cbl_adjuntosFamilia.Visible = t_bol_permisoAdjuntos
                cbl_adjuntosEquipo.Visible = t_bol_permisoAdjuntos
                cbl_adjuntosModelo.Visible = t_bol_permisoAdjuntos
                cbl_ItemsCotizacion.Visible = t_bol_permisoAdjuntos
                chb_adjuntos.Visible = t_bol_permisoAdjuntos
                chb_impresion.Visible = t_bol_permisoAdjuntos
                chb_adjuntosEquipo.Visible = t_bol_permisoAdjuntos
                chb_adjuntosModelo.Visible = t_bol_permisoAdjuntos
                chb_adjuntosFamilia.Visible = t_bol_permisoAdjuntos
                chb_ItemsCotizacion.Visible = t_bol_permisoAdjuntos
            End If
        End If


    End Sub
    ''' <summary>
    ''' Shows div_envios only when the selected state has a mail rule, and hides every mail and file
    ''' element with display:none so they stay in the markup for the client handlers to reveal.
    ''' </summary>
    Private Sub s_esconderMostrarCampos()
        Dim t_obj_doc As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        Dim t_dtt_envios As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(" envioCorreo_codigo like  '4_%'   and estrategia > 0 and id_subTipoDocumento=" & t_obj_doc.a_int_id_subtipoDocumento, "", "id_estadoTipoDocumento", web.f_str_empresaActual("gen_envioCorreo"))
        If s_estaContenido() Then
            div_envios.Attributes("style") = "display:"
        Else
            div_envios.Attributes("style") = "display:none"
        End If
        rbl_tipoTabla.Attributes("style") = "display:none"
        lbl_correos.Attributes("style") = "display:none"
        txt_correosAlternativos.Attributes("style") = "display:none"
        cbl_impresion.Attributes("style") = "display:none"
        cbl_adjuntos.Attributes("style") = "display:none"
        cbl_adjuntosEquipo.Attributes("style") = "display:none"
        cbl_adjuntosModelo.Attributes("style") = "display:none"
        cbl_adjuntosFamilia.Attributes("style") = "display:none"
        cbl_ItemsCotizacion.Attributes("style") = "display:none"
        chb_ItemsCotizacion.Attributes("style") = "display:none"
        chb_adjuntos.Attributes("style") = "display:none"
        chb_adjuntosEquipo.Attributes("style") = "display:none"
        chb_adjuntosModelo.Attributes("style") = "display:none"
        chb_adjuntosFamilia.Attributes("style") = "display:none"
        chb_impresion.Attributes("style") = "display:none"
        img_adjuntos.Attributes("style") = "display:none"
        img_adjuntosEquipo.Attributes("style") = "display:none"
        img_adjuntosFamilia.Attributes("style") = "display:none"
        img_adjuntosModelo.Attributes("style") = "display:none"
        img_impresion.Attributes("style") = "display:none"


    End Sub
    ''' <summary>
    ''' True when the selected state id is among the states having a mail rule for the document's
    ''' subtype; an empty selection, such as the placeholder, returns False. With rules for states
    ''' 12 and 14 and "14" selected the result is True. s_cambiarDeEstado uses it to decide whether
    ''' txt_correosAlternativos is sent.
    ''' </summary>
    Private Function s_estaContenido() As Boolean
        Dim t_obj_doc As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        Dim t_dtt_envios As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like  '4_%'   and estrategia > 0 and id_subTipoDocumento=" & t_obj_doc.a_int_id_subtipoDocumento, "", "id_estadoTipoDocumento", web.f_str_empresaActual("gen_envioCorreo"))
        If t_dtt_envios.Rows.Count > 0 Then

            Dim t_str_ids() As String
            t_str_ids = Miscelanea.f_str_campoToComas(t_dtt_envios, "id_estadoTipoDocumento", ",").Split(",")

            For Each t_ide As String In t_str_ids
                If t_ide = drp_estados.SelectedValue And Not drp_estados.SelectedValue = "" Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Fills drp_total with every motive of the given states under a composite value
    ''' "motive_state", so motive 5 of state 12 becomes "5_12"; an empty list queries IN (0). One
    ''' "seleccione" row with value "0_state" is added per state, and sorting by that text puts all
    ''' the "0_" rows ahead of the real motives.
    ''' </summary>
    Private Sub s_cargarMotivos(ByVal p_str_idEstados As String)
        Dim t_dtt_motivos As DataTable = capadatos.samm_datos.doc_motivoestado.f_dttdoc_motivoestados("id_estadoTipoDocumento in (" & IIf(p_str_idEstados = "", 0, p_str_idEstados) & ")", "", "id,id_estadoTipoDocumento,motivoEstado", web.f_str_empresaActual("doc_motivoEstado"))
        t_dtt_motivos.Columns.Add("ids", GetType(String))
        Dim newrow As DataRow
        For Each t_row As DataRow In t_dtt_motivos.Rows
            t_row("ids") = t_row("id") & "_" & t_row("id_estadoTipoDocumento")
        Next

        For Each t_str As String In p_str_idEstados.Split(CChar(","))
            newrow = t_dtt_motivos.NewRow
            newrow("id") = 0
            newrow("ids") = "0_" & t_str
            newrow("motivoEstado") = Resources.res_controles.seleccione
            t_dtt_motivos.Rows.Add(newrow)
        Next

        drp_total.DataSource = New DataView(t_dtt_motivos, "", "ids", DataViewRowState.CurrentRows).ToTable
        drp_total.DataTextField = "motivoEstado"
        drp_total.DataValueField = "ids"
        drp_total.DataBind()
    End Sub
    ''' <summary>
    ''' Registers a script that focuses txt_notas after 500 ms; the try/catch swallows the error
    ''' when the element isn't there.
    ''' </summary>
    Private Sub Establecerfoco()
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "FocusScript", "window.setTimeout('DoFocusCamEst()', 500);function DoFocusCamEst(){try {document.getElementById('" & txt_notas.ClientID & "').focus();} catch (ex) {}}", True)
    End Sub
    ''' <summary>
    ''' Works on the parent document given by s_aceptar, and only when the chosen state's code is
    ''' CAN. The CAN state is looked up again for the parent's own document type, stored in
    ''' a_int_idEstado, and applied with the notes typed for the child.
    ''' </summary>
    Private Sub s_cancelarPadre(ByVal p_int_doc As Integer)
        Dim t_str_error As String = ""
        a_int_idEstado = CInt(drp_estados.SelectedValue)
        Dim t_doc As New capadatos.samm_datos.doc_documento(p_int_doc, web.f_int_usuarioActual)

        Dim t_obj_estado As New capadatos.samm_datos.doc_estadoTipoDocumento(a_int_idEstado, -1)
        If t_obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" Then
            ' Refused when Documento.f_bln_puedeCancelar says no; the cancelarDocumentoHijos
            ' message is shown and the parent keeps its state.
            If Not samm_logica.Documento.f_bln_puedeCancelar(t_doc) Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelarDocumentoHijos")
                Exit Sub
            End If
            a_int_idEstado = Documento.f_int_estadoDocumento("CAN", t_doc.a_int_id_tipodocumento(), web.f_str_empresaActual)
            t_str_error = New Documento().f_str_cambiarEstadoDocumento(t_doc, a_int_idEstado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia, web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"), txt_notas.Text)
            ' The parent is passed along, so a noPermiteSalidasRojo result links to the parent's
            ' items.
            s_manejoDeMensajes(t_str_error, t_doc)
        End If
    End Sub
    ''' <summary>
    ''' Returns the existeArchivo text followed by the name when an active gen_archivo row for this
    ''' object id and table already has exactly that file name, otherwise an empty string.
    ''' Apostrophes in the table name are doubled for the filter.
    ''' </summary>
    Public Function s_validarDuplicados(ByVal p_str_nombre As String, ByVal a_int_id As Integer, ByVal a_str_tabla As String) As String
        Dim t_dttDuplicados As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("idObjeto=" & a_int_id & " and tabla='" & Replace(a_str_tabla, "'", "''") & "' and active=1", "", "", "")
        Dim t_str_duplicados As String = ""
        If Not t_dttDuplicados Is Nothing Then
            For Each t_drData As DataRow In t_dttDuplicados.Rows
                If CStr(t_drData("archivo")) = p_str_nombre Then
                    t_str_duplicados = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeArchivo") & p_str_nombre
                    Return t_str_duplicados
                End If
            Next
        End If
        Return t_str_duplicados
    End Function
    ''' <summary>
    ''' Stores the bytes as a new gen_archivo row for the given table and object id, using the file
    ''' name as both name and description, with empty code and link and not marked principal, and
    ''' returns the text f_strInsertar gives back. p_int_eid goes to the gen_archivo constructor.
    ''' </summary>
    Public Function s_agregarArchivo(ByVal P_file As [Byte](), ByVal P_tabla As [String], ByVal p_int_id As Integer, ByVal p_str_fileName As [String], ByVal p_int_eid As Integer, ByVal p_int_uid As Integer) As String


        Dim objArchivo As New capadatos.samm_datos.gen_archivo(p_int_eid)
        Dim dttArchivo As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("", "", "", web.f_str_empresaActual)
        objArchivo.a_str_archivo = p_str_fileName
        objArchivo.a_str_archivo_codigo = ""
        objArchivo.a_str_tabla = P_tabla
        objArchivo.a_int_idObjeto = p_int_id
        objArchivo.a_str_descripcion = p_str_fileName
        objArchivo.a_str_archivoBinario = P_file
        objArchivo.a_bol_esPrincipal = False
        objArchivo.a_str_link = ""
        Return objArchivo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

    End Function

    ''' <summary>
    ''' Saves the state change. In order it picks the remision date, collects alternative addresses,
    ''' saves the TRM for CER, refuses blocked CAN cases, takes the motive, gathers report and
    ''' attachment paths, calls f_str_cambiarEstadoDocumentoAPI, then runs the visit, rental and
    ''' liquidation follow-ups and the return of rented elements. Each early Exit Sub leaves the
    ''' state unchanged and skips s_manejoDeMensajes, so only lbl_mensaje reports it.
    ''' </summary>
    Private Sub s_cambiarDeEstado()
        Dim t_actualiza_visitas As Boolean = False
        Dim t_actualiza_alquiler As Boolean = False
        Dim t_obj_seguridad As New Seguridad()
        Dim p_date_remision As Date = Nothing
        t_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        ' Same page-name permission check as s_cargar; it chooses between reading the checkbox
        ' lists and reading reports from hdd_reportes.
        Dim t_bol_permisoAdjuntos As Boolean = t_obj_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(web.f_str_rolActual, Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0), "adjuntarArchivo")
        Dim t_str_error As String = ""

        ' Read from the dropdown on this postback; the target state's code (CER, CAN) and
        ' afectaInventario flag drive the branches below.
        a_int_idEstado = drp_estados.SelectedValue

        Dim t_obj_doc As New doc_documento(a_int_idRegistro, web.f_int_usuarioActual())
        ' The document referenced by a_int_id_documento; report paths and the mail rules consulted
        ' for attachments come from it, not from the document being changed.
        Dim p_doc_documento As New doc_documento(t_obj_doc.a_int_id_documento, web.f_int_usuarioActual())
        Dim t_obj_estado As New capadatos.samm_datos.doc_estadoTipoDocumento(a_int_idEstado, -1)
        Dim dtt As New DataTable

        Dim newcolum As New DataColumn
        Dim t_ListArchivos As New ArrayList
        Dim t_ListArchivosAdjuntos As New ArrayList
        Dim t_int_idrad As Integer = 0
        Dim t_int_idAlquiler As Integer = 0
        ' t_int_idAlquiler starts at 0 and is later handed to f_str_devolverElementos together
        ' with this flag.
        Dim t_bol_pereneceAUnAlquiler As Boolean = doc_Alquiler.f_bol_perteneceAUnAlquiler(a_int_idRegistro, t_int_idAlquiler)
        ' Only type 2 reads the visit and rental checkboxes; for other types both follow-ups stay
        ' off.
        If t_obj_doc.a_int_id_tipodocumento() = 2 Then
            t_actualiza_visitas = chk_visita.Checked
            t_actualiza_alquiler = chk_alquiler.Checked
        End If
        ' Types 6, 5 and 7 take the remision date when the document belongs to a rental and, for
        ' type 6, when it is also listed by f_dtt_docsEnAlquiler. Other types take it when the
        ' referenced document is type 6 and that one's referenced document is type 9. Otherwise
        ' p_date_remision stays Nothing, i.e. Date.MinValue.
        If t_obj_doc.a_int_id_tipodocumento() = 6 Or t_obj_doc.a_int_id_tipodocumento = 5 Or t_obj_doc.a_int_id_tipodocumento = 7 Then
            If t_bol_pereneceAUnAlquiler Then
                If doc_Alquiler.f_dtt_docsEnAlquiler(t_obj_doc.a_int_id, web.f_str_empresaActual()).Rows.Count > 0 OrElse t_obj_doc.a_int_id_tipodocumento = 7 OrElse t_obj_doc.a_int_id_tipodocumento = 5 Then
                    p_date_remision = fec_remision.FechaSeleccionada
                End If
            End If
        Else
            If New doc_documento(t_obj_doc.a_int_id_documento).a_int_id_tipodocumento = 6 And New doc_documento(New doc_documento(t_obj_doc.a_int_id_documento).a_int_id_documento).a_int_id_tipodocumento = 9 Then
                p_date_remision = fec_remision.FechaSeleccionada
            ElseIf t_obj_doc.a_int_id_tipodocumento() = 5 And t_bol_pereneceAUnAlquiler Then
                p_date_remision = fec_remision.FechaSeleccionada
            End If
        End If
        With newcolum
            .ColumnName = "email"
            .DataType = Type.GetType("System.String")
        End With
        dtt.Columns.Add(newcolum)

        If Not txt_correosAlternativos.Text = "" And s_estaContenido() Then
            For Each t_str As String In txt_correosAlternativos.Text.Split(",")
                Dim row As DataRow = dtt.NewRow()
                row("email") = t_str.Trim()
                dtt.Rows.Add(row)

            Next
        End If

        '------ Guarda TRM de moneda del documento
        If tr_trm.Visible And t_obj_estado.a_str_estadoTipoDocumento_codigo = "CER" Then
            ' Only for a CER target while the TRM row is visible: an empty field stops with
            ' seleccionetrm. With a_bol_editaMoneda and an inventory-affecting state the typed
            ' rate is saved on both the document and the currency's a_dbl_cambio; without it only
            ' the document's a_dbl_trm is saved. These saves happen before the CAN checks and the
            ' state call.
            If txt_trm.Text = "" Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "seleccionetrm")
                Exit Sub
            Else

                If a_bol_editaMoneda Then
                    If t_obj_estado.a_bol_afectaInventario Then
                        t_obj_doc.a_dbl_trm = CDbl(txt_trm.Text)
                        Dim t_obj_moneda As New gen_moneda(t_obj_doc.a_int_id_moneda, web.f_int_usuarioActual)
                        t_obj_moneda.a_dbl_cambio = t_obj_doc.a_dbl_trm
                        t_obj_moneda.f_strActualizar()
                        t_obj_doc.f_strActualizar()
                    End If
                Else
                    If t_obj_estado.a_bol_afectaInventario Then
                        t_obj_doc.a_dbl_trm = CDbl(txt_trm.Text)
                        t_obj_doc.f_strActualizar()
                    End If
                End If

            End If
        End If

        '------- si el documento se cancela se verifican accesorios qe no se hayan incluido
        If t_obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" Then
            ' A CAN target is refused when Documento.f_bln_puedeCancelar says no, or for type 9
            ' when active RES detail rows with this document as [id_documento.alquiler] hold
            ' catalog items whose subtype belongs to catalog type 1.
            If Not samm_logica.Documento.f_bln_puedeCancelar(t_obj_doc) Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelarDocumentoHijos")
                Exit Sub
            Else
                If t_obj_doc.a_int_id_tipodocumento = 9 AndAlso equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and [id_documento.alquiler]=" & t_obj_doc.a_int_id & " and detallealquiler_codigo = 'RES' " & _
                     "and id_catalogo in (  select id from cat_catalogo where active = 1 and id_subtipoCatalogo in (" & _
                    "select id from cat_subtipoCatalogo where active = 1 and id_tipoCatalogo  = 1))", "", "", web.f_str_empresaActual()).Rows.Count > 0 Then
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelarAlqEquiposReservados")
                    Exit Sub
                End If

            End If
        End If

        ' The hidden field is filled on the client from drp_motivos; its value becomes the motive
        ' id, and empty means 0.
        If hdd_motivoSeleccionado.Value <> "" Then
            t_obj_doc.a_int_id_motivoestado = hdd_motivoSeleccionado.Value
        Else
            t_obj_doc.a_int_id_motivoestado = 0
        End If

        'para visitas y alquiler
        Dim t_str_error2 As String = ""

        'guardar reportes seleccionados estableundo el estado

        Dim t_int_total As Integer = 0

        If t_bol_permisoAdjuntos Then
            hdd_reportes.Value = ""
            For Each t_lit As ListItem In cbl_impresion.Items
                If t_lit.Selected Then
                    If hdd_reportes.Value <> "" Then
                        Dim t_ListIdReportes() As String = hdd_reportes.Value.Split(";")
                        For Each t_doc_estado As String In t_ListIdReportes
                            If a_int_idEstado = t_doc_estado.Split(",")(1) Then
                                If t_doc_estado.Split(",")(0) = t_lit.Value Then
                                    t_lit.Value = t_doc_estado.Split(",")(0)
                                    t_int_total += 1
                                End If
                            End If

                        Next
                    End If
                    ' Each selected report adds its path from web.f_str_pathReporte for the
                    ' referenced document.
                    t_ListArchivos.Add(web.f_str_pathReporte(p_doc_documento, t_lit.Value))
                    Dim t_str_nombre() As String = t_ListArchivos(0).split("\")
                    Dim t_cod_estado As String = t_obj_estado.a_str_estadoTipoDocumento_codigo
                    Dim t_int_adjuntar As Integer = 0
                    Dim t_str_tipodoc As String = p_doc_documento.a_int_id_tipodocumento()
                    Dim t_str_iddocumento As Integer = p_doc_documento.a_int_id
                    ' The tipoDocumento_codigo of the referenced document's type names the folder
                    ' under archivos; when several rows come back the last one is used.
                    Dim t_dtt_asociacion As DataTable = doc_tipoDocumento.f_dttdoc_tipoDocumentos("id=" & t_str_tipodoc, , "tipoDocumento_codigo", web.f_str_empresaActual)
                    Dim t_str_codigo As String = ""
                    If t_dtt_asociacion.Rows.Count > 0 Then
                        t_str_codigo = t_dtt_asociacion.Rows(t_dtt_asociacion.Rows.Count - 1)("tipoDocumento_codigo")
                    End If
                    ' The attachment decision uses the last mail rule for transitions out of the
                    ' referenced document's state; adjuntarArchivo > 0 enables copying or storing
                    ' the report files.
                    Dim t_dtt_envios As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("   envioCorreo_codigo like  '4_%' and estrategia > 0 and id_estadotipodocumento>0 and id_estadotipodocumento in " & _
                                                                                                               "(select id_estadotipodocumento_destino from doc_estadotipodocumento_subtipodocumento where active=1 and id_estadotipodocumento in (" & p_doc_documento.a_int_id_estadoTipoDocumento & ")) and id_subTipoDocumento=" & _
                                                                                                               p_doc_documento.a_int_id_subtipoDocumento, "", "", web.f_str_empresaActual("gen_envioCorreo"))
                    If t_dtt_envios.Rows.Count > 0 Then
                        If t_dtt_envios.Rows(t_dtt_envios.Rows.Count - 1)("adjuntarArchivo") > 0 Then

                            Dim t_valor As samm_logica.enu_config = enu_config.GuardarImagenesenCarpetasDiferentes
                            Dim t_str_carpetas As String = Aplicacion.f_str_parametroGeneral(t_valor.ToString(), enu_modulo.general.ToString(), web.f_str_empresaActual("gen_config"))
                            If t_str_carpetas = "0" Then
                                If t_ListArchivos.Count > 0 Then
                                    For Each t_path In t_ListArchivos
                                        Dim t_path_act As String = CStr(t_path)
                                        Dim t_str_origen As String = t_ListArchivos(t_int_adjuntar)
                                        Dim t_str_OrigenName As String = CStr(t_ListArchivos(t_int_adjuntar).split("\")(t_ListArchivos(t_int_adjuntar).split("\").length - 1))
                                        Dim t_str_temporal As String = Page.MapPath("../../archivos/temp/")
                                        Dim t_str_rutaCarpeta As String = Page.MapPath("../../archivos/" & t_str_codigo & "/" & t_str_iddocumento)
                                        Dim t_str_destino As String = t_str_rutaCarpeta & "/" & t_str_OrigenName
                                        Dim t_str_realPath As String = t_str_temporal & t_str_codigo & "/" & t_str_OrigenName
                                        If IO.Directory.Exists(t_str_rutaCarpeta) Then
                                            If Not IO.File.Exists(t_str_realPath) AndAlso Not IO.File.Exists(t_str_destino) Then
                                                IO.File.Copy(t_path_act, t_str_destino)
                                            End If
                                        Else
                                            My.Computer.FileSystem.CreateDirectory(t_str_rutaCarpeta)
                                            IO.File.Copy(t_path_act, Page.MapPath("../../archivos/" & t_str_codigo & "/" & t_str_iddocumento & "/" & t_str_OrigenName))
                                        End If
                                        t_int_adjuntar += 1
                                    Next

                                End If
                            Else
                                ' Any other setting stores report files found in archivos/temp as
                                ' gen_archivo rows, but only when chk_adjuntar is checked and
                                ' s_validarDuplicados finds no active file with that name for the
                                ' document.
                                For Each t_path In t_ListArchivos
                                    Dim t_path_act As String = CStr(t_path)
                                    Dim t_str_origen As String = t_ListArchivos(t_int_adjuntar)
                                    Dim t_str_OrigenName As String = CStr(t_ListArchivos(t_int_adjuntar).split("\")(t_ListArchivos(t_int_adjuntar).split("\").length - 1))
                                    Dim t_str_temporal As String = Page.MapPath("../../archivos/temp/")
                                    If IO.File.Exists(t_str_temporal & "/" & t_str_OrigenName) Then
                                        Dim p_New_byte() As Byte = IO.File.ReadAllBytes(t_str_temporal & t_str_OrigenName)
                                        If s_validarDuplicados(t_str_OrigenName, t_str_iddocumento, t_str_codigo) = "" Then
                                            If chk_adjuntar.Checked Then
                                                s_agregarArchivo(p_New_byte, t_str_codigo, t_str_iddocumento, t_str_OrigenName, web.f_int_usuarioActual(), web.f_str_empresaActual)
                                            End If
                                        End If

                                    End If
                                    t_int_adjuntar += 1
                                Next
                            End If
                        End If
                    End If
                End If
            Next
            ' When the first document file is a site URL, the files of the page's table are passed
            ' to web.s_validarArchivosEnTemporal before the temp paths below are built from them.
            If cbl_adjuntos.Items.Count Then
                If cbl_adjuntos.Items(0).Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                    Dim dtt_actualizador As DataTable = web.f_dtt_archivosXTabla(Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0), a_int_idRegistro)
                    web.s_validarArchivosEnTemporal(dtt_actualizador)
                End If
            End If
            ' Selected items become absolute server paths. A value containing the site URL is read
            ' from archivos/temp by its file name; other values are mapped directly, except
            ' document files, which are rebuilt under archivos/<page>/<id>.
            For Each t_lit As ListItem In cbl_ItemsCotizacion.Items
                If t_lit.Selected Then
                    If t_lit.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & IO.Path.GetFileName(t_lit.Value))
                    Else
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath(t_lit.Value))
                    End If
                End If
            Next
            For Each t_lit As ListItem In cbl_adjuntos.Items
                If t_lit.Selected Then
                    If t_lit.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                        ' The item text holds the anchor made in s_cargarArchivosAdjuntos, so the
                        ' name is the text between the first ">" and the next "<": "<a href='u'
                        ' target='_blank' >plano.pdf</a>  " gives "plano.pdf".
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & t_lit.Text.Split(">")(1).Split("<")(0))
                    Else
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/" & Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0) & IIf(a_int_idRegistro > 0, "/" & a_int_idRegistro, "") & "/" & t_lit.Text.Split(">")(1).Split("<")(0)))
                    End If

                End If

            Next

            For Each t_lit As ListItem In cbl_adjuntosEquipo.Items
                If t_lit.Selected Then
                    If t_lit.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & t_lit.Text.Split(">")(1).Split("<")(0))
                    Else
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath(t_lit.Value))
                    End If
                End If
            Next
            For Each t_lit As ListItem In cbl_adjuntosModelo.Items
                If t_lit.Selected Then
                    If t_lit.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & t_lit.Text.Split(">")(1).Split("<")(0))
                    Else
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath(t_lit.Value))
                    End If
                End If
            Next

            For Each t_lit As ListItem In cbl_adjuntosFamilia.Items
                If t_lit.Selected Then
                    If t_lit.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") & t_lit.Text.Split(">")(1).Split("<")(0))
                    Else
                        t_ListArchivosAdjuntos.Add(System.Web.HttpContext.Current.Server.MapPath(t_lit.Value))
                    End If
                End If
            Next
        Else
            ' Without the permission the reports come from hdd_reportes: with "3,12;5,14" and
            ' state 14 chosen, only report 5 is added.
            If Not hdd_reportes.Value = "" Then
                'si la creacion viene por medio de ciclo de vida
                Dim t_reportes() As String = hdd_reportes.Value.Split(CChar(";"))
                For Each t_reporte As String In t_reportes
                    If a_int_idEstado = t_reporte.Split(",")(1) Then
                        t_ListArchivos.Add(web.f_str_pathReporte(p_doc_documento, t_reporte.Split(",")(0)))
                    End If
                Next
            End If
        End If

        ' Sends the chosen state with the motive set on t_obj_doc, the notes and comment flag, the
        ' remision date, the alternative addresses, the report and attachment paths, the reply-to
        ' address, the session id and the reminder flag. An empty string means success; other text
        ' is a code that s_manejoDeMensajes interprets.
        t_str_error = New Documento().f_str_cambiarEstadoDocumentoAPI(t_obj_doc, a_int_idEstado, web.f_str_empresaActual("doc_documento"), web.f_str_licencia, web.f_int_usuarioActual, web.f_str_empresaActual("gen_config"), web.f_str_empresaActual("doc_estadoTipoDocumento"),
                                                                      chk_comentario.Checked, txt_notas.Text, p_date_remision, True, dtt, CType(t_ListArchivos.ToArray(GetType([String])), [String]()), CType(t_ListArchivosAdjuntos.ToArray(GetType([String])), [String]()), True, txt_respondera.Text, System.Web.HttpContext.Current.Session.SessionID, True, chb_recordar.Checked)
        ' Visits are unlinked only after a successful change, for type 2 with chk_visita checked.
        If t_str_error = "" And t_actualiza_visitas And t_obj_doc.a_int_id_tipodocumento() = 2 Then
            t_str_error = Contrato.f_str_desasociarOTVisitas(t_obj_doc.a_int_id, web.f_str_empresaActual(), web.f_int_usuarioActual)
        End If

        ' The ot's reserved equipment is removed from rental a_int_alquiler only on success with
        ' chk_alquiler checked. The ElseIf cancels the liquidation of a type 4 document tied to a
        ' rental when its state code reads CAN.
        If t_str_error = "" And t_actualiza_alquiler Then
            If t_obj_doc.a_int_id_tipodocumento() = 2 And a_int_alquiler > 0 Then
                t_str_error = doc_Alquiler.f_str_eliminarEquipoReservado(New doc_documento_ot(t_obj_doc.a_int_id).a_int_id_equipo, a_int_alquiler, False, web.f_str_empresaActual(), web.f_int_usuarioActual, web.f_str_licencia)
            End If
        ElseIf t_obj_doc.a_int_id_tipodocumento() = 4 And a_int_alquiler > 0 And New capadatos.samm_datos.doc_estadoTipoDocumento(t_obj_doc.a_int_id_estadoTipoDocumento).a_str_estadoTipoDocumento_codigo = "CAN" Then
            t_str_error = t_obj_liq.f_str_cancelarLiquidacion(t_obj_doc.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual)
        End If

        ' Elements go back to the rental only on success, for type 5, an inventory-affecting state
        ' other than CAN, and a document in a rental; a remision date left at Date.MinValue or at
        ' the fixed literal becomes the current time.
        If String.IsNullOrEmpty(t_str_error) Then
            'Se verifica que la forma de trabajar con los equipos sea por devolucion
            If t_obj_doc.a_int_id_tipodocumento = 5 And t_obj_estado.a_bol_afectaInventario And Not t_obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" Then
                'Si el documento pertenece a un alquiler, se tiene que devolver los equipos a disponible
                If t_bol_pereneceAUnAlquiler Then
                    Dim t_obj_devol As IDevolucion = FabricaDevolucion.f_obj_obtenerDevolucion()
                    If p_date_remision = Date.MinValue Or p_date_remision = #01/01/1900# Then
                        p_date_remision = Now()
                    End If
                    'Ejecuta la devolucion de los elementos
                    t_obj_devol.f_str_devolverElementos(t_obj_doc.a_int_id, t_int_idAlquiler, p_date_remision, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
                End If


            End If
        End If

        ' Hands the result and this document to s_manejoDeMensajes, which raises OnAceptar only on
        ' an empty result.
        s_manejoDeMensajes(t_str_error, t_obj_doc)
    End Sub

    ''' <summary>
    ''' Turns a result string into UI by marker, tested in this order: "@", "#", "|", "$", "/", then
    ''' exact or partial codes; a string with several markers goes to the first match. Only an empty
    ''' string counts as success, and an unrecognised non-empty one is thrown as an Exception.
    ''' </summary>
    Private Sub s_manejoDeMensajes(ByVal p_str_error As String, Optional ByVal p_obj_doc As doc_documento = Nothing)
        ' Active bodega assignments of the current user decide between opening the bodega popup
        ' and showing noMoviBodega.
        Dim dtt_bodegas As DataTable = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & web.f_int_usuarioActual, "", "id_bodega,sugerir", web.f_str_empresaActual)
        ' "@" and "#" both open doc_bodegasItem for this document after 500 ms, with sal=1 and
        ' sal=0 respectively, when the user has active bodegas.
        If p_str_error.Contains("@") Then
            If dtt_bodegas.Rows.Count > 0 Then
                ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "openBodegas", "window.setTimeout('popup_1()', 500);function popup_1(){popup_ventanaNuevo('doc_bodegasItem','bod' ,'' ,'' ,'&idd=" & a_int_idRegistro & "&sal=1');}", True)
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizarBodegas")
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noMoviBodega")
            End If
        ElseIf p_str_error.Contains("#") Then
            If dtt_bodegas.Rows.Count > 0 Then
                ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "openBodegas", "window.setTimeout('popup_1()', 500);function popup_1(){popup_ventanaNuevo('doc_bodegasItem','bod' ,'' ,'' ,'&idd=" & a_int_idRegistro & "&sal=0');}", True)
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizarBodegas")
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noMoviBodega")
            End If
        ElseIf p_str_error.Contains("|") Then
            lbl_listadoDocumentos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosAfectados") & "<br/>" & f_str_documentosAfectados(p_str_error)
            ' For "|" the message is a comma list of "affected|principal" pairs. With
            ' "15|40,16|40" the text after the first "|" gives principal 40, and
            ' f_str_documentosAfectados lists 15 and 16. A single pair "15|40" is enough.
            lbl_docPrincipal.Text = CInt(p_str_error.Split(CChar("|"))(1).Split(CChar(","))(0))
            ' Shows the table whose button, bti_actualizar, applies the update to the listed
            ' documents.
            tbl_actualizarDocumentos.Visible = True
        ElseIf p_str_error.Contains("$") Then
            ' Form "principal$list": "40$15,16" stores 40 for bti_actualizar_Click and lists 15
            ' and 16 on separate lines.
            lbl_docPrincipal.Text = p_str_error.Split(CChar("$"))(0)
            lbl_listadoDocumentos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosAfectados") & p_str_error.Split("$")(1).Replace(",", "<br/>")
            tbl_actualizarDocumentos.Visible = True
        ElseIf p_str_error.Contains("/") Then
            ' The text before the first "/" is looked up as a res_mensajes key.
            lbl_error.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_error.Split(CChar("/"))(0))
            lbl_error.Visible = True
            lbl_error.Attributes("style") = "display:"
        Else
            ' This code links to the itemDocumento page of the given document, so a document must
            ' be supplied with it.
            If p_str_error = "noPermiteSalidasRojo" Then
                lbl_error.Text = "<span ><a style=color:Red href='" & web.f_str_sitioWeb() & "/forms/doc/itemDocumento.aspx?d=" & p_obj_doc.a_int_id & "'>" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_error) & " </a></span>"
                lbl_error.Visible = True
                lbl_error.Attributes("style") = "display:"
            Else

                ' val_ messages are shown as they are with the prefix removed; motivoObligatorio
                ' and observacionObligatorio are resource keys.
                If p_str_error.Contains("val_") Then
                    lbl_error.Text = p_str_error.Replace("val_", "")
                    lbl_error.Visible = True
                    lbl_error.Attributes("style") = "display:"
                ElseIf p_str_error.Contains("motivoObligatorio") Or p_str_error.Contains("observacionObligatorio") Then
                    lbl_error.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_error)
                    lbl_error.Visible = True
                    lbl_error.Attributes("style") = "display:"
                ElseIf Not p_str_error = "" Then
                    Throw New Exception(p_str_error)
                Else
                    ' Success hides the update table and clears the notes. Without a document, as
                    ' on the bti_actualizar path, lbl_mensaje is also cleared; OnAceptar with
                    ' "cambioEstado" and the document id is raised only while lbl_mensaje is
                    ' empty, so a message set earlier in the request suppresses the event.
                    tbl_actualizarDocumentos.Visible = False
                    txt_notas.Text = ""
                    If p_obj_doc Is Nothing Then
                        lbl_mensaje.Text = ""
                    End If
                    If Not lbl_mensaje.Text <> "" Then
                        MyBase.OnAceptar(Me, New CommandEventArgs("cambioEstado", a_int_idRegistro))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the report and file checkbox lists. Two settings named
    ''' GuardarImagenesenCarpetasDiferentes decide the source: the documents-module one enables item
    ''' files, and the general-module one ("0") selects folder listings through
    ''' f_dtt_archivosXcarpeta instead of stored rows through f_dtt_archivosXTabla. Equipment, model
    ''' and family lists are bound only when an equipment is found.
    ''' </summary>
    Private Sub s_cargarArchivosAdjuntos(ByVal p_int_id_subtipoDocumento As Integer)
        Dim dttArchivos As New DataTable
        Dim dttArchivosEquipo As New DataTable
        Dim dttArchivosModelo As New DataTable
        Dim dttGenFamilia As New DataTable
        Dim dttTiposReporte As New DataTable
        Dim dttTempo As New DataTable
        Dim dttArchivosItem As New DataTable
        Dim t_str_ruta As String = ""
        Dim t_bol_validacotizacion As Boolean = False
        Dim t_obj_seguridad As New Seguridad()
        t_obj_seguridad.s_setPermisos(web.f_str_rolActual)
        Dim t_valor As samm_logica.enu_config = enu_config.GuardarImagenesenCarpetasDiferentes
        ' An empty setting skips item files; otherwise CBool turns it into the switch and the
        ' active items of this document are fetched.
        Dim t_str_carpeta As String = Aplicacion.f_str_parametroGeneral(t_valor.ToString(), enu_modulo.documentos.ToString(), web.f_str_empresaActual)
        img_ItemsCotizacion.Visible = False
        If Not t_str_carpeta = "" Then
            If CBool(t_str_carpeta) Then                '---Validacion para tener en cuenta items documento
                dttArchivosItem = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento in(" & a_int_idRegistro & ") and active =1")
                img_ItemsCotizacion.Visible = True
            End If
        End If
        Dim obj_doc As New doc_documento(a_int_idRegistro)
        ' Subtypes 4, 1 and 2 get the equipment, model and family lists.
        If obj_doc.a_int_id_subtipoDocumento = 4 Or obj_doc.a_int_id_subtipoDocumento = 1 Or obj_doc.a_int_id_subtipoDocumento = 2 Then
            t_bol_validacotizacion = True
        End If
        Dim dttenvioCorreo As DataTable = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(" envioCorreo_codigo like  '4_%'  and estrategia > 0 and id_subTipoDocumento=" & p_int_id_subtipoDocumento, , , web.f_str_empresaActual("gen_envioCorreo"))
        ' Reports in category 1 whose reporte_categoria equals the document subtype's code, with
        ' its apostrophes doubled.
        dttTiposReporte = capadatos.samm_datos.rep_reporte_categoria.f_dttrep_reporte_categorias("rep_categoria_id_categoria=1 and reporte_categoria = '" & Replace(New doc_subtipoDocumento(New doc_documento(a_int_idRegistro).a_int_id_subtipoDocumento).a_str_subtipoDocumento_codigo, "'", "''") & "'", , "id_reporte as id,rep_reporte_reporte as reporte,rep_reporte_reporte_codigo as codigo", web.f_str_empresaActual("rep_reporte"))
        t_valor = enu_config.GuardarImagenesenCarpetasDiferentes
        If Aplicacion.f_str_parametroGeneral(t_valor.ToString(), enu_modulo.general.ToString(), web.f_str_empresaActual("gen_config")) = "0" Then
            ' Folder mode: files under archivos/<page>/<id>, or archivos/<page> when the id is 0.
            dttArchivos = web.f_dtt_archivosXcarpeta("../../archivos/" & Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0) & IIf(a_int_idRegistro > 0, "/" & a_int_idRegistro, ""))
            Dim t_obj_docuemtno As New doc_documento(a_int_idRegistro)
            If t_obj_docuemtno.a_int_id_tipodocumento = 4 Then
                'cargar archivos de item documento
                If Not t_str_carpeta = "" Then
                    If CBool(t_str_carpeta) Then
                        Dim t_dtt_itemsDoc As DataTable = dttArchivosItem
                        dttArchivosItem = New DataTable
                        For Each t_dtr As DataRow In t_dtt_itemsDoc.Rows
                            t_str_ruta = ""
                            Dim t_obj_cat As New cat_catalogo(CInt(t_dtr("id_catalogo")))
                            If t_obj_cat.a_int_id_tipoCatalogo = 3 Then
                                t_str_ruta = "../../archivos/cat_catalogo_actividad/" & t_dtr("id_catalogo")
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 1 Then
                                t_str_ruta = "../../archivos/cat_catalogo_equipo/" & t_dtr("id_catalogo")
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 6 Then
                                t_str_ruta = "../../archivos/cat_catalogo_otro/" & t_dtr("id_catalogo")
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 5 Then
                                t_str_ruta = "../../archivos/cat_catalogo_producto/" & t_dtr("id_catalogo")
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 2 Then
                                t_str_ruta = "../../archivos/cat_catalogo_repuesto/" & t_dtr("id_catalogo")
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 4 Then
                                t_str_ruta = "../../archivos/cat_catalogo_tempario/" & t_dtr("id_catalogo")
                            End If
                            If dttArchivosItem.Rows.Count = 0 Then
                                If t_str_ruta <> "" Then
                                    Dim t_dttarchivosItem As DataTable = web.f_dtt_archivosXcarpeta(t_str_ruta)
                                    If t_dttarchivosItem IsNot Nothing Then
                                        For Each t_dtt_tipo As DataRow In t_dttarchivosItem.Rows
                                            t_dtt_tipo("archivo") = t_dtr("itemdocumento") & "-" & t_dtt_tipo("archivo")
                                        Next
                                        dttArchivosItem = t_dttarchivosItem
                                    End If
                                End If

                            Else
                                If t_str_ruta <> "" Then
                                    Dim t_dttarchivosItem As DataTable = web.f_dtt_archivosXcarpeta(t_str_ruta)
                                    If t_dttarchivosItem IsNot Nothing Then
                                        For Each t_dtt_tipo As DataRow In t_dttarchivosItem.Rows
                                            t_dtt_tipo("archivo") = t_dtr("itemdocumento") & "-" & t_dtt_tipo("archivo")
                                        Next
                                        dttArchivosItem.Merge(t_dttarchivosItem.Copy)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If


            End If
            ' Equipment comes from the cotizacion record for these subtypes, then from the ot
            ' record for type 2 and the solicitud record for type 1; a found equipment lists its
            ' own files, then its catalog model's, then that model's family's. A missing equipment
            ' clears t_bol_validacotizacion, which keeps the three lists unbound even if another
            ' block filled the tables.
            If t_bol_validacotizacion Then
                Dim t_obj_equipo As New doc_documento_cotizacion(t_obj_docuemtno.a_int_id)
                If t_obj_equipo.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXcarpeta("../../archivos/equ_equipo" & IIf(t_obj_equipo.a_int_id_equipo > 0, "/" & t_obj_equipo.a_int_id_equipo, ""))
                    Dim t_objEquipo As New equ_equipo(t_obj_equipo.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXcarpeta("../../archivos/cat_catalogo_equipo" & IIf(t_objEquipo.a_int_id_catalogo_equipo > 0, "/" & t_objEquipo.a_int_id_catalogo_equipo, ""))
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXcarpeta("../../archivos/gen_familia" & IIf(t_objEquipoCat.a_int_id_familia > 0, "/" & t_objEquipoCat.a_int_id_familia, ""))
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
            If t_obj_docuemtno.a_int_id_tipodocumento = 2 Then
                Dim t_obj_Ot As New doc_documento_ot(t_obj_docuemtno.a_int_id)
                If t_obj_Ot.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXcarpeta("../../archivos/equ_equipo" & IIf(t_obj_Ot.a_int_id_equipo > 0, "/" & t_obj_Ot.a_int_id_equipo, ""))
                    Dim t_objEquipo As New equ_equipo(t_obj_Ot.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXcarpeta("../../archivos/cat_catalogo_equipo" & IIf(t_objEquipo.a_int_id_catalogo_equipo > 0, "/" & t_objEquipo.a_int_id_catalogo_equipo, ""))
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXcarpeta("../../archivos/gen_familia" & IIf(t_objEquipoCat.a_int_id_familia > 0, "/" & t_objEquipoCat.a_int_id_familia, ""))
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
            If t_obj_docuemtno.a_int_id_tipodocumento = 1 Then
                Dim t_obj_solicitud As New doc_documento_solicitud(t_obj_docuemtno.a_int_id)
                If t_obj_solicitud.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXcarpeta("../../archivos/equ_equipo" & IIf(t_obj_solicitud.a_int_id_equipo > 0, "/" & t_obj_solicitud.a_int_id_equipo, ""))
                    Dim t_objEquipo As New equ_equipo(t_obj_solicitud.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXcarpeta("../../archivos/cat_catalogo_equipo" & IIf(t_objEquipo.a_int_id_catalogo_equipo > 0, "/" & t_objEquipo.a_int_id_catalogo_equipo, ""))
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXcarpeta("../../archivos/gen_familia" & IIf(t_objEquipoCat.a_int_id_familia > 0, "/" & t_objEquipoCat.a_int_id_familia, ""))
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
        Else
            ' Stored-row mode: the same lookups as above, but by table name and id through
            ' f_dtt_archivosXTabla instead of folder paths.
            dttArchivos = web.f_dtt_archivosXTabla(Strings.Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0), a_int_idRegistro)
            Dim t_obj_docuemtno As New doc_documento(a_int_idRegistro)
            If t_obj_docuemtno.a_int_id_tipodocumento = 4 Then
                'cargar archivos de item documento
                If Not t_str_carpeta = "" Then
                    If CBool(t_str_carpeta) Then
                        Dim t_dtt_itemsDoc As DataTable = dttArchivosItem
                        dttArchivosItem = New DataTable
                        For Each t_dtr As DataRow In t_dtt_itemsDoc.Rows
                            t_str_ruta = ""
                            Dim t_obj_cat As New cat_catalogo(CInt(t_dtr("id_catalogo")))
                            If t_obj_cat.a_int_id_tipoCatalogo = 3 Then
                                t_str_ruta = "cat_catalogo_actividad"
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 1 Then
                                t_str_ruta = "cat_catalogo_equipo"
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 6 Then
                                t_str_ruta = "cat_catalogo_otro"
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 5 Then
                                t_str_ruta = "cat_catalogo_producto"
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 2 Then
                                t_str_ruta = "cat_catalogo_repuesto"
                            End If
                            If t_obj_cat.a_int_id_tipoCatalogo = 4 Then
                                t_str_ruta = "cat_catalogo_tempario"
                            End If
                            If dttArchivosItem.Rows.Count = 0 Then
                                If t_str_ruta <> "" Then
                                    Dim t_dttarchivosItem As DataTable = web.f_dtt_archivosXTabla(t_str_ruta, CInt(t_dtr("id_catalogo")))
                                    For Each t_dtt_tipo As DataRow In t_dttarchivosItem.Rows
                                        t_dtt_tipo("archivo") = t_dtr("itemdocumento") & "-" & t_dtt_tipo("archivo")
                                    Next
                                    dttArchivosItem = t_dttarchivosItem
                                End If
                            Else
                                If t_str_ruta <> "" Then
                                    Dim t_dttarchivosItem As DataTable = web.f_dtt_archivosXTabla(t_str_ruta, CInt(t_dtr("id_catalogo")))
                                    For Each t_dtt_tipo As DataRow In t_dttarchivosItem.Rows
                                        t_dtt_tipo("archivo") = t_dtr("itemdocumento") & "-" & t_dtt_tipo("archivo")
                                    Next
                                    dttArchivosItem.Merge(t_dttarchivosItem.Copy)
                                End If
                            End If
                        Next
                    End If
                End If


            End If
            If t_bol_validacotizacion Then
                Dim t_obj_equipo As New doc_documento_cotizacion(t_obj_docuemtno.a_int_id)
                If t_obj_equipo.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXTabla("equ_equipo", t_obj_equipo.a_int_id_equipo)
                    Dim t_objEquipo As New equ_equipo(t_obj_equipo.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXTabla("cat_catalogo_equipo", t_objEquipo.a_int_id_catalogo_equipo)
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXTabla("gen_familia", t_objEquipoCat.a_int_id_familia)
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
            If t_obj_docuemtno.a_int_id_tipodocumento = 2 Then
                Dim t_obj_Ot As New doc_documento_ot(t_obj_docuemtno.a_int_id)
                If t_obj_Ot.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXTabla("equ_equipo", t_obj_Ot.a_int_id_equipo)
                    Dim t_objEquipo As New equ_equipo(t_obj_Ot.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXTabla("cat_catalogo_equipo", t_objEquipo.a_int_id_catalogo_equipo)
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXTabla("gen_familia", t_objEquipoCat.a_int_id_familia)
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
            If t_obj_docuemtno.a_int_id_tipodocumento = 1 Then
                Dim t_obj_solicitud As New doc_documento_solicitud(t_obj_docuemtno.a_int_id)
                If t_obj_solicitud.a_int_id_equipo > 0 Then
                    dttArchivosEquipo = web.f_dtt_archivosXTabla("equ_equipo", t_obj_solicitud.a_int_id_equipo)
                    Dim t_objEquipo As New equ_equipo(t_obj_solicitud.a_int_id_equipo)
                    If t_objEquipo.a_int_id_catalogo_equipo > 0 Then
                        dttArchivosModelo = web.f_dtt_archivosXTabla("cat_catalogo_equipo", t_objEquipo.a_int_id_catalogo_equipo)
                        Dim t_objEquipoCat As New cat_catalogo_equipo(t_objEquipo.a_int_id_catalogo_equipo)
                        If t_objEquipoCat.a_int_id_familia > 0 Then
                            dttGenFamilia = web.f_dtt_archivosXTabla("gen_familia", t_objEquipoCat.a_int_id_familia)
                        End If
                    End If
                Else
                    t_bol_validacotizacion = False
                End If
            End If
        End If
        ' An image opens its list only when that list has rows; images of empty lists get no
        ' onclick.
        If dttArchivos IsNot Nothing AndAlso dttArchivos.Rows.Count > 0 Then img_adjuntos.Attributes("onclick") = "javascript:s_verAdjunto('" & img_adjuntos.ClientID & "','" & cbl_adjuntos.ClientID & "')"
        If dttArchivosEquipo IsNot Nothing AndAlso dttArchivosEquipo.Rows.Count > 0 Then img_adjuntosEquipo.Attributes("onclick") = "javascript:s_verAdjunto('" & img_adjuntosEquipo.ClientID & "','" & cbl_adjuntosEquipo.ClientID & "')"
        If dttArchivosModelo IsNot Nothing AndAlso dttArchivosModelo.Rows.Count > 0 Then img_adjuntosModelo.Attributes("onclick") = "javascript:s_verAdjunto('" & img_adjuntosModelo.ClientID & "','" & cbl_adjuntosModelo.ClientID & "')"
        If dttGenFamilia IsNot Nothing AndAlso dttGenFamilia.Rows.Count > 0 Then img_adjuntosFamilia.Attributes("onclick") = "javascript:s_verAdjunto('" & img_adjuntosFamilia.ClientID & "','" & cbl_adjuntosFamilia.ClientID & "')"
        If dttTiposReporte IsNot Nothing AndAlso dttTiposReporte.Rows.Count > 0 Then img_impresion.Attributes("onclick") = "javascript:s_verAdjunto('" & img_impresion.ClientID & "','" & cbl_impresion.ClientID & "')"
        If dttArchivosItem IsNot Nothing AndAlso dttArchivosItem.Rows.Count > 0 Then img_ItemsCotizacion.Attributes("onclick") = "javascript:s_verAdjunto('" & img_ItemsCotizacion.ClientID & "','" & cbl_ItemsCotizacion.ClientID & "')"
        chb_adjuntos.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento") & "<b>"
        cbl_adjuntos.DataSource = dttArchivos
        cbl_adjuntos.DataTextField = "archivo"
        cbl_adjuntos.DataValueField = "link"
        cbl_adjuntos.DataBind()
        ' Equipment, model and family lists are bound only while t_bol_validacotizacion is still
        ' True.
        If t_bol_validacotizacion Then
            chb_adjuntosEquipo.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & "<b>"
            cbl_adjuntosEquipo.DataSource = dttArchivosEquipo
            cbl_adjuntosEquipo.DataTextField = "archivo"
            cbl_adjuntosEquipo.DataValueField = "link"
            cbl_adjuntosEquipo.DataBind()
            chb_adjuntosModelo.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_atributo_id_catalogo_equipo") & "<b>"
            cbl_adjuntosModelo.DataSource = dttArchivosModelo
            cbl_adjuntosModelo.DataTextField = "archivo"
            cbl_adjuntosModelo.DataValueField = "link"
            cbl_adjuntosModelo.DataBind()
            chb_adjuntosFamilia.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia") & "<b>"
            cbl_adjuntosFamilia.DataSource = dttGenFamilia
            cbl_adjuntosFamilia.DataTextField = "archivo"
            cbl_adjuntosFamilia.DataValueField = "link"
            cbl_adjuntosFamilia.DataBind()
        End If
        chb_impresion.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "formatosImpresion") & "<b>"
        Me.cbl_impresion.DataSource = dttTiposReporte
        Me.cbl_impresion.DataTextField = "reporte"
        Me.cbl_impresion.DataValueField = "id"
        cbl_impresion.DataBind()
        ' The items image is hidden again and shown only when item files were actually found.
        img_ItemsCotizacion.Visible = False
        If Not t_str_carpeta = "" Then
            If CBool(t_str_carpeta) Then                '---Validacion para tener en cuenta items documento
                If dttArchivosItem.Rows.Count > 0 Then
                    chb_ItemsCotizacion.Text = "<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivositemscot") & "<b>"
                    Me.cbl_ItemsCotizacion.DataSource = dttArchivosItem
                    Me.cbl_ItemsCotizacion.DataTextField = "archivo"
                    Me.cbl_ItemsCotizacion.DataValueField = "link"
                    cbl_ItemsCotizacion.DataBind()
                    img_ItemsCotizacion.Visible = True
                End If

            End If
        End If
        ' Preselects report items used by a mail rule for any state other than the document's
        ' current one: with rules (state 12, report 3) and (state 14, report 5) and the document
        ' in state 12, report 5 is checked.
        For Each itm As ListItem In Me.cbl_impresion.Items
            If dttenvioCorreo IsNot Nothing AndAlso dttenvioCorreo.Rows.Count > 0 Then
                Dim t_dtrenvios() As DataRow = dttenvioCorreo.Select("id_estadoTipoDocumento not in(" & New doc_documento(a_int_idRegistro).a_int_id_estadoTipoDocumento & ") ")
                For Each t_dtr As DataRow In t_dtrenvios

                    If itm.Value = t_dtr("id_reporte") Then
                        itm.Selected = True
                    End If
                Next
            End If
        Next
        ' Each file becomes a link opening a new window. Values containing the site URL are used
        ' as they are; others drop their first five characters and get the site URL in front, so
        ' "../../archivos/doc/7/a.pdf" becomes the site URL plus "/archivos/doc/7/a.pdf".
        For Each itm As ListItem In cbl_adjuntos.Items
            If itm.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                itm.Text = "<a href='" & itm.Value & "' target='_blank' >" & itm.Text & "</a>  "
            Else
                itm.Text = "<a href='" & web.f_str_sitioWeb() & itm.Value.Substring(5, itm.Value.Length - 5) & "' target='_blank'>" & itm.Text & "</a>  "
            End If
        Next
        For Each itm As ListItem In cbl_adjuntosEquipo.Items
            If itm.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                itm.Text = "<a href='" & itm.Value & "' target='_blank' >" & itm.Text & "</a>  "
            Else
                itm.Text = "<a href='" & web.f_str_sitioWeb() & itm.Value.Substring(5, itm.Value.Length - 5) & "' target='_blank'>" & itm.Text & "</a>  "
            End If
        Next
        For Each itm As ListItem In cbl_adjuntosModelo.Items
            If itm.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                itm.Text = "<a href='" & itm.Value & "' target='_blank' >" & itm.Text & "</a>  "
            Else
                itm.Text = "<a href='" & web.f_str_sitioWeb() & itm.Value.Substring(5, itm.Value.Length - 5) & "' target='_blank'>" & itm.Text & "</a>  "
            End If
        Next
        For Each itm As ListItem In cbl_adjuntosFamilia.Items
            If itm.Value.IndexOf(web.f_str_sitioWeb()) <> -1 Then
                itm.Text = "<a href='" & itm.Value & "' target='_blank' >" & itm.Text & "</a>  "
            Else
                itm.Text = "<a href='" & web.f_str_sitioWeb() & itm.Value.Substring(5, itm.Value.Length - 5) & "' target='_blank'>" & itm.Text & "</a>  "
            End If
        Next
    End Sub
    ''' <summary>
    ''' Takes the id before "|" in each comma part, so "15|40,16|40" gives "15,16", and returns
    ''' prefijo, a dash, documento_numero and documento for each, separated by &lt;br/&gt;. It is
    ''' only called when a "|" is present, so the list has at least one id.
    ''' </summary>
    Private Function f_str_documentosAfectados(ByVal p_str_error As String) As String
        Dim t_str_documentos As String = ""

        For Each t_str As String In p_str_error.Split(CChar(","))
            If t_str.Contains("|") Then
                t_str_documentos &= "," & t_str.Split(CChar("|"))(0)
            End If
        Next

        Dim t_dtt_doc As DataTable = doc_documento.f_dttdoc_documentos("id in (" & t_str_documentos.Substring(1) & ")", "", "id,documento,prefijo,documento_numero", web.f_str_empresaActual("doc_documento"))
        t_str_documentos = ""
        For Each t_dtr_doc As DataRow In t_dtt_doc.Rows
            t_str_documentos &= t_dtr_doc("prefijo") & "-" & t_dtr_doc("documento_numero") & t_dtr_doc("documento") & "<br/>"
        Next
        Return t_str_documentos
    End Function

    ''' <summary>
    ''' Builds the recipient list with type label, name and address. Contacts of the document,
    ''' client and provider contacts with a paraCliente profile, the provider and the client come
    ''' first, then groups chosen by the subtype's document type, such as sucursal contacts and
    ''' sucursal, the coordinator and scheduled technicians, the asesor, the receiving user or the
    ''' transporter. Duplicates are kept and rows follow the order of the groups.
    ''' </summary>
    Private Function f_dtt_tablaEmails(ByVal p_int_idRegistro As Integer) As DataTable
        Dim t_dtt_email As New DataTable
        Dim t_obj_doc_actual As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
        Dim t_obj_subtipo As New samm_datos.doc_subtipoDocumento(t_obj_doc_actual.a_int_id_subtipoDocumento, web.f_int_usuarioActual())
        Dim t_dtc_tipodestinatario As New DataColumn
        Dim t_dtc_destinatario As New DataColumn
        Dim t_dtc_correo As New DataColumn

        With t_dtc_tipodestinatario
            .ColumnName = "tipodestinatario"
            .DataType = Type.GetType("System.String")
        End With
        t_dtt_email.Columns.Add(t_dtc_tipodestinatario)

        With t_dtc_destinatario
            .ColumnName = "destinatario"
            .DataType = Type.GetType("System.String")
        End With
        t_dtt_email.Columns.Add(t_dtc_destinatario)

        With t_dtc_correo
            .ColumnName = "correo"
            .DataType = Type.GetType("System.String")
        End With
        t_dtt_email.Columns.Add(t_dtc_correo)

        Dim t_dtt_contactos As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_doc_documento_contacto where id_documento=" & t_obj_doc_actual.a_int_id & ")", "", "contacto,email", web.f_str_empresaActual("ter_contacto"))
        t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactos, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosDocumento"))

        ' Client and provider contacts are limited to users whose profile has paraCliente=1.
        Dim t_dtt_contactosCliente As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("id_tercero=" & t_obj_doc_actual.a_int_id_tercero_cliente & " and seg_usuario_id_perfil in (select id from seg_perfil where paraCliente=1)", "", "contacto,email", web.f_str_empresaActual("ter_contacto"))
        t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosCliente, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosCliente"))

        Dim t_dtt_contactosProveedor As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("id_tercero=" & t_obj_doc_actual.a_int_id_tercero_proveedor & " and seg_usuario_id_perfil in (select id from seg_perfil where paraCliente=1)", "", "contacto,email", web.f_str_empresaActual("ter_contacto"))
        t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosProveedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosProveedor"))

        Dim t_dtt_proveedor As DataTable = capadatos.samm_datos.ter_tercero.f_dttter_terceros("id=" & t_obj_doc_actual.a_int_id_tercero_proveedor, "", "tercero as contacto,email", web.f_str_empresaActual("ter_tercero"))
        t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_proveedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "proveedor"))


        Dim t_dtt_cliente As DataTable = capadatos.samm_datos.ter_tercero.f_dttter_terceros("id=" & t_obj_doc_actual.a_int_id_tercero_cliente, "", "tercero as contacto,email", web.f_str_empresaActual("ter_tercero"))
        t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_cliente, web.f_str_textoDesdeArchivoRecurso("res_controles", "cliente"))

        ' The extra groups follow the document type of the subtype record, not the document's own
        ' type field.
        If t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.sol Then
            Dim t_obj_sol As New doc_documento_solicitud(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_sol.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_sol.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
            Dim t_dtt_solicitante As DataTable = capadatos.samm_datos.doc_documento_solicitud.f_dttdoc_documento_solicitudes("id=" & t_obj_sol.a_int_id, "", "[doc_documento_solicitud_documento_codigo] as contacto, email", web.f_str_empresaActual("doc_documento.solicitud"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_solicitante, web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_solicitud"))
        ElseIf t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.ot Then
            Dim t_obj_ot As New doc_documento_ot(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_vendedor As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id=" & t_obj_ot.a_int_id_usuario_coordinador, "", "nombre as contacto, email", web.f_str_empresaActual("seg_usuario"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_vendedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "coordinadorServicio"))
            Dim t_dtt_tecnico As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in (select id_usuario as id from view_ort_programacion where [id_documento.ot]=" & t_obj_ot.a_int_id & ")", "", "nombre as contacto, email", web.f_str_empresaActual("seg_usuario"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_tecnico, web.f_str_textoDesdeArchivoRecurso("res_controles", "tecnicosProgramados"))
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_ot.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_ot.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
            Dim t_dtt_recibe As DataTable = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("id=" & t_obj_ot.a_int_id, "", "[doc_documento_ot_documento_codigo] as contacto, email", web.f_str_empresaActual("ter_tercero"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_recibe, web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_ot"))
        ElseIf t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.rad Then
            Dim t_obj_tra As New doc_documento_requisicion(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_tra.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_tra.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
        ElseIf t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.cot Then
            Dim t_obj_cot As New doc_documento_cotizacion(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_asesor As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id=" & t_obj_cot.a_int_id_usuario_asesor, "", "nombre as contacto, email", web.f_str_empresaActual("seg_usuario"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_asesor, web.f_str_textoDesdeArchivoRecurso("res_controles", "asesorComercial"))
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_cot.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_cot.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
            Dim t_dtt_cotizacion As DataTable = capadatos.samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("id=" & t_obj_cot.a_int_id, "", "[doc_documento_cotizacion_documento_codigo] as contacto, email", web.f_str_empresaActual("doc_documento.cotizacion"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_cotizacion, web.f_str_textoDesdeArchivoRecurso("res_controles", "cotizacion"))
        ElseIf t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.entrada Then
            Dim t_obj_de As New doc_documento_entrada(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_de.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_de.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
            Dim t_dtt_vendedor As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id=" & t_obj_de.a_int_id_usuario_recibe, "", "nombre as contacto, email", web.f_str_empresaActual("seg_usuario"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_vendedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "usuarioRecibe"))
            t_dtt_proveedor = capadatos.samm_datos.ter_tercero.f_dttter_terceros("id=" & t_obj_de.a_int_id_tercero_transportador, "", "tercero as contacto, email", web.f_str_empresaActual("ter_tercero"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_proveedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "terceroTransportador"))
        ElseIf t_obj_subtipo.a_int_id_tipoDocumento = enu_tipoDocumento.salida Then
            Dim t_obj_ds As New doc_documento_salida(t_obj_doc_actual.a_int_id, web.f_int_usuarioActual)
            Dim t_dtt_contactosSucursal As DataTable = capadatos.samm_datos.ter_contacto.f_dttter_contactos("accesoActivo = 0 and id in (select id_contacto as id from view_ter_contacto_sucursal where id_sucursal=" & t_obj_ds.a_int_id_sucursal & ")", "", "contacto, Email", web.f_str_empresaActual("ter_contacto"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_contactosSucursal, web.f_str_textoDesdeArchivoRecurso("res_controles", "contactosSucursal"))
            Dim t_dtt_sucursales As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id=" & t_obj_ds.a_int_id_sucursal, "", "sucursal as contacto,Email", web.f_str_empresaActual("ter_sucursal"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_sucursales, web.f_str_textoDesdeArchivoRecurso("res_controles", "sucursal"))
            Dim t_dtt_vendedor As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id=" & t_obj_ds.a_int_id_usuario_recibe, "", "nombre as contacto, email", web.f_str_empresaActual("seg_usuario"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_vendedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "usuarioRecibe"))
            t_dtt_proveedor = capadatos.samm_datos.ter_tercero.f_dttter_terceros("id=" & t_obj_ds.a_int_id_tercero_transportador, "", "tercero as contacto, email", web.f_str_empresaActual("ter_tercero"))
            t_dtt_email = f_dtt_llenarTabla(t_dtt_email, t_dtt_proveedor, web.f_str_textoDesdeArchivoRecurso("res_controles", "terceroTransportador"))
        End If
        Return t_dtt_email
    End Function

    ''' <summary>
    ''' Appends one row per source row to p_dttTotal and returns that same table. Each query aliases
    ''' its name column as contacto and its address as email or Email; DataRow lookup by column name
    ''' ignores case, so both spellings work.
    ''' </summary>
    Private Function f_dtt_llenarTabla(ByVal p_dttTotal As DataTable, ByVal p_dttnueva As DataTable, ByVal p_str_tipodestinatario As String) As DataTable
        If p_dttnueva.Rows.Count > 0 Then
            For Each t_dtr_contacto As DataRow In p_dttnueva.Rows
                Dim row As DataRow = p_dttTotal.NewRow()
                row("tipodestinatario") = p_str_tipodestinatario
                row("destinatario") = t_dtr_contacto("contacto")
                row("correo") = t_dtr_contacto("email")
                p_dttTotal.Rows.Add(row)
            Next
        End If
        Return p_dttTotal
    End Function

    ''' <summary>
    ''' Hides address and type labels with display:none, leaving only the name visible while the
    ''' address stays in the markup for s_agregarCorreoaLista.
    ''' </summary>
    Public Sub s_mostrarNombre()

        For Each dtt As DataListItem In dtl_correos.Items

            CType(dtt.FindControl("lbl_correo"), Label).Attributes("style") = "display:none"
            CType(dtt.FindControl("lbl_tipodestinatario"), Label).Attributes("style") = "display:none"

        Next
    End Sub
    ''' <summary>
    ''' Each entry's table calls cambiarTexto on click with the txt_correosAlternativos element and
    ''' that entry's address; dtl_correos must already be bound, otherwise there are no items.
    ''' </summary>
    Public Sub s_agregarCorreoaLista()
        For Each dtt As DataListItem In dtl_correos.Items
            Dim lbl As Label = dtt.FindControl("lbl_correo")
            Dim tbl As HtmlControls.HtmlTable = dtt.FindControl("tbl_correos")
            tbl.Attributes("onclick") = "javascript:cambiarTexto(document.getElementById('" & txt_correosAlternativos.ClientID & "'), '" & lbl.Text & "');"
        Next
    End Sub
    ''' <summary>
    ''' Resolves a rule's extra recipients. The rule's table row for the document id is loaded
    ''' (tables starting with "v_" go through tablas.f_dtt_tablasIDAE), and correoAdicional is read
    ''' as "table|condition" parts joined by "-", so a condition must not contain "-" or "|". Each
    ''' condition is filled from that row by Correo.f_str_reemplazarTextoXDatos and queried for
    ''' email; addresses are joined by commas with the trailing comma removed.
    ''' </summary>
    Public Function f_str_retornarCorreodeRegla(ByVal p_dtr_envio As DataRow, ByVal p_int_id As Integer) As String
        Dim t_str_correos As String = ""
        Dim t_dtt As DataTable
        Dim t_str_correoAdicional As String = p_dtr_envio("correoAdicional")
        Dim t_dtt_datos As DataTable
        If Not p_dtr_envio("tabla").ToString.StartsWith("v_") Then
            t_dtt_datos = Aplicacion.f_dtt_datosXtabla(p_dtr_envio("tabla"), "id=" & p_int_id, "*", web.f_str_empresaActual)
        Else
            t_dtt_datos = samm_datos.tablas.f_dtt_tablasIDAE(p_dtr_envio("tabla"), "*", "id=" & p_int_id)
        End If
        If Not t_str_correoAdicional = "" Then
            Dim t_strtablas() As String = t_str_correoAdicional.Split(CChar("-"))
            For Each t_str As String In t_strtablas
                Dim t_str_tabla As String = t_str.ToString.Split(CChar("|"))(0)
                Dim t_str_where As String = t_str.ToString.Split(CChar("|"))(1)
                Dim t_str_anterior As String = t_str_where
                t_str_where = samm_logica.samm_notificacion.Correo.f_str_reemplazarTextoXDatos(t_str_where, t_dtt_datos, "*")
                ' A condition that comes back unchanged while still containing "[" is taken as
                ' unresolved and throws with the rule name; a condition without "[" is queried as
                ' written.
                If Not t_str_where = t_str_anterior Or Not t_str_anterior.Contains("[") Then
                    t_dtt = Aplicacion.f_dtt_datosXtabla(t_str_tabla, t_str_where, "email", web.f_str_empresaActual)
                    ' Only results with an email column contribute, and DBNull addresses are
                    ' skipped.
                    If t_dtt.Columns.Contains("email") Then
                        For Each t_dtr_correo As DataRow In t_dtt.Rows
                            If Not IsDBNull(t_dtr_correo("email")) Then
                                t_str_correos &= t_dtr_correo("email") & ","
                            End If
                        Next
                    End If

                Else
                    Throw New Exception("Verifique la estructura del correoAdicional en la regla """ & p_dtr_envio("envioCorreo") & """")
                End If
            Next
        End If
        If t_str_correos <> "" Then
            t_str_correos = Left(t_str_correos, t_str_correos.Length - 1)
        End If
        Return t_str_correos
    End Function

    ''' <summary>
    ''' Sends the state codes to the client as a startup script: rows (12, CER) and (14, CAN)
    ''' produce cargarcodigoestados(["12-CER","14-CAN"]). With no rows no script is registered.
    ''' </summary>
    Private Sub s_cargarCodigosEstadosJavaScript(ByVal p_dtt As DataTable)
        Dim t_str_transiciones As String = ""
        For Each t_dtr_row As DataRow In p_dtt.Rows
            t_str_transiciones = t_str_transiciones & ",""" & t_dtr_row("id") & "-" & t_dtr_row("codigo") & """"
        Next
        If Not t_str_transiciones = "" Then
            t_str_transiciones = t_str_transiciones.Remove(0, 1)
            t_str_transiciones = "javascript:cargarcodigoestados([" & t_str_transiciones & "]);"
            ScriptManager.RegisterStartupScript(Page, Page.GetType, "agregarscript", t_str_transiciones, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns the ids of states flagged observacionesObligatorio=1 or motivoObligatorio=1 as text
    ''' such as "12,14"; any other control type leaves the filter as it was. The filter is set on
    ''' the table's DefaultView, so each call replaces the previous one.
    ''' </summary>
    Private Function f_str_ObtenerEstadoObligatorio(ByVal p_dtt_Estados As DataTable, ByVal p_int_tipoControl As Integer) As String
        Dim t_str_ids As String = ""
        Select Case p_int_tipoControl
            Case enu_tipoControl.obsevarcionesobligatorio
                p_dtt_Estados.DefaultView.RowFilter = "observacionesObligatorio=1"
            Case enu_tipoControl.motivoobligatorio
                p_dtt_Estados.DefaultView.RowFilter = "motivoObligatorio=1"
        End Select

        For Each t_dtr_row As DataRow In p_dtt_Estados.DefaultView.ToTable.Rows
            t_str_ids &= "," & t_dtr_row("Id").ToString
        Next

        If Not t_str_ids = String.Empty Then t_str_ids = t_str_ids.Remove(0, 1)

        Return t_str_ids
    End Function

    ''' <summary>
    ''' Repeats the chb_recordar rule of s_inicializarControles when chk_comentario changes: visible
    ''' only with ActivarAlertas = 1, the attachment permission and the box checked; otherwise
    ''' hidden and unchecked.
    ''' </summary>
    Private Sub chk_comentario_CheckedChanged(sender As Object, e As EventArgs) Handles chk_comentario.CheckedChanged
        Dim t_dtt As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and eid=" & web.f_str_empresaActual & " and config = '" & enu_config.ActivarAlertas.ToString() & "'", "eid", "config, valor, descripcion", web.f_str_empresaActual)

        If t_dtt.Rows.Count > 0 Then
            If IsNumeric(t_dtt.Rows(0)("valor")) Then
                If CInt(t_dtt.Rows.Item(0)("valor")) = 1 Then
                    Dim t_obj_seguridad As New Seguridad()
                    t_obj_seguridad.s_setPermisos(web.f_str_rolActual)
                    Dim t_bol_permisoAdjuntos As Boolean = t_obj_seguridad.f_bln_tienePermiso("pop_archivos", "adjuntarArchivo")

                    If chk_comentario.Checked And t_bol_permisoAdjuntos Then
                        Me.chb_recordar.Visible = True
                        chb_recordar.Checked = False
                    Else
                        Me.chb_recordar.Visible = False
                        chb_recordar.Checked = False
                    End If
                Else
                    Me.chb_recordar.Visible = False
                    chb_recordar.Checked = False
                End If
            Else
                Me.chb_recordar.Visible = False
                chb_recordar.Checked = False
            End If
        Else
            Me.chb_recordar.Visible = False
            chb_recordar.Checked = False
        End If
    End Sub
End Class
End Namespace
