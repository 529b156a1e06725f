' Drives an approval popup for one cotizacion. s_establecerParametro loads the cotizacion and asks
' doc_flujoDocumento whether its subtipo and state may move to the "APR" state. Further flujo rows
' decide which of the OT, RQ, alquiler and TRM sections are shown and filled. The change handlers
' on the drop-downs and check boxes store the chosen destination subtipos in ViewState properties
' and switch dependent controls on or off. The accept button takes the document's in-use lock and
' checks the client's prospect rule. s_aceptar then validates, stores the TRM, creates OT/RQ and
' alquiler documents with their reservations, approves through samm_logica.Documento and raises
' OnAceptar.
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_aprobarCotizacion
    Inherits Componente

    ''' <summary>
    ''' Each property in this control keeps its value in ViewState under its own name, so a choice
    ''' made in one postback is still there when a later handler or the accept button runs. A read
    ''' before any write gives Nothing, which the Integer and Boolean properties turn into 0 and
    ''' False.
    ''' </summary>
    Public Property a_bol_editaMoneda As String
        Set(value As String)
            ViewState("a_bol_editaMoneda") = value
        End Set
        Get
            Return ViewState("a_bol_editaMoneda")
        End Get
    End Property
    ''' <summary>
    ''' Holds the destination subtipo code from the last 'genAlq' flujo row found by
    ''' s_visualizarseccion. s_establecerParametro uses it to pick the flujo rows that fill
    ''' drp_subtipodocumentoALQ, so s_visualizarseccion has to run before that query.
    ''' </summary>
    Public Property a_bol_subtipoDocumentoCodigo As String
        Set(value As String)
            ViewState("a_bol_subtipoDocumentoCodigo") = value
        End Set
        Get
            Return ViewState("a_bol_subtipoDocumentoCodigo")
        End Get
    End Property
    ''' <summary>
    ''' Destination subtipo id of the flujo picked in bus_subtipodocumentoRQ. validarRQ sets it, and
    ''' it is empty when that flujo has no row. It is handed to s_aprobarCotizacionOT.
    ''' </summary>
    Public Property a_bol_RQseleccionado As String
        Set(value As String)
            ViewState("a_bol_RQseleccionado") = value
        End Set
        Get
            Return ViewState("a_bol_RQseleccionado")
        End Get
    End Property
    ''' <summary>
    ''' GenREQ flujo rows that leave the parent OT's subtipo and state. s_permisosCrearRQ fills it
    ''' when chb_otPadre is checked, and f_str_validarControles reads its row count only behind a
    ''' checked chb_otPadre.
    ''' </summary>
    Public Property a_dtt_permsisosOT As DataTable
        Set(value As DataTable)
            ViewState("a_dtt_permsisosOT") = value
        End Set
        Get
            Return ViewState("a_dtt_permsisosOT")
        End Get
    End Property

    ''' <summary>
    ''' Alquiler subtipo id last passed to validarPreliqui. s_mostrarMesVencido and
    ''' f_str_validarControles use it as the origin of the preliquidation flujo.
    ''' </summary>
    Private Property str_subtipo As String
        Set(value As String)
            ViewState("str_subtipo") = value
        End Set
        Get
            Return ViewState("str_subtipo")
        End Get
    End Property

    ''' <summary>
    ''' Destination subtipo id of the alquiler flujo chosen in drp_subtipodocumentoALQ, or "0" when
    ''' no flujo matched. It is stored as text but compared with &gt; 0 throughout, so it must hold
    ''' digits once the drop-down handler has run.
    ''' </summary>
    Private Property str_alquilerselec As String
        Set(value As String)
            ViewState("str_alquilerselec") = value
        End Set
        Get
            Return ViewState("str_alquilerselec")
        End Get
    End Property

    ''' <summary>
    ''' Subtipo id chosen in drp_subtipodocumentoOT, passed through CInt so that "0" means no OT. It
    ''' drives the OT validations and the required-field styling.
    ''' </summary>
    Private Property str_Otselec As String
        Set(value As String)
            ViewState("str_Otselec") = value
        End Set
        Get
            Return ViewState("str_Otselec")
        End Get
    End Property
    Private Property str_alquilerselecOT As String
        Set(value As String)
            ViewState("str_alquilerselecOT") = value
        End Set
        Get
            Return ViewState("str_alquilerselecOT")
        End Get
    End Property
    ''' <summary>
    ''' State id the cotizacion had when the popup opened. s_visualizarseccion captures it, and it
    ''' is passed to f_str_crearAlquiler after the approval may already have changed the stored
    ''' state.
    ''' </summary>
    Private Property str_estadoOrigenCot As Integer
        Set(value As Integer)
            ViewState("str_estadoOrigenCot") = value
        End Set
        Get
            Return ViewState("str_estadoOrigenCot")
        End Get
    End Property
    ''' <summary>
    ''' Comma list of preliquidation subtipo ids taken from the 'subtipoPreliquidacionCliente'
    ''' config. bus_subtipodocumentoPRE_seleccionar may narrow it to a single id. It is spliced into
    ''' IN (...) filters, so it must stay a list of ids.
    ''' </summary>
    Private Property str_valorOtcliente As String
        Set(value As String)
            ViewState("str_valorOtcliente") = value
        End Set
        Get
            Return ViewState("str_valorOtcliente")
        End Get
    End Property

    ''' <summary>
    ''' Subtipo reached by the flujo from the chosen alquiler subtipo into the config list. It is
    ''' computed during validation, passed to f_str_crearAlquiler, and empty when no flujo matches.
    ''' </summary>
    Private Property str_valorPreliALQ As String
        Set(value As String)
            ViewState("str_valorPreliALQ") = value
        End Set
        Get
            Return ViewState("str_valorPreliALQ")
        End Get
    End Property
    ''' <summary>
    ''' The "-1,..." catalog list that s_validarItemsALQ builds from the cotizacion's active items.
    ''' </summary>
    Private Property str_idCatalogos As String
        Set(value As String)
            ViewState("str_idCatalogos") = value
        End Set
        Get
            Return ViewState("str_idCatalogos")
        End Get
    End Property
    ''' <summary>
    ''' True only when s_validarItemsALQ ended with no warning text. s_aceptar skips the repuesto
    ''' and equipo reservations while it is False.
    ''' </summary>
    Private Property m_bol_itemsCorrectos As Boolean
        Set(value As Boolean)
            ViewState("m_bol_itemsCorrectos") = value
        End Set
        Get
            Return ViewState("m_bol_itemsCorrectos")
        End Get
    End Property
    ''' <summary>
    ''' Id of the signed-in user, captured in s_establecerParametro. It is used for the in-use lock
    ''' and passed to the data objects loaded for writing.
    ''' </summary>
    Private Property m_int_usuarioActual As Integer
        Set(value As Integer)
            ViewState("m_int_usuarioActual") = value
        End Set
        Get
            Return ViewState("m_int_usuarioActual")
        End Get
    End Property
    ''' <summary>
    ''' Cotizacion loaded once by s_crearDatos. Because it lives in ViewState its type has to be
    ''' serialisable. s_aceptar passes this snapshot, not a fresh load, to f_str_crearAlquiler.
    ''' </summary>
    Private Property m_obj_cotizacion As doc_documento_cotizacion
        Set(value As doc_documento_cotizacion)
            ViewState("m_obj_cotizacion") = value
        End Set
        Get
            Return ViewState("m_obj_cotizacion")
        End Get
    End Property
    ''' <summary>
    ''' Priority id for the alquiler, derived in s_crearDatos from the cotizacion's priority code.
    ''' </summary>
    Private Property m_int_prioridad As Integer
        Set(value As Integer)
            ViewState("m_int_prioridad") = value
        End Set
        Get
            Return ViewState("m_int_prioridad")
        End Get
    End Property
    ''' <summary>
    ''' Sets the control up for the cotizacion whose id arrives as text. The order matters:
    ''' a_int_idRegistro and m_int_usuarioActual must be set before s_crearDatos, and
    ''' s_visualizarseccion must set a_bol_subtipoDocumentoCodigo before the ALQ drop-down query
    ''' uses it.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        chk_comentario.Checked = True

        m_int_usuarioActual = web.f_int_usuarioActual()

        ' The script URL carries the application version as a query string, so it changes whenever
        ' the version changes. The startup script and the onkeypress attribute send the Enter key
        ' to bti_aceptar.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & samm_logica.Aplicacion.f_str_version)
        'Registrar Eventos que no se pueden hacer con el designer
        ScriptManager.RegisterStartupScript(Page, Me.GetType, "JavaScript", "javascript:restaurar_enter('" & bti_aceptar.ClientID & "');", True)
        bti_aceptar.Attributes("onkeypress") = "javascript:return eval_enter(event,'" & bti_aceptar.ClientID & "');"
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on text that is not numeric, so the parameter must be the record id in
        ' digits.
        a_int_idRegistro = CInt(p_str)

        s_inicializarControles()
        s_crearDatos()
        ' The flujo query below looks for a transition to the "APR" state from this cotizacion's
        ' subtipo, in its current state or from origin state 0. Any row allows approval. The
        ' id_subtipoDocumento_destino values, aliased id_destino, later fill the OT drop-down.
        Dim obj_documento As New doc_documento_cotizacion(a_int_idRegistro)
        'verificar que no sea el ultimo estado
        Dim dtt_flujo As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("(id_estadoTipoDocumento_origen=" & obj_documento.a_int_id_estadoTipoDocumento & " or id_estadoTipoDocumento_origen=0) and id_subtipoDocumento_origen=" & obj_documento.a_int_id_subtipoDocumento & " and id_estadoTipoDocumento_resultado=" & samm_logica.Documento.f_int_estadoDocumento("APR", 4, web.f_str_empresaActual("doc_estadoTipoDocumento")), , "id,id_subtipoDocumento_destino as id_destino", web.f_str_empresaActual("doc_flujoDocumento"))
        ' Panel titles come from the resource file, so they follow the user's culture.
        Panel1.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "informacionServicio")
        Panel2.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "informacionInventario")
        Panel4.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "informacionAlquiler")
        PanelTRM.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "informacionComercial")
        chk_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "guardarComentario")

        'Validamos si se puede guardar
        If dtt_flujo.Rows.Count > 0 Then
            ' The sections are built only in the approvable branch. s_visualizarseccion settles
            ' panel visibility before the labels and lists below are filled.
            s_visualizarseccion()

            Panel3.Visible = True
            ' Loads the client tercero and its state only to show the state name in
            ' lbl_estado_tercero.
            Dim obj_tercerocliente As ter_tercero = New ter_tercero(obj_documento.a_int_id_tercero_cliente)
            Dim obj_estadoTercerocliente As ter_estadoTercero = New ter_estadoTercero(obj_tercerocliente.a_int_id_estadoTercero)
            lbl_estado_tercero.Text = obj_estadoTercerocliente.a_str_estadoTercero
            lbl_estadoTercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_estadotercero_estadotercero") & ": "

            lbl_tipoOt.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumentosOTs") & ": "
            lbl_tipoRequisicion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumentos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_requisicion_documento_requisicion")
            lbl_tipoRequisicion2.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumentos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_requisicion_documento_requisicion")
            lbl_preliquidacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumentos") & " " & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_requisicion_documento_preliquidacion")
            lbl_tipoAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento") & ": "
            lbl_fechaCompromiso.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "fecha_compromiso")
            lbl_tipoFacturacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "tipo_facturazion")


            lbl_tipoServicio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_tiposervicio_tiposervicio")
            ' Binds the service-type chooser; f_str_validarControles later requires a non-zero
            ' choice in it when an OT subtipo is selected.
            bus_tipoServicio.s_enlazar()

            lbl_trm.Text = Resources.res_metadata.doc_documento_trm
            ' The filtered text box accepts the culture's currency decimal separator. When that
            ' separator is a comma, pulsaNumero is also attached to key presses in txt_trm.
            ftb_trm.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_trm.ValidChars = "," Then
                txt_trm.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
            ' A cotizacion in moneda 1 gets no TRM section. Any other moneda pre-fills the stored
            ' exchange rate, and only roles with 'editar' on gen_moneda may change it; s_aceptar
            ' reads that permission back through a_bol_editaMoneda.
            If obj_documento.a_int_id_moneda = 1 Then
                PanelTRM.Visible = False
            Else
                txt_trm.Text = New gen_moneda(obj_documento.a_int_id_moneda, 1).a_dbl_cambio
                Dim seg As New samm_logica.Seguridad
                seg.s_setPermisos(web.f_str_rolActual)
                a_bol_editaMoneda = seg.f_bln_tienePermiso("gen_moneda", "editar")

                txt_trm.Enabled = a_bol_editaMoneda
            End If

            ' Lists flujo rows leaving the current subtipo and state towards subtipos whose code
            ' matches a_bol_subtipoDocumentoCodigo. The option values are flujo ids, not subtipo
            ' ids, so drp_subtipodocumentoALQ_SelectedIndexChanged has to look up the destination
            ' through the flujo.
            Dim dtt_flujoPre As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_subtipoDocumento_origen = " & obj_documento.a_int_id_subtipoDocumento & " and id_estadoTipoDocumento_origen = " & obj_documento.a_int_id_estadoTipoDocumento & " and doc_subtipoDocumento_destino_subtipoDocumento_codigo = '" & a_bol_subtipoDocumentoCodigo & "' ",
    , "id,flujoDocumento,doc_subtipoDocumento_destino_subtipoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
            ' The "0" placeholder is the value that the handlers and the validation treat as no
            ' selection.
            Dim Listaitem0 As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "0")
            drp_subtipodocumentoALQ.Items.Add(Listaitem0)
            For Each row As DataRow In dtt_flujoPre.Rows
                Dim listaitem As ListItem
                listaitem = New ListItem(row("doc_subtipoDocumento_destino_subtipoDocumento").ToString, row("id").ToString)
                drp_subtipodocumentoALQ.Items.Add(listaitem)
            Next
            ' Joins the approval flujo destinations into a comma list and keeps only active
            ' subtipos of id_tipodocumento 2. Here the option values are subtipo ids. Example:
            ' destinations 4 and 6, with only 6 of that tipo, give the placeholder plus one option
            ' with value "6".
            Dim dtt_OT As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active = 1 and id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_flujo, "id_destino", ",") & ") " & " and id_tipodocumento=2 ", "", , web.f_str_empresaActual())
            Dim ListaitemOT0 As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "0")
            drp_subtipodocumentoOT.Items.Add(ListaitemOT0)
            For Each row As DataRow In dtt_OT.Rows
                Dim listaitemOT As ListItem
                listaitemOT = New ListItem(row("subtipoDocumento").ToString, row("id").ToString)
                drp_subtipodocumentoOT.Items.Add(listaitemOT)
            Next

            ' Offers flujos with destination code 'RQ' from the current subtipo and state.
            ' s_inicializarControles left the chooser disabled until chb_requisicion is checked.
            bus_subtipodocumentoRQ.a_str_filtros = "active = 1 and id_estadoTipoDocumento_origen=" & obj_documento.a_int_id_estadoTipoDocumento & " and id_subtipoDocumento_origen = " & obj_documento.a_int_id_subtipoDocumento & " and doc_subtipoDocumento_destino_subtipoDocumento_codigo = 'RQ' "
            bus_subtipodocumentoRQ.s_enlazar()

            ' Binds the department chooser that the OT validation requires alongside the service
            ' type.
            bus_departamento.s_enlazar()


            lbl_mensaje.Text = ""
            'verifica el subtipodocumento para mostrar el link de verificar
            Dim obj_doc As New doc_documento(obj_documento.a_int_id_documento)
            ' Linking to a parent OT is enabled only when the underlying doc_documento has
            ' id_tipodocumento 2 and its state code is not "CER". Both other paths disable
            ' chb_otPadre.
            If obj_doc.a_int_id_tipodocumento() = 2 Then
                If New doc_estadoTipoDocumento(obj_doc.a_int_id_estadoTipoDocumento).a_str_estadoTipoDocumento_codigo <> "CER" Then
                    chb_otPadre.Enabled = True
                Else
                    chb_otPadre.Enabled = False
                End If
            Else
                chb_otPadre.Enabled = False
            End If

            ' Accept is enabled only in this branch, after all options have been filled.
            bti_aceptar.Enabled = True
        Else
            ' No transition to "APR" exists from here, so the form body is hidden and accept is
            ' disabled with an explanatory message.
            Panel3.Visible = False
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
        End If
    End Sub
    ''' <summary>
    ''' Shows the second requisicion choice, checked and marked required, when two conditions hold:
    ''' the chosen OT subtipo has an active flujo out of the 'NUE' state of id_tipoDocumento '2',
    ''' and bus_subtipodocumentoRQ2 reports a value of 0 or more. Otherwise the choice is hidden and
    ''' unchecked. camposObligatoriosOT calls it only for a positive str_Otselec.
    ''' </summary>
    Sub s_mostrarCrearRQ_OT()
        Dim dttFlujo As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_subtipoDocumento_origen = " & str_Otselec & " and  id_estadoTipoDocumento_origen in (select id from doc_estadoTipoDocumento where id_tipoDocumento = '2' and estadoTipoDocumento_codigo = 'NUE') ", "", "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
        If dttFlujo.Rows.Count > 0 And bus_subtipodocumentoRQ2.ValorSeleccionado >= 0 Then
            chb_requisicion2.Checked = True
            chb_requisicion2.Visible = True
            lbl_tipoRequisicion2.Visible = True
            bus_subtipodocumentoRQ2.Visible = True
            lbl_tipoRequisicion2.CssClass = "lblobligatorio"
        Else
            chb_requisicion2.Checked = False
            chb_requisicion2.Visible = False
            lbl_tipoRequisicion2.Visible = False
            bus_subtipodocumentoRQ2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the controls that depend on later choices. The billing-period list stays disabled
    ''' until an alquiler option is picked, and the RQ chooser stays disabled until chb_requisicion
    ''' is checked.
    ''' </summary>
    Sub s_inicializarControles()
        drp_mesVencido.Enabled = False
        bus_subtipodocumentoRQ.a_bol_deshabilitar = True


        chb_otPadre.Checked = False


        ' The item-count guard keeps repeated calls from adding the three options again. Their
        ' order matters because s_mostrarMesVencido tests SelectedIndex 2, the option with value
        ' "0".
        If drp_mesVencido.Items.Count = 0 Then
            Dim listaitemseleccione As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "")
            drp_mesVencido.Items.Add(listaitemseleccione)
            Dim listacombo As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesvencido"), "1")
            drp_mesVencido.Items.Add(listacombo)
            Dim listacombo2 As New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equ_alquiler_mesanticipado"), "0")
            drp_mesVencido.Items.Add(listacombo2)
        End If
    End Sub

    ''' <summary>
    ''' Decides which sections apply, using three flujo lookups on the cotizacion's subtipo and
    ''' state. A 'genAlq' flujo shows the alquiler panel. An 'aprobarCOT' flujo shows the service
    ''' panel and chb_otPadre. A flujo to code 'RQ' shows the inventory panel.
    ''' </summary>
    Sub s_visualizarseccion()
        ' Both panels start hidden, so only a matching flujo can show them.
        Panel4.Visible = False
        Panel1.Visible = False
        Dim cot As New doc_documento_cotizacion(a_int_idRegistro)
        Dim dttFlujoADL As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("(active = 1 and id_estadoTipoDocumento_origen=" & cot.a_int_id_estadoTipoDocumento & " or id_estadoTipoDocumento_origen=0)and flujoDocumento_codigo ='genAlq' and id_subtipoDocumento_origen=" & cot.a_int_id_subtipoDocumento & "", "", "id,id_subtipoDocumento_destino as id_destino,doc_subtipoDocumento_destino_subtipoDocumento_codigo", web.f_str_empresaActual("doc_flujoDocumento"))
        ' Kept for f_str_crearAlquiler, which needs the state the cotizacion had before approval.
        str_estadoOrigenCot = cot.a_int_id_estadoTipoDocumento
        Dim dttFlujoOT As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("(active = 1 and id_estadoTipoDocumento_origen=" & cot.a_int_id_estadoTipoDocumento & " or id_estadoTipoDocumento_origen=0)and flujoDocumento_codigo ='aprobarCOT' and id_subtipoDocumento_origen=" & cot.a_int_id_subtipoDocumento & "", "", "id,id_subtipoDocumento_destino as id_destino", web.f_str_empresaActual("doc_flujoDocumento"))


        Dim dttFlujoInventario As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_estadoTipoDocumento_origen=" & cot.a_int_id_estadoTipoDocumento & " and id_subtipoDocumento_origen = " & cot.a_int_id_subtipoDocumento & " and doc_subtipoDocumento_destino_subtipoDocumento_codigo = 'RQ' ", "", "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
        ' When several 'genAlq' rows match, the loop leaves the code of the last one in
        ' a_bol_subtipoDocumentoCodigo.
        If dttFlujoADL.Rows.Count > 0 Then
            For Each row1 As DataRow In dttFlujoADL.Rows
                a_bol_subtipoDocumentoCodigo = row1("doc_subtipoDocumento_destino_subtipoDocumento_codigo")
            Next
            Panel4.Visible = True
            s_validarItemsALQ()
        Else
            ' Without an alquiler flow there is no catalog check, so m_bol_itemsCorrectos is False
            ' and no reservations follow.
            m_bol_itemsCorrectos = False
        End If
        If dttFlujoOT.Rows.Count > 0 Then
            chb_otPadre.Visible = True
            Panel1.Visible = True
        End If
        If dttFlujoInventario.Rows.Count > 0 Then
            Panel2.Visible = True
        Else
            Panel2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checks the cotizacion's items before an alquiler can be detailed. At least one quoted
    ''' catalog must have id_subtipoCatalogo 12, and no quoted catalog may own more than one active
    ''' tarifa row. The result is the message left in lbl_validarTarifas, which becomes
    ''' m_bol_itemsCorrectos at the end.
    ''' </summary>
    Sub s_validarItemsALQ()
        lbl_validarTarifas.Text = ""
        Dim obj_documento As New doc_documento_cotizacion(a_int_idRegistro)
        ' Starting with "-1" keeps the IN (...) lists valid when the cotizacion has no items.
        ' Example: items with catalogs 7 and 9 give "-1,7,9".
        Dim str_catalogos As String = "-1"
        Dim dtt_catalogosCotizados As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_documento= " & obj_documento.a_int_id & " ", "", "id,id_catalogo", web.f_str_empresaActual)
        For Each row As DataRow In dtt_catalogosCotizados.Rows()
            str_catalogos = str_catalogos & "," & row("id_catalogo")
        Next
        str_idCatalogos = str_catalogos
        ' Any active catalog of subtipo 12 in the list clears the warning. When there is none, the
        ' combined warning is shown.
        Dim dtt_catalogos As DataTable = cat_catalogo.f_dttcat_catalogos("active = 1 and id in (" & str_catalogos & ") and id_subtipoCatalogo = 12", "", "", web.f_str_empresaActual())
        If dtt_catalogos.Rows.Count > 0 Then    'se puede detallar
            lbl_validarTarifas.Text = ""
        Else
            lbl_validarTarifas.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cotizacionSinRep") & "," & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_ALQsindetalles")
            lbl_validarTarifas.Visible = True
        End If
        Dim dttTarifasCatalogo As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active = 1 and id_catalogo_tarifa in (" & str_catalogos & ") ", "", "", web.f_str_empresaActual)
        'Validar catalogos cotizados sin repuestos. 
        Dim dttCatalogosTarifas As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active = 1 and id_catalogo_tarifa in (" & str_catalogos & ")) group by (id_catalogo_tarifa", "id_catalogo_tarifa", "id_catalogo_tarifa, COUNT(*) as numero ", web.f_str_empresaActual())
        ' The grouped query returns one numero per catalog. Any count above 1, such as catalog 7
        ' with two active tarifa rows, sets the tarifa warning and ends the loop.
        For Each row As DataRow In dttCatalogosTarifas.Rows()
            If row("numero") > 1 Then
                lbl_validarTarifas.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_errorTarifas") & "," & web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_ALQsindetalles")
                lbl_validarTarifas.Visible = True
                Exit For
            Else
                lbl_validarTarifas.Text = ""
            End If
        Next
        ' The flag depends on the label text alone, so any text still in the label marks the items
        ' as not correct.
        If lbl_validarTarifas.Text = "" Then
            m_bol_itemsCorrectos = True
        Else
            m_bol_itemsCorrectos = False
        End If
    End Sub

    ''' <summary>
    ''' Guards the approval. It takes or checks the document lock and refuses cotizaciones already
    ''' in "APR". It also stops when the 'PermitirServicioProspecto' config contains "False" and the
    ''' tercero is a prospect, or is not a client while an OT subtipo is chosen. The two paths that
    ''' pass these checks both call s_aceptar.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lbl_mensaje.Text = ""
        lnk_tercero.Visible = False
        ' With no record id the click does nothing.
        If a_int_idRegistro <> 0 Then
            ' A non-empty result names the user who holds the document and stops the approval
            ' here.
            lbl_mensaje.Text = f_str_verficarUsuario()
            If lbl_mensaje.Text = "" Then
                Dim obj_documento As New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)
                ' The state is read again here rather than taken from page load, so an approval
                ' made after the popup opened is caught.
                If obj_documento.a_int_id_estadoTipoDocumento <> samm_logica.Documento.f_int_estadoDocumento("APR", 4, web.f_str_empresaActual) Then
                    Dim obj_tercerocliente As ter_tercero = New ter_tercero(obj_documento.a_int_id_tercero_cliente, m_int_usuarioActual)
                    ' Or and And evaluate every operand. Index 0 of drp_subtipodocumentoOT is the
                    ' placeholder, so a non-client matters only when an OT is being created.
                    If obj_tercerocliente.a_bol_esProspecto Or (Not obj_tercerocliente.a_bol_esCliente And drp_subtipodocumentoOT.SelectedIndex <> 0) Then
                        ' Reads the valor of the first matching config row. An empty value, or one
                        ' without "False", lets the approval continue.
                        Dim str_configPro As String = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
                        If str_configPro <> "" And str_configPro.Contains("False") Then
                            lbl_mensaje.Text = ""
                            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarDatosProspecto")
                            lnk_tercero.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ConfirmarDatos")
                            ' The link opens the tercero form in a new window and returns false,
                            ' so the click does not post back.
                            lnk_tercero.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/forms/ter/ter_tercero.aspx?id=" & obj_tercerocliente.a_int_id & " ','_blank','');return false;"
                            lnk_tercero.Visible = True
                        Else
                            s_aceptar()
                        End If
                    Else
                        s_aceptar()
                    End If
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cotAprobada")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the in-use lock on doc_documento. A free document (0) is claimed for the current
    ''' user and saved. The user's own lock passes. A lock held by someone else produces a message
    ''' with that user's name. The function returns the label text, which the caller cleared first,
    ''' so claiming or already holding the lock returns an empty string.
    ''' </summary>
    Private Function f_str_verficarUsuario() As String
        Dim dc As New capadatos.samm_datos.doc_documento(a_int_idRegistro, m_int_usuarioActual)
        If dc.a_int_id_usuario_enUso = 0 Then
            dc.a_int_id_usuario_enUso = m_int_usuarioActual
            dc.f_strActualizar()
        ElseIf dc.a_int_id_usuario_enUso = m_int_usuarioActual Then
            lbl_mensaje.Text = ""
        Else
            ' Loads the lock holder only to show that user's name in the message.
            Dim usuario As New seg_usuario(dc.a_int_id_usuario_enUso, m_int_usuarioActual)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & usuario.a_str_nombre
        End If
        Return lbl_mensaje.Text
    End Function

    ''' <summary>
    ''' Releases the lock taken by f_str_verficarUsuario by writing 0 back. It does nothing without
    ''' a record id.
    ''' </summary>
    Sub s_desasignar()
        If a_int_idRegistro <> 0 Then
            Dim dc As New capadatos.samm_datos.doc_documento(a_int_idRegistro, m_int_usuarioActual)
            dc.a_int_id_usuario_enUso = 0
            dc.f_strActualizar()
        End If
    End Sub
    ''' <summary>
    ''' Runs the approval in stages: business verification, a fresh state check, control validation,
    ''' TRM storage, OT/RQ creation, alquiler creation with reservations, and the approval itself
    ''' with an optional mail attachment. Later stages run only while lbl_mensaje is empty, and
    ''' OnAceptar fires only if no stage left a message.
    ''' </summary>
    Private Sub s_aceptar()

        ' Returns a message when approval must not go ahead; an empty string lets it continue.
        lbl_mensaje.Text = samm_logica.Documento.s_verificarAprobarCotizacion(a_int_idRegistro, drp_subtipodocumentoOT.SelectedValue,
                                                                       txt_notas.Text, m_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)

        If lbl_mensaje.Text = "" Then
            Dim obj_cotizacion As New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)
            ' Reloaded so that an approval made meanwhile is reported with the
            ' 'cotizacionAprobada' text instead of being repeated.
            If obj_cotizacion.a_int_id_estadoTipoDocumento <> samm_logica.Documento.f_int_estadoDocumento("APR", 4, web.f_str_empresaActual) Then
                Dim str_nota As String = ""
                ' Validation must run before the steps below, because it also fills
                ' str_valorOtcliente and str_valorPreliALQ, which alquiler creation uses.
                lbl_mensaje.Text = f_str_validarControles()
                If lbl_mensaje.Text = "" Then
                    Dim bol_entallerOT As Boolean = False
                    ' The rbl_entaller value "1" gives True; any other value, or no selection,
                    ' gives False.
                    bol_entallerOT = If(rbl_entaller.SelectedValue = "1", True, False)
                    If PanelTRM.Visible Then
                        ' With permission on gen_moneda, the typed TRM also becomes the moneda's
                        ' stored exchange rate, which s_establecerParametro pre-fills for the next
                        ' cotizacion in that moneda. Without permission, only this cotizacion's
                        ' a_dbl_trm changes. The text is converted implicitly, so it has to parse
                        ' in the current culture.
                        If a_bol_editaMoneda Then
                            Dim obj_coti As New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)
                            obj_coti.a_dbl_trm = txt_trm.Text
                            Dim obj_monedaCambio As New gen_moneda(obj_coti.a_int_id_moneda, m_int_usuarioActual)
                            obj_monedaCambio.a_dbl_cambio = obj_coti.a_dbl_trm

                            obj_monedaCambio.f_strActualizar()
                            obj_coti.f_strActualizar()
                        Else
                            Dim obj_coti As New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)
                            obj_coti.a_dbl_trm = txt_trm.Text
                            obj_coti.f_strActualizar()
                        End If
                    End If
                    Dim str_subtipoDocumentoDestino As String = ""
                    ' bus_subtipodocumentoRQ2 holds a flujo id. This query turns it into that
                    ' flujo's destination subtipo for the OT's requisicion.
                    Dim dttFlujoRQD As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id= " & bus_subtipodocumentoRQ2.ValorSeleccionado & " ", "", "id,flujoDocumento,id_subtipoDocumento_destino", web.f_str_empresaActual("doc_flujoDocumento"))
                    For Each obj_campo As DataRow In dttFlujoRQD.Rows
                        str_subtipoDocumentoDestino = (obj_campo("id_subtipoDocumento_destino"))
                    Next
                    ' "0" stands for no second requisicion subtipo when no flujo matched.
                    If str_subtipoDocumentoDestino = "" Then
                        str_subtipoDocumentoDestino = "0"
                    End If
                    ' OT and requisicion creation run when the service panel or the inventory
                    ' panel was shown. Each requisicion flag is forced to False when its control
                    ' is hidden, so a check state left from earlier is ignored.
                    If Panel2.Visible Or Panel1.Visible Then
                        samm_logica.Documento.s_aprobarCotizacionOT(str_subtipoDocumentoDestino, If(chb_requisicion2.Visible, chb_requisicion2.Checked, False),
                                                                    chb_otPadre.Checked, a_int_idRegistro, drp_subtipodocumentoOT.SelectedValue,
                                                                    If(bus_subtipodocumentoRQ.Visible, chb_requisicion.Checked, False), bus_tipoServicio.ValorSeleccionado,
                                                                    bus_departamento.ValorSeleccionado, bol_entallerOT, drp_subtipodocumentoOT.SelectedValue,
                                                                    a_bol_RQseleccionado, txt_notas.Text, m_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia, chk_comentario.Checked, str_nota)
                    End If



                    Dim str_preliquidacioncliente As String = ""
                    ' Integer 1 or 0 assigned to a String gives the text "1" or "0" that
                    ' f_str_crearAlquiler receives.
                    If chb_preliquidacion.Checked Then
                        str_preliquidacioncliente = 1
                    Else
                        str_preliquidacioncliente = 0
                    End If

                    ' Creating an alquiler needs both a chosen alquiler subtipo (above 0) and a
                    ' visible alquiler panel.
                    If str_alquilerselec > 0 And Panel4.Visible Then

                        'traer id_estadosTipodocumento Resultado de a prox creada
                        Dim str_subtipoDocumentoDestinoADL As String = ""
                        Dim str_estadoDocumentoDestinoADL As Integer
                        ' The ALQ option value is a flujo id. Its destination subtipo and
                        ' resulting state are read from the flujo row; the last row wins if
                        ' several match.
                        Dim dttFlujoADL As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id= " & CInt(drp_subtipodocumentoALQ.SelectedValue) & " ", "", "id,flujoDocumento,id_subtipoDocumento_destino,id_estadoTipoDocumento_resultado", web.f_str_empresaActual("doc_flujoDocumento"))
                        For Each obj_campo As DataRow In dttFlujoADL.Rows
                            str_subtipoDocumentoDestinoADL = (obj_campo("id_subtipoDocumento_destino"))
                            str_estadoDocumentoDestinoADL = CInt(obj_campo("id_estadoTipoDocumento_resultado"))

                        Next
                        Dim objDocumento As New doc_documento(a_int_idRegistro, m_int_usuarioActual)
                        Dim lgcDocumento As New samm_logica.Documento()
                        'crear documento alquiler 
                        Dim str_idAlquiler As String = samm_logica.Alquiler.f_str_crearAlquiler(str_preliquidacioncliente, str_valorPreliALQ,
                                         str_estadoOrigenCot, CDate(fec_fecha_compro.Texto),
                                         CInt(str_subtipoDocumentoDestinoADL), drp_mesVencido.SelectedIndex,
                                         a_int_idRegistro, m_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia, m_obj_cotizacion, m_int_prioridad, chk_comentario.Checked, False, txt_notas.Text)
                        ' crear logica para reserva de Repuestos y recursos 
                        Dim dttAlquiler As DataTable = doc_documento_alquiler.f_dttdoc_documento_alquileres("active = 1 and id = " & str_idAlquiler & " ", "", , web.f_str_empresaActual("equ_alquiler"))
                        ' The configuration object makes the reservations for the new alquiler,
                        ' using the suggested and closing dates read from dttAlquiler.
                        Dim obj_configuracion As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion
                        Dim COT As New doc_documento_cotizacion(a_int_idRegistro)


                        ' Reservations run only when s_validarItemsALQ found the items correct.
                        If m_bol_itemsCorrectos Then
                            ' Groups the cotizacion's active items by catalog and sums
                            ' cantidadPlaneado, keeping only catalogs that have an active tarifa.
                            ' Example: two lines of catalog 7 with 2 and 3 units give one row with
                            ' 5.
                            Dim dttItemsdoc As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("active = 1 and id_catalogo > 0 and id_catalogo in (select id_catalogo_tarifa from cat_tarifaCatalogo where active = 1 ) and id_documento = " & COT.a_int_id & " ) group by (id_catalogo ", "id_catalogo", "sum(cantidadPlaneado) as cantidadPlaneado ,id_catalogo", web.f_str_empresaActual())
                            For Each obj_itemdoc As DataRow In dttItemsdoc.Rows
                                Dim str_catalogoCotizado As String = ""
                                str_catalogoCotizado = obj_itemdoc("id_catalogo")
                                ' Tarifa rows of this catalog whose element is an active repuesto.
                                ' Each repuesto is reserved once, for the catalog's summed
                                ' quantity.
                                Dim dttTarifas As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active = 1 and id_catalogo_tarifa = " & str_catalogoCotizado & " and id_catalogo_elemento in (select id from [cat_catalogo.repuesto] where active =  1)", "", "", web.f_str_empresaActual)
                                If dttTarifas.Rows.Count > 0 Then
                                    For Each obj_tarifa As DataRow In dttTarifas.Rows
                                        Dim str_fechaSugerida As String = ""
                                        Dim str_fechaCierre As String = ""
                                        Dim str_cantidadCat As String = ""
                                        str_cantidadCat = obj_itemdoc("cantidadPlaneado")
                                        Dim str_idrepuesto As Integer = obj_tarifa("id_catalogo_elemento")
                                        ' The dates come from the last alquiler row returned; with
                                        ' no row they stay empty strings.
                                        For Each obj_documentO As DataRow In dttAlquiler.Rows
                                            str_fechaSugerida = obj_documentO("doc_documento_alquiler_fechaSugerida_fh")
                                            str_fechaCierre = obj_documentO("doc_documento_alquiler_fechaCierre_ff")

                                        Next
                                        obj_configuracion.f_str_reservarRepuestos(str_idAlquiler, str_idrepuesto, str_fechaSugerida, str_fechaCierre, COT.a_int_id_sucursal, str_cantidadCat, m_int_usuarioActual, web.f_str_empresaActual)
                                    Next
                                End If
                                ' Tarifa rows of this catalog whose element is an active equipo
                                ' catalog.
                                Dim dttTarifasEquipos As DataTable = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active = 1 and id_catalogo_tarifa = " & str_catalogoCotizado & " and id_catalogo_elemento in (select id from [cat_catalogo.equipo] where active =  1)", "", "", web.f_str_empresaActual)
                                If dttTarifasEquipos.Rows.Count > 0 Then
                                    For Each obj_tarifa As DataRow In dttTarifasEquipos.Rows
                                        Dim str_fechaSugerida As String = ""
                                        Dim str_fechaCierre As String = ""
                                        Dim str_idModeloEquipos As String = ""
                                        For Each obj_campoM As DataRow In dttTarifasEquipos.Rows
                                            str_idModeloEquipos = obj_campoM("id_catalogo_elemento")

                                        Next
                                        ' Same date lookup as for repuestos: the last alquiler row
                                        ' supplies both dates.
                                        For Each obj_documentO As DataRow In dttAlquiler.Rows
                                            str_fechaSugerida = obj_documentO("doc_documento_alquiler_fechaSugerida_fh")
                                            str_fechaCierre = obj_documentO("doc_documento_alquiler_fechaCierre_ff")

                                        Next
                                        ' One model reservation is made per planned unit, so
                                        ' cantidadPlaneado 3 makes three calls. A quantity of 0 or
                                        ' less still makes a single call.
                                        If CInt(obj_itemdoc("cantidadPlaneado")) > 0 Then
                                            For i As Integer = 1 To CInt(obj_itemdoc("cantidadPlaneado"))
                                                obj_configuracion.f_str_reservarModeloEquipo(str_idAlquiler, str_idModeloEquipos, COT.a_int_id_sucursal, str_fechaSugerida, str_fechaCierre, m_int_usuarioActual, web.f_str_empresaActual)
                                            Next
                                        Else
                                            obj_configuracion.f_str_reservarModeloEquipo(str_idAlquiler, str_idModeloEquipos, COT.a_int_id_sucursal, str_fechaSugerida, str_fechaCierre, m_int_usuarioActual, web.f_str_empresaActual)
                                        End If 'reserva
                                    Next
                                End If
                            Next
                        End If
                    End If
                    ' The final approval runs only if nothing above left a message.
                    If lbl_mensaje.Text = "" Then
                        Dim lista_adjuntos As New ArrayList
                        Dim objCot As New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)
                        Dim int_estadoAprobado As Integer = samm_logica.Documento.f_int_estadoDocumento("APR", 4, web.f_str_empresaActual)
                        Dim dtt_envioCorreo As DataTable
                        ' Looks for an active mail rule with estrategia 1 whose code matches "4_%"
                        ' for this subtipo in the "APR" state. In SQL LIKE the underscore is
                        ' itself a single-character wildcard.
                        dtt_envioCorreo = gen_envioCorreo.f_dttgen_envioCorreos("active = 1 and estrategia = 1 and envioCorreo_codigo like '4_%' and id_subtipoDocumento = " & objCot.a_int_id_subtipoDocumento & " and id_estadoTipoDocumento = " & int_estadoAprobado, "", "", web.f_str_empresaActual)
                        Dim adjuntos() As String = Nothing
                        ' Only the first rule is used, and a report is attached only when its
                        ' id_reporte is not zero; otherwise adjuntos stays Nothing.
                        If dtt_envioCorreo.Rows.Count > 0 AndAlso dtt_envioCorreo.Rows(0)("id_reporte") <> 0 Then
                            lista_adjuntos.Add(web.f_str_pathReporte(objCot, dtt_envioCorreo.Rows(0)("id_reporte")))
                            adjuntos = lista_adjuntos.ToArray(GetType(String))
                        End If
                        ' The approval call also receives the notes and the comment flag, and its
                        ' return value becomes the message shown to the user.
                        lbl_mensaje.Text = samm_logica.Documento.s_soloaprobarCotizacion(a_int_idRegistro, drp_subtipodocumentoOT.SelectedValue,
                                                                                         txt_notas.Text, m_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia, chk_comentario.Checked, str_nota, adjuntos)
                    End If
                    ' A message prefixed "val_" shows its text after the first underscore, so
                    ' "val_Texto" shows "Texto". Anything after a second underscore is dropped.
                    If lbl_mensaje.Text.Contains("val_") Then
                        lbl_mensaje.Text = lbl_mensaje.Text.Split("_"c)(1)
                    End If
                End If
                If lbl_mensaje.Text = "" Then
                    ' Notifies the host through the base class with the command name
                    ' "cambioEstado" and the cotizacion id.
                    MyBase.OnAceptar(Me, New CommandEventArgs("cambioEstado", a_int_idRegistro))
                End If
            Else
                ' The cotizacion had already reached "APR" when it was reloaded, so nothing was
                ' created.
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cotizacionAprobada")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gathers the validation messages for the sections in use into one string, which is empty when
    ''' the form may be saved. On the way it stores str_valorOtcliente and str_valorPreliALQ for
    ''' alquiler creation.
    ''' </summary>
    Private Function f_str_validarControles() As String
        Dim str_mensaje As String = ""

        ' A requisicion from the cotizacion needs a flujo picked in bus_subtipodocumentoRQ, with a
        ' value of 1 or more.
        If chb_requisicion.Checked And bus_subtipodocumentoRQ.ValorSeleccionado < 1 Then
            str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarTipoFacturacionRQ")
        End If
        ' AndAlso keeps a_dtt_permsisosOT from being read unless chb_otPadre is checked, which is
        ' when s_permisosCrearRQ has filled it.
        If chb_otPadre.Checked AndAlso (bus_subtipodocumentoRQ2.ValorSeleccionado = 0 And a_dtt_permsisosOT.Rows.Count > 0 And chb_requisicion2.Checked) Then
            str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarTipoFacturacionRQ")
        End If
        ' The OT checks run only for a chosen OT subtipo. They stop at the first missing field, in
        ' this order: subtipo, service type, department, then the requisicion flujo.
        If str_Otselec > 0 Then
            If drp_subtipodocumentoOT.SelectedIndex = 0 And (str_mensaje = "") Then
                str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarSubtipoDocOt")
            ElseIf bus_tipoServicio.ValorSeleccionado = 0 Then
                str_mensaje = str_mensaje & Resources.res_mensajes.seleccioneServicio
            ElseIf bus_departamento.ValorSeleccionado = 0 Then
                str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarDepartamento")
            Else
                ' The second requisicion is required only if the OT subtipo can create one from
                ' its 'NUE' state.
                Dim dttFlujo As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_subtipoDocumento_origen = " & str_Otselec & " and  id_estadoTipoDocumento_origen in (select id from doc_estadoTipoDocumento where id_tipoDocumento = '2' and estadoTipoDocumento_codigo = 'NUE') ", "", "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
                If bus_subtipodocumentoRQ2.ValorSeleccionado = 0 And chb_requisicion2.Checked And dttFlujo.Rows.Count > 0 Then
                    str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarTipoFacturacionRQ")
                End If
            End If
        End If
        Dim str_subtipoDestino As String = ""
        ' The alquiler checks also stop at the first missing field. SelectedValue is compared as
        ' text, so the "0" placeholder fails the test while ids such as "7" or "12" pass it.
        If str_alquilerselec > 0 Then
            If drp_subtipodocumentoALQ.SelectedValue < "1" And (str_mensaje = "") Then
                str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarSubtipoDocALQ")
            ElseIf fec_fecha_compro.FechaSeleccionada = Nothing Then
                str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarFechaCompromiso")
            ElseIf drp_mesVencido.SelectedIndex = 0 And drp_mesVencido.SelectedValue = "" Then
                str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarTipoFacturac")
            Else
                ' Reads the 'subtipoPreliquidacionCliente' list into str_valorOtcliente; the last
                ' row wins, and the result is "" when there is none.
                Dim strConfigOts As String = ""
                Dim dttSubCot As DataTable = gen_config.f_dttgen_configes("active = 1 and config = 'subtipoPreliquidacionCliente' and modulo = 'ots' and eid=" & web.f_str_empresaActual & "", "eid",
                                                                  "config, valor, descripcion",
                                                                   web.f_str_empresaActual)
                For Each row As DataRow In dttSubCot.Rows
                    strConfigOts = row("valor")
                Next
                str_valorOtcliente = strConfigOts
                Dim dttFlujoPreliquicliente As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_estadoTipoDocumento_origen in (select id from doc_estadoTipoDocumento where id_tipoDocumento = '9' and estadoTipoDocumento_codigo = 'NUE') and id_subtipoDocumento_origen = " & str_subtipo & " and id_subtipoDocumento_destino  in (" & str_valorOtcliente & ")", "", "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
                ' The flujo from the chosen alquiler subtipo into that list gives the subtipo
                ' stored in str_valorPreliALQ; the last row wins.
                Dim dttFlujoALQ As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_subtipoDocumento_origen = " & str_alquilerselec & " and id_subtipoDocumento_destino  in ( " & strConfigOts & ") ", "", "id,flujoDocumento,id_subtipoDocumento_destino", web.f_str_empresaActual("doc_flujoDocumento"))
                For Each row As DataRow In dttFlujoALQ.Rows
                    str_subtipoDestino = row("id_subtipoDocumento_destino")
                Next
                str_valorPreliALQ = str_subtipoDestino
                ' When visible, the preliquidation chooser must hold a selection. A value of 0 is
                ' rejected only while chb_preliquidacion is checked and a preliquidation flujo
                ' exists from str_subtipo.
                If bus_subtipodocumentoPRE.Visible AndAlso (bus_subtipodocumentoPRE.ValorSeleccionado < 0 Or (bus_subtipodocumentoPRE.ValorSeleccionado = 0 And chb_preliquidacion.Checked And dttFlujoPreliquicliente.Rows.Count > 0)) Then
                    str_mensaje = str_mensaje & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "validarTipoFacturacionPRE")
                End If
            End If
        End If
        ' This assignment replaces any earlier messages when the TRM is empty, instead of adding
        ' to them.
        If PanelTRM.Visible Then
            If txt_trm.Text = "" Then
                str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "seleccionetrm")
            End If
        End If

        Return str_mensaje
    End Function
    Sub s_mostrarRQ()


    End Sub
    Sub s_cambiarEstadosOt()

    End Sub
    Sub s_cambiarEstadosItemOt()

    End Sub
    ''' <summary>
    ''' Habilita la creación de una nueva OT
    ''' </summary>
    Private Sub s_habilitarNuevaOT(p_bol_activo As Boolean)
        bus_tipoServicio.a_bol_deshabilitar = Not p_bol_activo
        bus_departamento.a_bol_deshabilitar = Not p_bol_activo
    End Sub
    ''' <summary>
    ''' verifica si la cotización a aceptar es creadora de OT
    ''' </summary>
    ''' <param name="p_cotizacion"></param>
    ''' <param name="p_str_eid"></param>
    ''' <returns></returns>
    Private Function f_bol_validarCrearOT(p_cotizacion As doc_documento_cotizacion, p_str_eid As String) As Boolean
        ' True when at least one flujo row leaves this subtipo in its current state towards a
        ' destination of id_tipoDocumento 2. A change of state can therefore change the answer.
        Return doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & p_cotizacion.a_int_id_subtipoDocumento & " AND id_estadoTipodocumento_origen=" & p_cotizacion.a_int_id_estadoTipoDocumento & " AND doc_subtipodocumento_destino_id_tipoDocumento=2", "", "id", p_str_eid).Rows.Count > 0
    End Function
    ''' <summary>
    ''' Verifica si la cotización es creadora de Alquiler
    ''' </summary>
    ''' <param name="p_cotizacion"></param>
    ''' <param name="p_str_eid"></param>
    ''' <returns></returns>
    Private Function f_bol_validarCreacionAlquiler(p_cotizacion As doc_documento_cotizacion, p_str_eid As String) As Boolean
        ' Same test as f_bol_validarCrearOT, but for destinations of id_tipodocumento 9.
        Return doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & p_cotizacion.a_int_id_subtipoDocumento & " AND id_estadoTipodocumento_origen=" & p_cotizacion.a_int_id_estadoTipoDocumento & " AND doc_subtipodocumento_destino_id_tipodocumento=9", "", "id", p_str_eid).Rows.Count > 0
    End Function
    Protected Sub drp_mesVencido_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_mesVencido.SelectedIndexChanged
        s_mostrarMesVencido()
    End Sub
    ''' <summary>
    ''' Shows the preliquidation option, checked, only for the third billing option (index 2, value
    ''' "0") together with an active flujo from str_subtipo's 'NUE' state of id_tipoDocumento '9'
    ''' into str_valorOtcliente. Both other paths hide and uncheck it. bus_subtipodocumentoPRE is
    ''' cleared first, so an earlier choice does not survive a billing change.
    ''' </summary>
    Sub s_mostrarMesVencido()
        bus_subtipodocumentoPRE.s_limpiar()
        ' str_subtipo and str_valorOtcliente are normally set by validarPreliqui when an alquiler
        ' option is picked, which is also what enables drp_mesVencido.
        Dim dtt_flujoPre As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id_estadoTipoDocumento_origen in (select id from doc_estadoTipoDocumento where id_tipoDocumento = '9' and estadoTipoDocumento_codigo = 'NUE') and id_subtipoDocumento_origen = " & str_subtipo & " and id_subtipoDocumento_destino  in (" & str_valorOtcliente & ")", , "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
        If drp_mesVencido.SelectedIndex = 2 Then
            If dtt_flujoPre.Rows.Count > 0 Then
                chb_preliquidacion.Checked = True
                chb_preliquidacion.Visible = True
                lbl_preliquidacion.Visible = True
                bus_subtipodocumentoPRE.Visible = True
            Else
                chb_preliquidacion.Checked = False
                chb_preliquidacion.Visible = False
                lbl_preliquidacion.Visible = False
                bus_subtipodocumentoPRE.Visible = False
            End If
        Else
            chb_preliquidacion.Checked = False
            chb_preliquidacion.Visible = False
            lbl_preliquidacion.Visible = False
            bus_subtipodocumentoPRE.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Marks the alquiler fields as required when an alquiler subtipo is chosen. Otherwise it
    ''' restores plain styling and hides the preliquidation option.
    ''' </summary>
    Sub s_camposObligatorios()
        If str_alquilerselec > 0 Then
            lbl_tipoAlquiler.CssClass = "lblobligatorio"
            lbl_fechaCompromiso.CssClass = "lblobligatorio"
            lbl_tipoFacturacion.CssClass = "lblobligatorio"
            lbl_preliquidacion.CssClass = "lblobligatorio"
        Else
            lbl_tipoAlquiler.CssClass = "lbl"
            lbl_fechaCompromiso.CssClass = "lbl"
            lbl_tipoFacturacion.CssClass = "lbl"
            lbl_preliquidacion.CssClass = "lbl"
            chb_preliquidacion.Checked = False
            chb_preliquidacion.Visible = False
            lbl_preliquidacion.Visible = False
            bus_subtipodocumentoPRE.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Prepares the preliquidation chooser for alquiler subtipo p_str_id. It records the id in
    ''' str_subtipo and reads the 'subtipoPreliquidacionCliente' list, defaulting to "0" when there
    ''' is no config row, into str_valorOtcliente. It then filters bus_subtipodocumentoPRE to flujos
    ''' from the alquiler subtipo into that list.
    ''' </summary>
    Private Function validarPreliqui(p_str_id As String) As Boolean
        str_subtipo = p_str_id
        Dim _bol_ As Boolean
        Dim str_valorPreliAlquiler As String = "0"

        Dim obj_documento As New doc_documento_cotizacion(a_int_idRegistro)
        bus_subtipodocumentoPRE.a_str_filtros = ""

        Dim dttSubCot As DataTable = gen_config.f_dttgen_configes("config = 'subtipoPreliquidacionCliente' and modulo = 'ots' and eid=" & web.f_str_empresaActual & "", "eid",
                                                                                                     "config, valor, descripcion",
                                                                                                    web.f_str_empresaActual)
        For Each row As DataRow In dttSubCot.Rows
            str_valorPreliAlquiler = row("valor")
        Next
        ' This flujo check uses str_alquilerselec, which the caller has just set to the same id as
        ' p_str_id.
        Dim dttFlujoPreliquicliente As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen = " & str_alquilerselec & " and id_subtipoDocumento_destino  in ( " & str_valorPreliAlquiler & ") ", "", "id,flujoDocumento", web.f_str_empresaActual("doc_flujoDocumento"))
        For Each obj_campo As DataRow In dttFlujoPreliquicliente.Rows
            Dim str_idFlujo As String = obj_campo("id")
        Next
        str_valorOtcliente = str_valorPreliAlquiler
        If dttFlujoPreliquicliente.Rows.Count > 0 Then
            ' The chooser's filter is set only when such a flujo exists; otherwise it keeps the
            ' empty filter set above.
            bus_subtipodocumentoPRE.a_str_filtros = "active = 1 and id_subtipoDocumento_destino in ( " & str_valorPreliAlquiler & ") and id_subtipoDocumento_origen=" & str_alquilerselec & ""
            If drp_mesVencido.SelectedIndex = 2 Then
                chb_preliquidacion.Checked = True
                chb_preliquidacion.Visible = True
                lbl_preliquidacion.Visible = True
                bus_subtipodocumentoPRE.Visible = True
            End If
        Else
            chb_preliquidacion.Checked = False
            chb_preliquidacion.Visible = False
            lbl_preliquidacion.Visible = False
            bus_subtipodocumentoPRE.Visible = False
        End If

        ' Run last, s_mostrarMesVencido re-checks visibility with the new str_subtipo and clears
        ' bus_subtipodocumentoPRE, so its result replaces the visibility set above.
        s_mostrarMesVencido()
        Return _bol_
    End Function
    ''' <summary>
    ''' Handles a new alquiler flujo choice. It warns when the configuration reports tarifas that
    ''' are not assigned, and enables billing-period selection for any option other than "0". It
    ''' then turns the flujo id into the alquiler subtipo in str_alquilerselec before refreshing
    ''' preliquidation and required styling.
    ''' </summary>
    Protected Sub drp_subtipodocumentoALQ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_subtipodocumentoALQ.SelectedIndexChanged
        'si no tiene tarifas del cliente en la cotizacion. 
        Dim existTARIF As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion
        Dim dtt_tarifas = existTARIF.f_dtt_tarifasNoasignadas(a_int_idRegistro, m_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia)
        If dtt_tarifas.Rows.Count > 0 Then
            lbl_validarTarifas.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "tarifasNoAsignadas")
            lbl_validarTarifas.CssClass = "lbl"
        End If
        ' Reset first, so a failed lookup cannot leave the previous alquiler subtipo in place.
        str_alquilerselec = ""
        drp_mesVencido.Enabled = True
        If drp_subtipodocumentoALQ.SelectedValue = 0 Then
            drp_mesVencido.Enabled = False
        End If
        Dim dttFlujoOT As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id = " & CInt(drp_subtipodocumentoALQ.SelectedValue) & " ", "", "id,id_subtipoDocumento_destino", web.f_str_empresaActual("doc_flujoDocumento"))
        Dim str_catalogoDestino As String = ""
        For Each row As DataRow In dttFlujoOT.Rows
            str_catalogoDestino = row("id_subtipoDocumento_destino")
        Next
        ' With no matching flujo row, 0 is stored as "0", which every > 0 check reads as no
        ' alquiler. Example: flujo 15 with destination 8 stores "8".
        If str_catalogoDestino = "" Then
            str_alquilerselec = 0
            s_camposObligatorios()
        Else
            str_alquilerselec = str_catalogoDestino
            validarPreliqui(str_alquilerselec)
            s_camposObligatorios()
        End If

    End Sub
    ''' <summary>
    ''' Replaces str_valorOtcliente with the destination subtipo of the chosen preliquidation flujo,
    ''' or "0" when none matches. From then on s_mostrarMesVencido filters on that single id.
    ''' </summary>
    Protected Sub bus_subtipodocumentoPRE_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipodocumentoPRE.seleccionar

        Dim dttFlujoOT As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id = " & bus_subtipodocumentoPRE.ValorSeleccionado & " ", "", "id,id_subtipoDocumento_destino", web.f_str_empresaActual("doc_flujoDocumento"))
        Dim str_catalogoDestino As String = ""

        For Each row As DataRow In dttFlujoOT.Rows
            str_catalogoDestino = row("id_subtipoDocumento_destino")
        Next
        If str_catalogoDestino = "" Then
            str_catalogoDestino = 0
            str_valorOtcliente = str_catalogoDestino
        Else
            str_valorOtcliente = str_catalogoDestino
        End If
    End Sub
    ''' <summary>
    ''' Records the chosen OT subtipo. It then points bus_subtipodocumentoRQ2 at 'GenREQ' flujos
    ''' that leave that subtipo in its initial state towards documents of id_tipoDocumento 3.
    ''' </summary>
    Protected Sub drp_subtipodocumentoOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_subtipodocumentoOT.SelectedIndexChanged
        str_Otselec = ""

        ' CInt followed by CStr normalises the value, so the placeholder becomes "0" and later > 0
        ' checks compare a number.
        str_Otselec = CStr(CInt(drp_subtipodocumentoOT.SelectedValue))
        Dim int_tipoDocumento As Integer = 3
        Dim int_estadoTipoDocumentoOT As Integer = samm_logica.Documento.f_int_estadoInicial(drp_subtipodocumentoOT.SelectedValue, web.f_str_empresaActual())
        bus_subtipodocumentoRQ2.a_str_filtros = "active = 1 and flujoDocumento_codigo = 'GenREQ' and id_subtipoDocumento_origen = " & CInt(drp_subtipodocumentoOT.SelectedValue) & " and doc_subtipoDocumento_destino_id_tipoDocumento = " & int_tipoDocumento & " and id_EstadoTipoDocumento_origen = " & int_estadoTipoDocumentoOT & ""
        bus_subtipodocumentoRQ2.s_enlazar()

        ' Provisional visibility only: camposObligatoriosOT runs next, and its s_mostrarCrearRQ_OT
        ' check decides whether the second requisicion is shown.
        If bus_subtipodocumentoRQ2.ValorSeleccionado >= 0 Then
            chb_requisicion2.Checked = True
            chb_requisicion2.Visible = True
            lbl_tipoRequisicion2.Visible = True
            bus_subtipodocumentoRQ2.Visible = True
        Else
            chb_requisicion2.Checked = False
            chb_requisicion2.Visible = False
            lbl_tipoRequisicion2.Visible = False
            bus_subtipodocumentoRQ2.Visible = False
        End If
        camposObligatoriosOT()
    End Sub
    ''' <summary>
    ''' The required styling of the OT fields follows str_Otselec. With no OT, the second
    ''' requisicion option is hidden and unchecked.
    ''' </summary>
    Sub camposObligatoriosOT()
        If str_Otselec > 0 Then
            lbl_tipoOt.CssClass = "lblobligatorio"
            lbl_tipoServicio.CssClass = "lblobligatorio"
            Label2.CssClass = "lblobligatorio"
            s_mostrarCrearRQ_OT()
        Else
            lbl_tipoOt.CssClass = "lbl"
            lbl_tipoServicio.CssClass = "lbl"
            Label2.CssClass = "lbl"
            chb_requisicion2.Checked = False
            chb_requisicion2.Visible = False
            lbl_tipoRequisicion2.Visible = False
            bus_subtipodocumentoRQ2.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Locks the new-OT inputs first, then reloads the requisicion options for the parent OT.
    ''' </summary>
    Protected Sub chb_otPadre_CheckedChanged(sender As Object, e As EventArgs) Handles chb_otPadre.CheckedChanged
        s_cambiarEstadoOT()
        s_permisosCrearRQ()
    End Sub
    ''' <summary>
    ''' When chb_otPadre is checked, it loads a doc_documento_ot for the current record id. It keeps
    ''' the 'GenREQ' flujos from that OT's subtipo and state in a_dtt_permsisosOT for validation. It
    ''' then filters bus_subtipodocumentoRQ2 to 'RQ' flujos from the cotizacion document's subtipo
    ''' in origin state 5. The RQ2 controls stay visible only if the chooser then reports a value of
    ''' 0 or more.
    ''' </summary>
    Sub s_permisosCrearRQ()
        If chb_otPadre.Checked Then
            Dim objOtPadre As New doc_documento_ot(a_int_idRegistro)
            Dim dttConsultaOT As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id = " & objOtPadre.a_int_id_documento & "", "", "id,doc_documento_ot_id_subtipoDocumento,doc_documento_ot_id_estadoTipoDocumento", web.f_str_empresaActual)
            Dim str_idSubtipo As String = ""
            Dim str_idestado As String = ""

            ' When several rows match, the last one supplies the subtipo and state.
            For Each row1 As DataRow In dttConsultaOT.Rows
                str_idSubtipo = row1("doc_documento_ot_id_subtipoDocumento")
                str_idestado = row1("doc_documento_ot_id_estadoTipoDocumento")
            Next

            Dim dttFlujo As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & str_idSubtipo & " and id_estadoTipoDocumento_origen = " & str_idestado & " and flujoDocumento_codigo = 'GenREQ' ", "", "", web.f_str_empresaActual("doc_flujoDocumento"))
            a_dtt_permsisosOT = dttFlujo
            chb_requisicion2.Checked = True
            chb_requisicion2.Visible = True
            lbl_tipoRequisicion2.Visible = True
            bus_subtipodocumentoRQ2.Visible = True
            lbl_tipoRequisicion2.CssClass = "lblobligatorio"
            Dim Doc As New doc_documento_cotizacion(a_int_idRegistro)
            Dim doccot As New doc_documento(Doc.a_int_id_documento)
            bus_subtipodocumentoRQ2.a_str_filtros = "active = 1 and id_subtipoDocumento_origen = " & doccot.a_int_id_subtipoDocumento & " and doc_subtipoDocumento_destino_subtipoDocumento_codigo = 'RQ' and id_EstadoTipoDocumento_origen = 5 "
            bus_subtipodocumentoRQ2.s_enlazar()

            If bus_subtipodocumentoRQ2.ValorSeleccionado >= 0 Then
                chb_requisicion2.Checked = True
                chb_requisicion2.Visible = True
                lbl_tipoRequisicion2.Visible = True
                bus_subtipodocumentoRQ2.Visible = True
                lbl_tipoRequisicion2.CssClass = "lblobligatorio"
            Else
                chb_requisicion2.Checked = False
                chb_requisicion2.Visible = False
                lbl_tipoRequisicion2.Visible = False
                bus_subtipodocumentoRQ2.Visible = False
                lbl_tipoRequisicion2.CssClass = "lbl"
            End If
        Else
            chb_requisicion2.Checked = False
            chb_requisicion2.Visible = False
            lbl_tipoRequisicion2.Visible = False
            bus_subtipodocumentoRQ2.Visible = False
            lbl_tipoRequisicion2.CssClass = "lblobligatorio"
        End If
    End Sub
    ''' <summary>
    ''' A parent OT takes the place of the new-OT choices. The subtipo, service type, department and
    ''' in-workshop inputs are disabled while chb_otPadre is checked and re-enabled when it is
    ''' cleared.
    ''' </summary>
    Sub s_cambiarEstadoOT()
        If chb_otPadre.Checked Then
            drp_subtipodocumentoOT.Enabled = False
            bus_tipoServicio.a_bol_deshabilitar = True
            bus_departamento.a_bol_deshabilitar = True
            rbl_entaller.Enabled = False
        Else
            drp_subtipodocumentoOT.Enabled = True
            rbl_entaller.Enabled = True
            bus_tipoServicio.a_bol_deshabilitar = False
            bus_departamento.a_bol_deshabilitar = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the RQ chooser and may add a browser confirm to bti_aceptar. The confirm is added
    ''' when the cotizacion has no items, or when none of its items' catalog subtipos belongs to a
    ''' tipoCatalogo that affects inventory. The onclick attribute is cleared first, so an earlier
    ''' confirm never lingers.
    ''' </summary>
    Protected Sub chb_requisicion_CheckedChanged(sender As Object, e As EventArgs) Handles chb_requisicion.CheckedChanged
        bti_aceptar.Attributes("onclick") = ""
        If chb_requisicion.Checked Then
            Dim str_confirmar As String = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccionITEMS") & "')){return false;};"
            lbl_tipoRequisicion.CssClass = "lblobligatorio"
            bus_subtipodocumentoRQ.a_bol_deshabilitar = False
            Dim dttItems As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento = " & a_int_idRegistro, "", "id,cat_catalogo_id_subtipocatalogo", web.f_str_empresaActual("doc_itemDocumento"))
            If dttItems.Rows.Count = 0 Then
                bti_aceptar.Attributes("onclick") = str_confirmar
            Else
                Dim dttSubtipo = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("cat_tipoCatalogo_afectaInventario=1", "", "id", web.f_str_empresaActual())
                If dttSubtipo.Rows.Count > 0 Then
                    Dim str_subtipoVentaAdmin As String = samm_logica.Miscelanea.f_str_campoToComas(dttSubtipo, "id", ",")
                    ' DataTable.Select filters the loaded items in memory. Example: inventory
                    ' subtipos "3,5" and items of subtipos 8 and 9 give no match, so the confirm
                    ' is added.
                    If str_subtipoVentaAdmin.Length > 0 AndAlso dttItems.Select("cat_catalogo_id_subtipocatalogo in (" & str_subtipoVentaAdmin & ")").Length = 0 Then
                        bti_aceptar.Attributes("onclick") = str_confirmar
                    End If
                End If
            End If
        Else
            ' Unchecking returns the label to plain styling and disables the chooser, without
            ' touching the onclick cleared above.
            lbl_tipoRequisicion.CssClass = "lbl"
            bus_subtipodocumentoRQ.a_bol_deshabilitar = True
        End If
    End Sub
    ''' <summary>
    ''' The chooser's value is a flujo id; validarRQ turns it into the destination subtipo stored in
    ''' a_bol_RQseleccionado.
    ''' </summary>
    Protected Sub bus_subtipodocumentoRQ_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipodocumentoRQ.seleccionar
        Dim str_idsubtiposRQ As String = CStr(bus_subtipodocumentoRQ.ValorSeleccionado)
        validarRQ(str_idsubtiposRQ)
    End Sub
    Private Function validarRQ(p_str_id As String) As Boolean
        Dim str_subtipoRQ As String = ""

        ' The last matching row wins; no row leaves a_bol_RQseleccionado empty.
        Dim dttFlujoRQ As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("active = 1 and id = ( " & p_str_id & " ) ", , "id,id_subtipoDocumento_destino", web.f_str_empresaActual("doc_flujoDocumento"))
        For Each obj_campo As DataRow In dttFlujoRQ.Rows
            str_subtipoRQ = (obj_campo("id_subtipoDocumento_destino"))
        Next
        a_bol_RQseleccionado = str_subtipoRQ
    End Function
    ''' <summary>
    ''' Unchecking disables the second requisicion chooser and drops its required styling; checking
    ''' restores both.
    ''' </summary>
    Protected Sub chb_requisicion2_CheckedChanged(sender As Object, e As EventArgs) Handles chb_requisicion2.CheckedChanged
        If Not chb_requisicion2.Checked Then
            lbl_tipoRequisicion2.CssClass = "lbl"
            bus_subtipodocumentoRQ2.a_bol_deshabilitar = True
        Else
            lbl_tipoRequisicion2.CssClass = "lblobligatorio"
            bus_subtipodocumentoRQ2.a_bol_deshabilitar = False
        End If
    End Sub
    Protected Sub chb_preliquidacion_CheckedChanged(sender As Object, e As EventArgs) Handles chb_preliquidacion.CheckedChanged
        If chb_preliquidacion.Checked Then
            lbl_preliquidacion.CssClass = "lblobligatorio"
        Else
            lbl_preliquidacion.CssClass = "lbl"
        End If
    End Sub
    ''' <summary>
    ''' Crea las variables logicas para realizar un servicio de OT
    ''' </summary>
    Private Sub s_crearDatos()
        ' The cotizacion snapshot is stored here once and later passed to f_str_crearAlquiler.
        m_obj_cotizacion = New doc_documento_cotizacion(a_int_idRegistro, m_int_usuarioActual)

        ' Maps the cotizacion's priority to the priority with the same code among those of
        ' id_tipoDocumento 9. Example: priority 3, whose code also exists there as id 11, gives
        ' 11; when no such code exists, the cotizacion's own id 3 is kept.
        Dim obj_proridad As New doc_prioridadDocumento(m_obj_cotizacion.a_int_id_prioridadDocumento, m_int_usuarioActual)
        Dim dtt_prioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo = '" & obj_proridad.a_str_prioridadDocumento_codigo & "' and active =  1 and id_tipoDocumento  = 9", "", "id", web.f_str_empresaActual)
        If dtt_prioridad.Rows.Count > 0 Then
            m_int_prioridad = dtt_prioridad.Rows(0)("id").ToString
        Else
            m_int_prioridad = m_obj_cotizacion.a_int_id_prioridadDocumento
        End If
    End Sub
End Class
End Namespace
