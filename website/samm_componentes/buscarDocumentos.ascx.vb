' A web user control lists documents matching a subtype, state, date-range and client filter in a
' pageable grid and lets the user tick documents across pages. s_enlazar sets up the controls on
' first load; the accept button, the subtype picker, paging and the page-size list all re-run
' s_efectuarFiltroenTabla, which gets its rows from f_dtt_resulados and the filter string from
' f_str_filtro. Building the filter also rebinds the state picker through f_str_filtroEstados and
' toggles the link and label visibility. Ticked ids build up in ViewState as a comma list, and
' s_siguienteTab raises seleccionar with that list plus the state id.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_buscarDocumentos
    Inherits Componente


#Region "Atributos"

#Region "Estaticos"

#Region "Protegidos"
    ''' <summary>
    ''' Page size shown in the first numeric option of drpnum, kept in ViewState across postbacks;
    ''' while unset, the Nothing entry converts to 0 for this Integer property.
    ''' </summary>
    Private Property m_int_paginacionActual() As Integer
        Get
            Return ViewState("m_int_paginacionActual")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_paginacionActual") = value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated ids of the documents ticked so far, e.g. "4,12,30", built up across grid
    ''' pages in ViewState; s_siguienteTab appends "|" and the state id just before raising
    ''' seleccionar.
    ''' </summary>
    Private Property m_str_idDocumentos() As String
        Get
            Return ViewState("m_str_idDocumentos")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idDocumentos") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the id of the state with code "CER" for the chosen document type, set in
    ''' f_str_filtroEstados outside the mass state-change page and sent after the "|" in the
    ''' seleccionar payload.
    ''' </summary>
    Public Property a_int_idEstado() As Integer
        Get
            Return ViewState("a_int_idEstado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEstado") = value
        End Set
    End Property


#End Region
#Region "Publicos"
#End Region

#End Region
#End Region

#Region "Propiedades"

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Raised by s_siguienteTab with a CommandEventArgs whose command name is "siguiente" and whose
    ''' argument is the id list and state id.
    ''' </summary>
    Public Event seleccionar As EventHandler

#End Region

