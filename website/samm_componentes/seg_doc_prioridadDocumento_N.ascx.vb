' Edits, displays or searches document priority records: name, code, document type, priority
' strategy, response time and order. On the first request it fills the labels from resources,
' presets the document type from the query string and binds an existing record. Binding also sets
' the form state: edicion for an editable record the user may edit, consulta otherwise. The save
' button either saves the record and asks the parent grid to refresh, or, in busqueda state,
' builds a SQL filter string and hands it to the grid. s_cambiarEstadoControles adjusts CSS
' classes, required flags and the extra response-time box to the current a_enu_estadoFormulario,
' and the help checkbox adds or removes client-side help bubbles.
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
    Partial Public Class controles_seg_doc_prioridadDocumento_N
        Inherits samm_web.formularioASCX

#Region "Atributos"
        ''' <summary>
        ''' Set in s_enlazar from Aplicacion.f_bol_registroEditable for the bound record's uid. When
        ''' False, the lookups show auxiliary description text instead of a selected id, and the
        ''' form is forced into consulta.
        ''' </summary>
        Private m_bol_registroEditable As Boolean
#End Region

        ''' <summary>
        ''' Metodo que sirve de inicio
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs only on the first request, so posted values and view state are not overwritten
            ' by the resource texts and the bound record on later postbacks.
            If Not IsPostBack Then
                s_inicializarControles()
            End If
        End Sub

        ''' <summary>
        ''' ejecuta al dar click en boton
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click


            ' In edicion the record is saved and then the parent is told to refresh with
            ' "guardarRegistro". s_guardarFormulario throws when the data layer reports an error,
            ' so no refresh event is raised then. In consulta state the click does nothing.
            If (Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion) Then
                Me.s_guardarFormulario()
                'actualizamos la grilla
                Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then

                ' In busqueda the command argument carries the filter text from
                ' f_str_obtenerFiltro, for example "1=1 and [id_tipoDocumento] =4".
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            End If
        End Sub

        ''' <summary>
        ''' Muestra u oculta los controles del formularios les muestra los tooltipAyuda
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

            ' Checking adds the help handlers and unchecking removes them; the change only applies
            ' to controls rendered after this postback.
            If chb_ayudaCampo.Checked Then
                Me.establecerToolTipAyuda()
            Else
                Me.quitarToolTipAyuda()
            End If
        End Sub

        ''' <summary>
        ''' Establece el contenido de los labels y tooltips
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub s_inicializarControles()

            lbl_prioridadDocumento.Text = Resources.res_metadata.doc_prioridaddocumento_prioridaddocumento

            lbl_prioridadDocumento_codigo.Text = Resources.res_metadata.doc_prioridaddocumento_prioridaddocumento_codigo

            lbl_id_tipoDocumento.Text = Resources.res_metadata.doc_prioridaddocumento_id_tipodocumento

            ' The order label reads a shared functionality resource rather than a metadata entry
            ' for this table.
            lbl_orden.Text = Resources.res_campoAyuda.gui_funcionalidad_orden

            lbl_tiempoRespuesta.Text = Resources.res_metadata.doc_prioridaddocumento_tiemporespuesta

            lbl_id_estrategiaPrioridad.Text = Resources.res_metadata.doc_prioridaddocumento_id_estrategiaprioridad

            Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

            ' A "tid" value locks the document type lookup to that single id, selects it and makes
            ' it required; for example tid=7 gives the filter "id=7". CInt throws if tid is not
            ' numeric.
            If Request.QueryString("tid") <> "" Then
                bus_tipoDocumento.a_str_filtros = "id=" & CInt(Request.QueryString("tid"))
                bus_tipoDocumento.ValorSeleccionado = CInt(Request.QueryString("tid"))
                bus_tipoDocumento.a_bln_obligatorio = True
            End If

            ' An "id" value loads that record; s_enlazar ignores ids of zero or less, so id=0
            ' leaves an empty form.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End Sub

        ''' <summary>
        ''' Cambia el estado de los controles dependiendo del estado actual del formulario
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            ' The base class runs first; each block below then overrides classes and flags for its
            ' own state.
            MyBase.s_cambiarEstadoControles()

            ' Read-only state: the range controls are hidden, both lookups stop being required,
            ' and the "_blo" classes are applied.
            If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then

                Me.s_ocultarControlesBusqueda()

                s_quitarPropiedadesEdicion()

                txt_prioridadDocumento.CssClass = "txt_formulario_blo"

                txt_prioridadDocumento_codigo.CssClass = "txt_formulario_blo"

                txt_tiempoRespuesta.CssClass = "txt_entero_blo"

                bus_tipoDocumento.CssClass = "_blo"

                bus_estrategiaPrioridad.CssClass = "_blo"

            End If

            ' Search state clears the fields first so the values of a bound record do not become
            ' filter criteria. It also shows the second response-time box, which turns that field
            ' into a range.
            If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then

                Me.s_limpiarControles()

                Me.s_mostrarControlesBusqueda()

                s_quitarPropiedadesEdicion()

                txt_prioridadDocumento.CssClass = "txt_formulario_bus"

                txt_prioridadDocumento_codigo.CssClass = "txt_formulario_bus"

                txt_tiempoRespuesta.CssClass = "txt_entero_bus"

                bus_tipoDocumento.CssClass = "_bus"

                bus_estrategiaPrioridad.CssClass = "_bus"

            End If

            ' Edit state makes both lookups required in the "form" validation group and restores
            ' the plain input classes.
            If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then

                Me.s_ocultarControlesBusqueda()

                s_controlesEdicion()

                txt_prioridadDocumento.CssClass = "txt_formulario"

                txt_tiempoRespuesta.CssClass = "txt_entero"

                txt_prioridadDocumento_codigo.CssClass = "txt_formulario"

                bus_tipoDocumento.CssClass = ""

                bus_estrategiaPrioridad.CssClass = ""

            End If
        End Sub
        ''' <summary>
        ''' Limpia los controles del formulario
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub s_limpiarControles()
            Me.txt_prioridadDocumento.Text = ""

            Me.txt_prioridadDocumento_codigo.Text = ""

            Me.txt_tiempoRespuesta.Text = ""

            Me.bus_tipoDocumento.s_limpiar()

            Me.bus_estrategiaPrioridad.s_limpiar()
        End Sub

        Public Overrides Sub Focus()
            MyBase.Focus()
            ' Focus goes to the name box by its rendered ClientID, so it works inside naming
            ' containers.
            Me.SetFocus(txt_prioridadDocumento.ClientID)
        End Sub

        ''' <summary>
        ''' Enlazamos los datos en la clase con los controles del formulario
        ''' </summary>
        ''' <param name="p_int_idRegistro">Id del elemento a enlazar en el formulario</param>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            ' Non-positive ids do nothing, leaving the current values and state untouched.
            If p_int_idRegistro > 0 Then

                ' The data object is loaded by id for the current user; its uid is then used to
                ' ask whether the record may be edited in table "doc_prioridadDocumento".
                Dim l_doc_prioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
                Me.a_int_idRegistroSeleccionado = p_int_idRegistro
                Me.a_str_uid = l_doc_prioridadDocumento.f_str_getUid()

                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_prioridadDocumento")


                txt_tiempoRespuesta.Text = CStr(l_doc_prioridadDocumento.a_int_tiempoRespuesta)

                ' Only read-only records need the auxiliary description texts, because in that
                ' case the lookups display text instead of selecting an id.
                If Not m_bol_registroEditable Then
                    l_doc_prioridadDocumento.f_str_enlazarAuxiliares()
                End If

                txt_prioridadDocumento.Text = l_doc_prioridadDocumento.a_str_prioridadDocumento

                txt_prioridadDocumento_codigo.Text = l_doc_prioridadDocumento.a_str_prioridadDocumento_codigo
                ' An editable record selects the stored ids, restricts the document type lookup to
                ' that one id and clears the display text.
                If m_bol_registroEditable Then
                    bus_tipoDocumento.ValorSeleccionado = l_doc_prioridadDocumento.a_int_id_tipoDocumento
                    bus_tipoDocumento.a_str_filtros = "id=" & l_doc_prioridadDocumento.a_int_id_tipoDocumento
                    bus_tipoDocumento.a_str_texto = ""
                Else
                    bus_tipoDocumento.a_str_texto = l_doc_prioridadDocumento.a_str_tipoDocumento_aux
                End If
                If m_bol_registroEditable Then
                    bus_estrategiaPrioridad.ValorSeleccionado = l_doc_prioridadDocumento.a_int_id_estrategiaPrioridad
                    bus_estrategiaPrioridad.a_str_texto = ""
                Else
                    bus_estrategiaPrioridad.a_str_texto = l_doc_prioridadDocumento.a_str_estrategiaPrioridad_aux
                End If


                ' An editable record goes to edicion when the matching create or edit permission
                ' is present, otherwise to consulta. A non-editable record always goes to
                ' consulta.
                If m_bol_registroEditable Then
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    End If
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If

                txt_orden.Text = CStr(l_doc_prioridadDocumento.a_int_orden)

            End If
        End Sub

        ''' <summary>
        ''' Guarda los datos de un formulario
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub s_guardarFormulario()
            ' An id of 0 builds a new, empty object, which is later inserted; any other id loads
            ' the stored record, whose values remain wherever a field below is skipped.
            Dim l_doc_prioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            Dim l_str_resultado As String = ""

            l_doc_prioridadDocumento.a_str_prioridadDocumento = txt_prioridadDocumento.Text

            l_doc_prioridadDocumento.a_str_prioridadDocumento_codigo = txt_prioridadDocumento_codigo.Text

            ' An empty box keeps the loaded response time. Non-numeric text makes CInt throw.
            If txt_tiempoRespuesta.Text <> "" Then
                l_doc_prioridadDocumento.a_int_tiempoRespuesta = CInt(txt_tiempoRespuesta.Text)
            End If

            ' -1 is the lookup's no-selection value; in that case the stored id is kept.
            If bus_tipoDocumento.ValorSeleccionado <> -1 Then
                l_doc_prioridadDocumento.a_int_id_tipoDocumento = bus_tipoDocumento.ValorSeleccionado
            End If

            If bus_estrategiaPrioridad.ValorSeleccionado <> -1 Then
                l_doc_prioridadDocumento.a_int_id_estrategiaPrioridad = bus_estrategiaPrioridad.ValorSeleccionado
            End If

            ' Order is copied only when positive. For example, "0" or "-3" leave the loaded value,
            ' while "2.6" passes the CDbl check and CInt rounds it to 3.
            If txt_orden.Text <> "" AndAlso CDbl(txt_orden.Text) > 0 Then
                l_doc_prioridadDocumento.a_int_orden = CInt(txt_orden.Text)
            End If

            ' Id 0 means insert, which also needs the license and current company; otherwise the
            ' existing record is updated.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                l_str_resultado = l_doc_prioridadDocumento.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            Else
                l_str_resultado = l_doc_prioridadDocumento.f_strActualizar(Nothing)
            End If
            ' A non-empty result is the data layer's error text and is raised with the save-error
            ' prefix. The throw skips the state refresh at the end of this method.
            If l_str_resultado <> "" Then
                Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
            Else
                ' Keeping the new id means a later save on this form updates the record instead of
                ' inserting it again.
                Me.a_int_idRegistroSeleccionado = l_doc_prioridadDocumento.a_int_id
                ' With "nx" the form acts as a popup for an advanced search. It sends the new id
                ' and the name of the opener's s_busquedaAvanzada_ function to capturarNuevoID,
                ' then closes. For example, id 15 and nx=abc give
                ' capturarNuevoID('15','s_busquedaAvanzada_abc()'). nx is JavaScript-encoded
                ' because it sits inside a quoted script string.
                If Request.QueryString("nx") <> "" Then
                    DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
                Else
                    DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If

            End If
            ' The state may have changed since the last render, so the classes and required flags
            ' are re-applied.
            s_cambiarEstadoControles()
        End Sub

        ''' <summary>
        ''' Devuelve el filtro formulado por el usuario a la hora de hacer una busqueda
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Function f_str_obtenerFiltro() As String
            Dim l_int_tiempoRespuesta As Integer
            ' Starting from "1=1" lets every criterion append " and ..." in the same way; with no
            ' input the filter stays "1=1" and matches all rows.
            f_str_obtenerFiltro = "1=1"
            If txt_prioridadDocumento.Text <> "" Then
                ' Single quotes are doubled for the SQL literal and the text is matched as a
                ' substring, so "O'Neil" becomes like '%O''Neil%'.
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [prioridadDocumento] like '%" & txt_prioridadDocumento.Text.Replace("'", "''") & "%'"
            End If
            If txt_prioridadDocumento_codigo.Text <> "" Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [prioridadDocumento_codigo] like '%" & txt_prioridadDocumento_codigo.Text.Replace("'", "''") & "%'"
            End If

            ' -1 means nothing is selected, so that column is left unfiltered.
            If bus_tipoDocumento.ValorSeleccionado <> -1 Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [id_tipoDocumento] =" & bus_tipoDocumento.ValorSeleccionado
            End If
            If bus_estrategiaPrioridad.ValorSeleccionado <> -1 Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [id_estrategiaPrioridad] =" & bus_estrategiaPrioridad.ValorSeleccionado
            End If
            ' The main box is the lower bound and the search box the upper bound, each applied
            ' only if it parses as an integer. For example, 2 and 8 give ">= 2 and
            ' [tiempoRespuesta] <= 8", and "x" adds nothing.
            If txt_tiempoRespuesta.Text <> "" AndAlso Integer.TryParse(txt_tiempoRespuesta.Text, l_int_tiempoRespuesta) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [tiempoRespuesta] >= " & l_int_tiempoRespuesta
            End If
            If txt_tiempoRespuesta_bus.Text <> "" AndAlso Integer.TryParse(txt_tiempoRespuesta_bus.Text, l_int_tiempoRespuesta) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [tiempoRespuesta] <= " & l_int_tiempoRespuesta
            End If
        End Function

#Region "Métodos Auxiliares"

        ''' <summary>
        ''' Establece los tooltipAyuda a los controles del formulario
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub establecerToolTipAyuda()
            ' Clicking or focusing a box shows its resource help text through s_mostrarBocadillo;
            ' blurring or typing hides the tbl_bocadillo element.
            txt_prioridadDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento & "')"
            txt_prioridadDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento & "')"
            txt_prioridadDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_prioridadDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_prioridadDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento_codigo & "')"
            txt_prioridadDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento_codigo & "')"
            txt_prioridadDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_prioridadDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_tiempoRespuesta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_tiemporespuesta & "')"
            txt_tiempoRespuesta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_tiemporespuesta & "')"
            txt_tiempoRespuesta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tiempoRespuesta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            ' The lookup controls take their help text through textoBocadillo instead of client
            ' attributes.
            bus_tipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_prioridaddocumento_id_tipodocumento

            bus_estrategiaPrioridad.textoBocadillo = Resources.res_campoAyuda.doc_prioridaddocumento_id_estrategiaprioridad


        End Sub
        ''' <summary>
        ''' Elimina los tooltipAyuda a los controles del formulario
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub quitarToolTipAyuda()

            ' Only the show handlers are cleared; the onblur and onkeypress handlers stay, and
            ' they only hide the bubble.
            txt_prioridadDocumento.Attributes("onclick") = ""

            txt_prioridadDocumento.Attributes("onfocus") = ""

            txt_prioridadDocumento_codigo.Attributes("onclick") = ""

            txt_prioridadDocumento_codigo.Attributes("onfocus") = ""

            txt_tiempoRespuesta.Attributes("onclick") = ""

            txt_tiempoRespuesta.Attributes("onfocus") = ""

            bus_tipoDocumento.textoBocadillo = ""

            bus_estrategiaPrioridad.textoBocadillo = ""

        End Sub

        ''' <summary>
        ''' The "from" and "to" label texts are set every time the labels are shown, so they are
        ''' correct in whichever state first shows them.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()

            Me.lbl_tiempoRespuesta_busDesde.Text = Resources.res_controles.desde
            Me.lbl_tiempoRespuesta_busA.Text = Resources.res_controles.a
            Me.lbl_tiempoRespuesta_busDesde.Visible = True
            Me.lbl_tiempoRespuesta_busA.Visible = True
            Me.txt_tiempoRespuesta_bus.Visible = True

        End Sub

        ''' <summary>
        ''' Used by the consulta and edicion states, where response time is a single value rather
        ''' than a range.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()

            Me.lbl_tiempoRespuesta_busDesde.Visible = False
            Me.lbl_tiempoRespuesta_busA.Visible = False
            Me.txt_tiempoRespuesta_bus.Visible = False

        End Sub
        ''' <summary>
        ''' Both lookups become required in the "form" group, so saving in edicion needs a document
        ''' type and a priority strategy.
        ''' </summary>
        Private Sub s_controlesEdicion()

            bus_estrategiaPrioridad.a_str_grupoValidacion = "form"
            bus_estrategiaPrioridad.a_bln_obligatorio = True
            bus_tipoDocumento.a_str_grupoValidacion = "form"
            bus_tipoDocumento.a_bln_obligatorio = True

        End Sub
        ''' <summary>
        ''' Used by the consulta and busqueda states, so empty lookups do not block a search; the
        ''' validation group stays as set before.
        ''' </summary>
        Private Sub s_quitarPropiedadesEdicion()

            bus_estrategiaPrioridad.a_bln_obligatorio = False
            bus_tipoDocumento.a_bln_obligatorio = False
        End Sub

#End Region

    End Class
End Namespace