#Region "Metodos"

    '''****************************************************************************************************
    ''' "s_enlazar": Metodo usado para enlazar el componente.
    ''' <date>versión inicial </date> 
    ''' <modified: date="28/07/2010">Descripción Modificacion</modified>
    '''****************************************************************************************************
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        ' The base binding runs first, then the control adapts itself when hosted on the mass
        ' state-change page.
        MyBase.s_enlazar(p_id)
        ' On that page a state must be chosen and the grid stays hidden until the accept button is
        ' pressed.
        If Page.ToString.Equals("ASP.forms_doc_cambioestadomasivodocumentos_aspx") Then
            Me.bus_estados.a_bln_obligatorio = True
            Me.grd_ot.Visible = False

        End If
        ' Labels, the page-size list and the first grid load happen only on the initial request,
        ' so postbacks keep the user's choices.
        If Not IsPostBack Then
            s_inicializarControles()
            s_efectuarFiltroenTabla()
        End If

        ' Every call to s_enlazar drops any selection built up earlier.
        m_str_idDocumentos = ""

    End Sub


    '''****************************************************************************************************
    ''' "s_inicializarControles": Metodo usado para inicializar los controles
    ''' <date> </date> 
    ''' <modified: date="13/03/2009">Descripción Modificacion</modified>
    '''****************************************************************************************************
    Private Sub s_inicializarControles()
        Me.lbl_subtipo_documento.Text = Resources.res_metadata.doc_evaluacion_id_subtipodocumento
        Me.lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        Me.lbl_fechaSugerida_fh.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        Me.lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        Me.lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        Me.lbl_fecha_fh_busA.Text = Resources.res_controles.a
        Me.lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaSugerida_fh_busA.Text = Resources.res_controles.a
        Me.lbl_fechaSugerida_fh_busDesde.Text = Resources.res_controles.desde
        Me.chb_seleccionarTODO.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        hyp_OT.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "cierreMasivoOT")
        lbl_cerrarCotizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "noAprobarCotizacionesMasivamente")

        ' Defaults to the mass OT closing page and hidden; f_str_filtro points it elsewhere on the
        ' mass state-change page and f_str_filtroEstados shows it for document type 2.
        hyp_OT.NavigateUrl = "../../forms/doc/cierreMasivoOt.aspx?"
        hyp_OT.Visible = False
        lbl_cerrarCotizacion.Visible = False

        ' Changing the subtype search text runs the client function deshabilitarBoton with the
        ' textbox and accept-button client ids, and the returned false stops further handling of
        ' the event.
        DirectCast(bus_subtipo_documento.FindControl("txt_busqueda"), TextBox).Attributes("onchange") = _
                        "javascript:deshabilitarBoton('" + DirectCast(bus_subtipo_documento.FindControl("txt_busqueda"), TextBox).ClientID + "','" + Me.bti_aceptar.ClientID + "'); return false;"


        ' Zero means no page size was stored yet, so the grid's own PageSize is used; with
        ' PageSize 10 the options become the "ver" entry (-1), 10, 50, 100 and 500.
        If m_int_paginacionActual <= 0 Then
            m_int_paginacionActual = Me.grd_ot.PageSize
        End If
        Me.drpnum.Items.Clear()
        ' The "-1" entry falls through both branches of drpnum_SelectedIndexChanged, so picking it
        ' only re-filters without touching paging.
        Me.drpnum.Items.Add(New ListItem(Resources.res_etiquetas.ver, "-1"))
        Me.drpnum.Items.Add(New ListItem(CStr(m_int_paginacionActual), CStr(m_int_paginacionActual)))
        Me.drpnum.Items.Add(New ListItem("50", "50"))
        Me.drpnum.Items.Add(New ListItem("100", "100"))
        Me.drpnum.Items.Add(New ListItem("500", "500"))



    End Sub


    ''' <summary>
    ''' Builds the state part of the document filter and, as a side effect, rebinds bus_estados to
    ''' the states the user may pick. Returns "1=2" when no subtype is chosen or on the mass
    ''' state-change page, "id in (...)" with the allowed state ids, or "" when no state is allowed.
    ''' </summary>
    Private Function f_str_filtroEstados() As String
        Dim int_subtipo As Integer
        Dim dtt_validaciones As DataTable
        If Not bus_subtipo_documento.ValorSeleccionado <= 0 Then
            ' Maps the chosen subtype to its document type through a lookup by id; the lookup is
            ' expected to return at least one row.
            int_subtipo = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id=" & bus_subtipo_documento.ValorSeleccionado, "", "id_tipoDocumento", web.f_str_empresaActual).Rows(0).Item("id_tipoDocumento")

            If Page.ToString.Equals("ASP.forms_doc_cambioestadomasivodocumentos_aspx") Then
                dtt_validaciones = samm_logica.Documento.f_dtt_estadosDocumentoActual(Me.a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), web.f_str_rolActual)
                ' On the mass state-change page the picker offers every state of the type except
                ' codes CAN and CER; the "1=2" returned is discarded by f_str_filtro on that page.
                bus_estados.a_str_filtros = "id_tipoDocumento=" & int_subtipo & "and Not( estadotipodocumento_codigo= 'CAN' or estadotipodocumento_codigo= 'CER')"
                bus_estados.s_enlazar()
                Return "1=2"

            Else

                ' Document type 2 is the only type that shows the mass OT link.
                If int_subtipo = 2 Then
                    hyp_OT.Visible = True
                Else
                    hyp_OT.Visible = False

                End If

                If int_subtipo = 4 Then

                    ' Finds the id of the "CER" state for this type and then asks for the states
                    ' from which the current user may move documents into it.
                    a_int_idEstado = samm_logica.Documento.f_int_estadoDocumento("CER", int_subtipo, web.f_str_empresaActual("doc_estadoTipoDocumento"))
                    dtt_validaciones = samm_logica.Documento.f_dtt_estadosDisponiblesParaCerrar(a_int_idEstado, web.f_int_usuarioActual, web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"))

                Else
                    a_int_idEstado = samm_logica.Documento.f_int_estadoDocumento("CER", int_subtipo, web.f_str_empresaActual("doc_estadoTipoDocumento"))
                    dtt_validaciones = samm_logica.Documento.f_dtt_estadosDisponiblesParaCerrar(a_int_idEstado, web.f_int_usuarioActual, web.f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"))

                End If
                'Actualiza el combo con los estados que  puede.

                If dtt_validaciones.Rows.Count > 0 Then
                    ' The id column becomes a comma list, so ids 3 and 7 give "id in (3,7)"; the
                    ' same text filters the picker and is returned, and f_str_filtro later strips
                    ' its first six characters.
                    bus_estados.a_str_filtros = "id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_validaciones, "id", ",") & ")"
                    bus_estados.s_enlazar()
                    Return "id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_validaciones, "id", ",") & ")"

                Else
                    ' With no allowed states the picker is unfiltered, and the empty return makes
                    ' f_str_filtro add "and 1=2" so no documents are listed.
                    bus_estados.a_str_filtros = ""
                    bus_estados.s_enlazar()
                    Return ""
                End If
            End If
        Else
            Return "1=2"
        End If
    End Function

#Region "Eventos"
    ''' <summary>
    ''' On the mass state-change page the grid first becomes visible here, after the user has
    ''' confirmed the criteria.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        If Page.ToString.Equals("ASP.forms_doc_cambioestadomasivodocumentos_aspx") Then
            Me.grd_ot.Visible = True

        End If
        s_efectuarFiltroenTabla()


    End Sub
    ''' <summary>
    ''' Moves to the next step with the documents ticked so far.
    ''' </summary>
    Protected Sub bti_siguiente_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_siguiente.Click
        s_siguienteTab()


    End Sub
#End Region

#Region "Manejo de la información que se carga"
    ''' <summary>
    ''' Reloads the grid only when a subtype is chosen; otherwise the grid keeps whatever it showed
    ''' before.
    ''' </summary>
    Private Sub s_efectuarFiltroenTabla()
        Dim dtt_datos As DataTable
        If Not bus_subtipo_documento.ValorSeleccionado <= 0 Then
            dtt_datos = f_dtt_resulados()

            'Se enlaza los datos con la tabla
            Me.grd_ot.DataSource = dtt_datos
            ' Binding resets the checkboxes, so the stored selection is reapplied further down.
            Me.grd_ot.DataBind()


            If dtt_datos.Rows.Count > 0 Then
                ' The header checkbox's onclick gets the grid client id and the row count of the
                ' current page; the row count check keeps this away from an empty grid, which may
                ' render no header row.
                DirectCast(grd_ot.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodoEquipo(this," & grd_ot.ClientID & "," & grd_ot.Rows.Count & ");"

            End If


            ' Ticks rows of the current page whose id is in the stored list, so selections survive
            ' paging and re-filtering.
            s_enlazarSeleccionados()

        End If

    End Sub

    ''' <summary>
    ''' Queries documents with the filter from f_str_filtro and writes the result count to
    ''' lbl_numeroREG; each call also reruns the filter's side effects on the state picker and on
    ''' link and label visibility.
    ''' </summary>
    Public Function f_dtt_resulados() As DataTable


        Dim dtt_datos As DataTable = doc_documento.f_dttdoc_documentos(f_str_filtro(), "", "id,prefijo,documento_numero,fecha_fh,doc_subtipoDocumento_id_tipoDocumento as id_tipoDocumento,documento", web.f_str_empresaActual("doc_documento"))
        Dim int_numeroResultados As Integer = 0
        If dtt_datos.Rows.Count > 0 Then
            ' The count covers all matching rows, not only the visible page, e.g. "...:37" for 37
            ' documents.
            int_numeroResultados = dtt_datos.Compute("count(id)", "1=1")
        End If
        Me.lbl_numeroREG.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & int_numeroResultados

        Return dtt_datos
    End Function

    '''*****************************************************************************************************
    ''' "s_enlazarSeleccionados": Metodo usado para enlazar los seleccionados 
    ''' <returns></returns> 
    ''' <date>24/09/2014</date> 
    '''*****************************************************************************************************
    Private Sub s_enlazarSeleccionados()
        ' In VB a string compared with Nothing through <> treats Nothing as "", so both an unset
        ' and an empty list skip the loop.
        If m_str_idDocumentos <> Nothing Then
            For Each fila As GridViewRow In Me.grd_ot.Rows
                Dim chb_seleccionar As CheckBox = fila.FindControl("chb_seleccionar")
                Dim lbl_id As Label = fila.FindControl("lbl_id")
                ' Matching is exact text equality between each stored id and the row's id label.
                For Each l_seleccionado As String In m_str_idDocumentos.Split(",")
                    If l_seleccionado = lbl_id.Text Then chb_seleccionar.Checked = True
                Next
            Next
        End If
    End Sub

    '''*****************************************************************************************************
    ''' "f_str_filtro": Metodo usado para construir el filtro de los documentos
    ''' <returns></returns> 
    ''' <date>18/12/2008</date> 
    '''*****************************************************************************************************
    Private Function f_str_filtro() As String

        ' Starting from "1=1" lets every condition be appended with a leading " and".
        Dim l_str_filtro = "1=1", l_str_estados As String = ""
        ' Loads the chosen subtype so its document type decides which branch builds the filter.
        Dim dtr_evaluacion As New doc_subtipoDocumento(bus_subtipo_documento.ValorSeleccionado, -1)
        'Busqueda de tipos de documentos 

        If Page.ToString.Equals("ASP.forms_doc_cambioestadomasivodocumentos_aspx") Then
            ' The return value is ignored here; the call only rebinds the state picker, and the
            ' link is pointed at the mass state-change page for OTs.
            f_str_filtroEstados()  ' cargar combo estados en transicion
            hyp_OT.NavigateUrl = "../../forms/doc/cambiarestadoMasivoOt.aspx?"

            If bus_subtipo_documento.ValorSeleccionado > 0 Then l_str_filtro += " and [id_subtipoDocumento] =" & bus_subtipo_documento.ValorSeleccionado

            If bus_estados.ValorSeleccionado > 0 Then l_str_filtro += " and [id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado

            ' Date bounds are inclusive and added only when the date box has text, formatted by
            ' Quavavan.f_str_fechaBD_hora.
            If Not fec_fecha_fh.Texto = "" Then l_str_filtro &= " and [fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(Me.fec_fecha_fh.FechaSeleccionada)
            If Not fec_fecha_fh_bus.Texto = "" Then l_str_filtro &= " and [fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(Me.fec_fecha_fh_bus.FechaSeleccionada)

            If Not fec_fechaSugerida_fh.Texto = "" Then l_str_filtro &= " and [fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(Me.fec_fechaSugerida_fh.FechaSeleccionada)
            If Not fec_fechaSugerida_fh_bus.Texto = "" Then l_str_filtro &= " and [fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(Me.fec_fechaSugerida_fh_bus.FechaSeleccionada)

            If Me.bus_tercero_cliente.ValorSeleccionado > 0 Then l_str_filtro += " and [id_tercero_cliente] =" & Me.bus_tercero_cliente.ValorSeleccionado

            Return l_str_filtro
        ElseIf dtr_evaluacion.a_int_id_tipoDocumento = 2 Or (dtr_evaluacion.a_int_id_tipoDocumento = 4 And Not samm_logica.Documento.f_bol_esPreliquidacion(dtr_evaluacion, web.f_str_empresaActual("gen_config"))) Then
            'si es Ot Automaticamente cierra la documentacion
            'si es cotización automáticamente se  deben Aprobar (se debe bloquear el campo en estados visibles)
            If dtr_evaluacion.a_int_id_tipoDocumento = 4 Then lbl_cerrarCotizacion.Visible = True
            ' For type 2, or type 4 when it is not a preliquidation, nothing is listed; type 4
            ' also shows the label about not approving quotations in bulk.
            Return "1=2"
        Else
            lbl_cerrarCotizacion.Visible = False
            ' The state list also rebinds the picker, so the picker and the filter always use the
            ' same allowed states.
            l_str_estados = f_str_filtroEstados()  ' cargar combo estados en transicion

            ' No subtype chosen, so no documents.
            If l_str_estados = "1=2" Then
                Return "1=2"
            Else


                If l_str_estados <> "" Then
                    ' Substring(6) removes "id in ", so "id in (3,7)" becomes "1=1 and
                    ' [id_estadoTipoDocumento] in (3,7)".
                    l_str_filtro += " and [id_estadoTipoDocumento] in " & l_str_estados.Substring(6)

                Else
                    ' An empty allowed-state list forces an empty result instead of listing
                    ' documents in any state.
                    l_str_filtro += " and 1=2"
                End If

                If bus_subtipo_documento.ValorSeleccionado > 0 Then l_str_filtro += " and [id_subtipoDocumento] =" & bus_subtipo_documento.ValorSeleccionado
                ' A state chosen in the picker narrows the allowed list further.
                If bus_estados.ValorSeleccionado > 0 Then l_str_filtro += " and [id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado

                If Not fec_fecha_fh.Texto = "" Then l_str_filtro &= " and [fecha_fh] >= " & Quavavan.f_str_fechaBD_hora(Me.fec_fecha_fh.FechaSeleccionada)
                If Not fec_fecha_fh_bus.Texto = "" Then l_str_filtro &= " and [fecha_fh] <= " & Quavavan.f_str_fechaBD_hora(Me.fec_fecha_fh_bus.FechaSeleccionada)

                If Not fec_fechaSugerida_fh.Texto = "" Then l_str_filtro &= " and [fechaSugerida_fh] >= " & Quavavan.f_str_fechaBD_hora(Me.fec_fechaSugerida_fh.FechaSeleccionada)
                If Not fec_fechaSugerida_fh_bus.Texto = "" Then l_str_filtro &= " and [fechaSugerida_fh] <= " & Quavavan.f_str_fechaBD_hora(Me.fec_fechaSugerida_fh_bus.FechaSeleccionada)

                If Me.bus_tercero_cliente.ValorSeleccionado > 0 Then l_str_filtro += " and [id_tercero_cliente] =" & Me.bus_tercero_cliente.ValorSeleccionado

                ' A typical result is "1=1 and [id_estadoTipoDocumento] in (3,7) and
                ' [id_subtipoDocumento] =5".
                Return l_str_filtro
            End If
        End If

    End Function

    '''***************************************************************************************************
    ''' "grd_ot_PageIndexChanging": Metodo usado para seleccionar la página del grid que se este visualizando
    '''***************************************************************************************************
    Protected Sub grd_ot_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_ot.PageIndexChanging
        'actualiza todo lo que hay que actualizar
        Me.grd_ot.PageIndex = e.NewPageIndex
        'Para actualizar los que estan seleccionados y los que han sido deellecionados.
        s_actualizarDocumentosSeleccionados()
        'filtra, actualiza y enlaza
        s_efectuarFiltroenTabla()
    End Sub

    Private Sub s_actualizarDocumentosDeseleccionados()

        'obtener los líquidados que de describen en el filtro
        Dim l_str_deseleccionados As String, l_nvo_str_idDocumentos As String = ""
        l_str_deseleccionados = f_str_DocumentosSeleccionados(True)

        If l_str_deseleccionados <> "" And Not Me.chb_seleccionarTODO.Checked Then
            'buscar los deseleccionados en los que se han liquidado en páginas anteriores
            For Each registroPagActual As String In l_str_deseleccionados.Split(",")
                Dim inc As Boolean = False

                'si el registro actual se encuentra entre los deseleccionados, deseleccionarlo de la lista y volver a setear la lista
                If m_str_idDocumentos.StartsWith(registroPagActual + ",") OrElse m_str_idDocumentos.EndsWith("," + registroPagActual) OrElse m_str_idDocumentos.Contains("," + registroPagActual + ",") Then
                    inc = True
                End If

                If inc Then
                    For Each registroNoSeleccionado As String In m_str_idDocumentos.Split(",")
                        If registroPagActual <> registroNoSeleccionado Then
                            l_nvo_str_idDocumentos += "," + registroNoSeleccionado
                        End If
                    Next
                    If l_nvo_str_idDocumentos <> "" Then m_str_idDocumentos = l_nvo_str_idDocumentos.Substring(1)
                End If
            Next



        End If

    End Sub

    ''' <summary>
    ''' Adds the ids ticked on the current page, or every matching id when select-all is ticked, to
    ''' the stored list.
    ''' </summary>
    Private Sub s_actualizarDocumentosSeleccionados()

        'obtener los líquidados que de describen en el filtro
        Dim l_str_seleccionados As String
        l_str_seleccionados = f_str_DocumentosSeleccionados(True)

        If l_str_seleccionados <> "" Then

            For Each registroPagActual As String In l_str_seleccionados.Split(",")
                Dim inc As Boolean = False

                'si el registro actual ya está en la lista, no se agrega
                If m_str_idDocumentos.StartsWith(registroPagActual + ",") OrElse m_str_idDocumentos.EndsWith("," + registroPagActual) OrElse m_str_idDocumentos.Contains("," + registroPagActual + ",") Then
                    inc = True
                End If

                'si el registro no está en la lista, se incluye
                If inc = False Then
                    ' The first id goes in without a leading comma so the list stays "a,b,c".
                    If m_str_idDocumentos = "" Then
                        m_str_idDocumentos = registroPagActual
                    Else
                        m_str_idDocumentos = m_str_idDocumentos + "," + registroPagActual
                    End If
                End If
            Next

        End If

    End Sub



    ''' <summary>
    ''' Finalises the selection and hands it to the hosting page.
    ''' </summary>
    Private Sub s_siguienteTab()
        'recalcular los elementos seleccionados
        'obtener los liquidados que se describen en el filtro
        If m_str_idDocumentos Is Nothing Then m_str_idDocumentos = ""
        ' The Nothing guard above is needed because the merge calls string methods on the stored
        ' list.
        s_actualizarDocumentosSeleccionados()
        ' The payload becomes e.g. "4,12,30|9", with the state id after the "|".
        m_str_idDocumentos = m_str_idDocumentos & "|" & a_int_idEstado
        RaiseEvent seleccionar(Me, New CommandEventArgs("siguiente", m_str_idDocumentos))


    End Sub


    '''*****************************************************************************************************
    ''' "f_str_DocumentosSeleccionados": Metodo usado para devolver los seleccionados en su listado actual
    ''' </summary> 
    ''' <returns></returns> 
    ''' <date> 02/11/2011  </date> 
    '''*****************************************************************************************************
    Private Function f_str_DocumentosSeleccionados(ByVal p_bol_seleccionados As Boolean) As String
        ' Collects ids as ",a,b" and drops the leading comma at the end; p_bol_seleccionados picks
        ' ticked rows when True and unticked rows when False.
        Dim l_str_idEquipo_ult As String = "", chb_seleccionar As CheckBox
        Dim lbl_id As Label

        If Me.chb_seleccionarTODO.Checked AndAlso p_bol_seleccionados Then

            Dim dtt_equipos As DataTable
            ' With select-all ticked the ids come from a fresh query across every page, not only
            ' from the rows currently in the grid.
            dtt_equipos = f_dtt_resulados()
            For Each dtr_eq As DataRow In dtt_equipos.Rows
                l_str_idEquipo_ult = l_str_idEquipo_ult & "," & dtr_eq("id")
            Next

        Else

            For Each dtr_fila As GridViewRow In Me.grd_ot.Rows
                chb_seleccionar = dtr_fila.FindControl("chb_seleccionar")
                lbl_id = dtr_fila.FindControl("lbl_id")

                If p_bol_seleccionados Then
                    If chb_seleccionar.Checked Then
                        l_str_idEquipo_ult = l_str_idEquipo_ult & "," & lbl_id.Text
                    End If
                Else
                    If chb_seleccionar.Checked = False Then
                        l_str_idEquipo_ult = l_str_idEquipo_ult & "," & lbl_id.Text
                    End If
                End If
            Next
        End If

        If l_str_idEquipo_ult = "" Then
            Return ""
        Else
            ' E.g. ",4,12" is returned as "4,12"; no matches gives "".
            Return (l_str_idEquipo_ult.Substring(1))
        End If
    End Function


    ''' <summary>
    ''' Picking a subtype reloads the grid at once, which also rebinds the state picker for that
    ''' subtype.
    ''' </summary>
    Protected Sub bus_subtipo_documento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_subtipo_documento.seleccionar
        s_efectuarFiltroenTabla()

    End Sub


#End Region

#End Region

    Protected Sub drpnum_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpnum.SelectedIndexChanged
        ' The string value is converted to a number for the comparison, so "50" enables paging
        ' with 50 rows per page.
        If Me.drpnum.SelectedValue > 0 Then
            Me.grd_ot.PageSize = Me.drpnum.SelectedValue
            Me.grd_ot.AllowPaging = True

        ElseIf Me.drpnum.SelectedValue = 0 Then

            Me.grd_ot.AllowPaging = False
        End If
        ' The grid is reloaded so the new page size takes effect.
        s_efectuarFiltroenTabla()
    End Sub

End Class
End Namespace
