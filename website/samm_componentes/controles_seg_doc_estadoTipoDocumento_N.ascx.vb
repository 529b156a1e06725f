' Edits, creates and searches document-type state records in one user control, with a single save
' button whose action depends on the form state. On the first request, s_inicializarControles
' fills labels from resources and, when the query string carries an id, calls s_enlazar to load
' the record and choose the form state. s_cambiarEstadoControles then restyles every field for
' that state. In Insercion the button runs s_guardarFormulario, which inserts or updates the
' record and its linked procedure rows, while in Busqueda it sends the filter from
' f_str_obtenerFiltro to the grid through OnActualizaGrilla.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_doc_estadoTipoDocumento_N
    Inherits website.samm_web.formularioASCX


    ''' <summary>
    ''' Set only by s_enlazar from f_bol_registroEditable for the loaded uid. It decides whether the
    ''' tipoDocumento selector is bound by id or only shows text, and which form state is entered.
    ''' As a plain instance field it lives only for the current request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, because s_enlazar writes the stored values into the text
        ' boxes and would overwrite what the user typed before a postback.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' One button serves two states. Insercion saves and then raises "guardarRegistro" with an
    ''' empty argument, and Busqueda raises "ActualizaGrilla" with the filter string as the
    ''' argument. In any other state, such as Modificacion, nothing happens. s_guardarFormulario
    ''' throws when saving fails, so "guardarRegistro" is raised only after a successful save.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkbox turns the per-field help balloons on or off by attaching or clearing the
    ''' client-side handlers.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub


    ''' <summary>
    ''' Sets every caption from resources, then reads two optional query-string values. "tid" fixes
    ''' the document type, and "id" loads an existing record. The permissions row is shown only when
    ''' there is no id, because s_guardarFormulario reads rbl_permisos only on the insert path.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_estadoTipoDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        lbl_estadoTipoDocumento_codigo.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento_codigo
        lbl_id_tipoDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_id_tipodocumento
        lbl_afectaIndicador.Text = Resources.res_metadata.doc_estadotipodocumento_afectaindicador
        lbl_editaDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_editadocumento
        lbl_Orden.Text = Resources.res_metadata.doc_estadotipodocumento_orden
        lbl_puedeRegresar.Text = Resources.res_metadata.doc_estadotipodocumento_puederegresar
        lbl_color.Text = Resources.res_metadata.doc_estadotipodocumento_color
        lbl_afectaInventario.Text = Resources.res_metadata.doc_estadotipodocumento_afectainventario
        lbl_permisos.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "estadoPermisos")
        lbl_tiempoEjecucion.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadoTipo_tiempoEjecucion")
        lbl_sp.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "procedimientoejecucion")
        lbl_sp_ejecucionfinal.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ejecutarprocedimiento")
        lbl_observacionesObligatorio.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_observacionesobligatorio")
        lbl_motivosObligatorio.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_motivosobligatorio")
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' Restricts and preselects the type selector and makes it required, so tid=7 gives the
        ' filter "id=7" and selected value 7. CInt throws if tid is not numeric.
        If Request.QueryString("tid") <> "" Then
            bus_tipoDocumento.a_str_filtros = "id=" & CInt(Request.QueryString("tid"))
            bus_tipoDocumento.ValorSeleccionado = CInt(Request.QueryString("tid"))
            bus_tipoDocumento.a_bln_obligatorio = True
        End If
        ' A non-empty id binds that record, for example id=12 calls s_enlazar(12). CInt throws on
        ' non-numeric text.
        If Request.QueryString("id") <> "" Then
            s_enlazar(CInt(Request.QueryString("id")))
            tr_permisos.Visible = False
        Else
            tr_permisos.Visible = True
        End If
        lbl_descripcion.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_descripcion")
    End Sub

    ''' <summary>
    ''' The base implementation runs first, then each field gets a CSS class for the current state.
    ''' Modificacion and Insercion hide the Orden upper-bound box, which only Busqueda shows.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Modificacion Then
            Me.s_ocultarControlesBusqueda()
            txt_estadoTipoDocumento.CssClass = "txt_formulario_blo"
            txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario_blo"
            bus_tipoDocumento.CssClass = "_blo"
            rbl_afectaIndicador.CssClass = "rbl_blo"
            rbl_editaDocumento.CssClass = "rbl_blo"
            txt_Orden.CssClass = "txt_entero_blo"
            rbl_puedeRegresar.CssClass = "rbl_blo"
            paleta_color.CssClass = "txt_formulario_blo"
            rbl_afectaInventario.CssClass = "rbl_blo"
            rbl_permisos.CssClass = "rbl_blo"
            rbl_motivosObligatorio.CssClass = "rbl_blo"
            txt_tiempoEjecucion.CssClass = "txt_numero_blo"
            rbl_observacionesObligatorio.CssClass = "rbl_blo"
        End If
        ' Search starts from empty fields, so values left from a loaded record do not end up in
        ' the filter.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            txt_estadoTipoDocumento.CssClass = "txt_formulario_bus"
            txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario_bus"
            bus_tipoDocumento.CssClass = "_bus"
            rbl_afectaIndicador.CssClass = "rbl_bus"
            rbl_editaDocumento.CssClass = "rbl_bus"
            txt_Orden.CssClass = "txt_entero_bus"
            rbl_puedeRegresar.CssClass = "rbl_bus"
            paleta_color.CssClass = "txt_formulario_bus"
            rbl_afectaInventario.CssClass = "rbl_bus"
            rbl_permisos.CssClass = "rbl_bus"
            txt_tiempoEjecucion.CssClass = "txt_numero_bus"
            rbl_motivosObligatorio.CssClass = "rbl_bus"
            rbl_observacionesObligatorio.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion Then
            Me.s_ocultarControlesBusqueda()
            txt_estadoTipoDocumento.CssClass = "txt_formulario"
            txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario"
            bus_tipoDocumento.CssClass = ""
            rbl_afectaIndicador.CssClass = "rbl"
            rbl_editaDocumento.CssClass = "rbl"
            txt_Orden.CssClass = "txt_entero"
            rbl_puedeRegresar.CssClass = "rbl"
            paleta_color.CssClass = "txt_formulario"
            rbl_afectaInventario.CssClass = "rbl"
            txt_tiempoEjecucion.CssClass = "txt_numero"
            ' Only the Insercion state attaches the client keypress handler on the execution-time
            ' box, and CInt in s_guardarFormulario expects that text to be an integer.
            txt_tiempoEjecucion.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            rbl_permisos.CssClass = "rbl"
            rbl_motivosObligatorio.CssClass = "rbl"
            rbl_observacionesObligatorio.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Empties every field that f_str_obtenerFiltro reads. Setting SelectedValue to Nothing clears
    ''' the list selection, so the filter then skips that column.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_estadoTipoDocumento.Text = ""
        txt_estadoTipoDocumento_codigo.Text = ""
        bus_tipoDocumento.s_limpiar()
        rbl_afectaIndicador.SelectedValue = Nothing
        rbl_editaDocumento.SelectedValue = Nothing
        txt_Orden.Text = ""
        rbl_puedeRegresar.SelectedValue = Nothing
        paleta_color.Texto = ""
        txt_tiempoEjecucion.Text = ""
        rbl_afectaInventario.SelectedValue = Nothing
        rbl_permisos.SelectedValue = Nothing
        rbl_motivosObligatorio.SelectedValue = Nothing
        rbl_observacionesObligatorio.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' Calls the base Focus and then moves the client focus to the name text box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_estadoTipoDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Only positive ids are loaded, so 0 or a negative id leaves the form unchanged. The record is
    ''' read for the current user, and its uid decides editability. A non-editable record loads
    ''' auxiliary data and shows the type name as plain text instead of selecting it by id. Boolean
    ''' columns map to "1" or "0" in the lists, and the method ends by choosing the form state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim m_doc_estadoTipoDocumento As New capadatos.samm_datos.doc_estadoTipoDocumento(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = m_doc_estadoTipoDocumento.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "doc_estadoTipoDocumento")
            If Not m_bol_registroEditable Then
                m_doc_estadoTipoDocumento.f_str_enlazarAuxiliares()
            End If
            txt_estadoTipoDocumento.Text = m_doc_estadoTipoDocumento.a_str_estadoTipoDocumento
            txt_estadoTipoDocumento_codigo.Text = m_doc_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo
            txt_descripcion.Texto = m_doc_estadoTipoDocumento.a_str_descripcion
            If m_bol_registroEditable Then
                bus_tipoDocumento.ValorSeleccionado = m_doc_estadoTipoDocumento.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_filtros = "id=" & m_doc_estadoTipoDocumento.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_texto = ""
            Else
                bus_tipoDocumento.a_str_texto = m_doc_estadoTipoDocumento.a_str_tipoDocumento_aux
            End If
            Dim m_dtData As DataTable
            ' For id 12 the filter is "active=1 and  id_estadotipodocumento_destino in (12)". Only
            ' the first matching row fills the procedure fields, but f_str_ajustarSpsIntermedia
            ' writes to every matching row on save.
            m_dtData = capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("active=1 and  id_estadotipodocumento_destino in (" & p_int_idRegistro & ")", "", "", "")
            ' With no linked row, the procedure and time boxes keep their current contents.
            If m_dtData.Rows.Count > 0 Then
                txt_sp.Text = m_dtData.Rows(0).Item("estadotipodocumento_subtipodocumento")
                txt_sp_ejecucionfinal.Text = m_dtData.Rows(0).Item("sp_ejecucionfinal")
                txt_tiempoEjecucion.Text = m_dtData.Rows(0).Item("tiempoDeEjecucion")

            End If
            ' The values "1" and "0" are what s_guardarFormulario turns back into booleans with
            ' CBool: "1" gives True and "0" gives False.
            If m_doc_estadoTipoDocumento.a_bol_afectaIndicador Then
                rbl_afectaIndicador.SelectedValue = "1"
            Else
                rbl_afectaIndicador.SelectedValue = "0"
            End If
            If m_doc_estadoTipoDocumento.a_bol_editaDocumento Then
                rbl_editaDocumento.SelectedValue = "1"
            Else
                rbl_editaDocumento.SelectedValue = "0"
            End If
            ' The integer order is shown as text, and on save CInt reads it back.
            txt_Orden.Text = m_doc_estadoTipoDocumento.a_int_orden
            If m_doc_estadoTipoDocumento.a_bol_puedeRegresar Then
                rbl_puedeRegresar.SelectedValue = "1"
            Else
                rbl_puedeRegresar.SelectedValue = "0"
            End If
            paleta_color.Texto = m_doc_estadoTipoDocumento.a_str_color
            If m_doc_estadoTipoDocumento.a_bol_afectaInventario Then
                rbl_afectaInventario.SelectedValue = "1"
            Else
                rbl_afectaInventario.SelectedValue = "0"
            End If
            If m_doc_estadoTipoDocumento.a_bol_observacionesObligatorio Then
                rbl_observacionesObligatorio.SelectedValue = "1"
            Else
                rbl_observacionesObligatorio.SelectedValue = "0"
            End If
            If m_doc_estadoTipoDocumento.a_bol_observacionesObligatorio Then
                rbl_observacionesObligatorio.SelectedValue = "1"
            Else
                rbl_observacionesObligatorio.SelectedValue = "0"
            End If
            If m_doc_estadoTipoDocumento.a_bol_motivoObligatorio Then
                rbl_motivosObligatorio.SelectedValue = "1"
            Else
                rbl_motivosObligatorio.SelectedValue = "0"
            End If
            ' An editable record whose user may edit gets Insercion, the writable styling.
            ' Otherwise it gets Modificacion, the locked styling. Insercion is also used for
            ' existing records; s_guardarFormulario tells insert from update by
            ' a_int_idRegistroSeleccionado.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion
                Else
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion
                    Else
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Modificacion
                    End If
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Modificacion
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a data object for the selected id, with 0 meaning a new record, and copies the form
    ''' into it. Lists with no selection, an empty order and a -1 selector keep the object's own
    ''' values. Error texts are collected in m_str_guardar, where an empty string means success. A
    ''' non-empty result throws with the errorGuardar prefix, and a successful save closes the
    ''' window and may pass the new id back to the opener.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim objDatos As New capadatos.samm_datos.doc_estadoTipoDocumento(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual)
        Dim m_int_ordenAnterior As Integer
        ' The order must be read before txt_Orden overwrites it, because f_str_establecerOrdenUpd
        ' receives both the old and the new order.
        m_int_ordenAnterior = objDatos.a_int_orden
        Dim m_str_guardar As String = ""
        'Asignación de variables privadas
        objDatos.a_str_estadoTipoDocumento = txt_estadoTipoDocumento.Text
        objDatos.a_str_estadoTipoDocumento_codigo = txt_estadoTipoDocumento_codigo.Text
        ' -1 is the selector's "nothing chosen" value, the same sentinel that f_str_obtenerFiltro
        ' checks.
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then objDatos.a_int_id_tipoDocumento = bus_tipoDocumento.ValorSeleccionado
        ' In VB a string compared with Nothing is compared with "", so an empty selection is
        ' skipped and the CBool conversion never sees an empty string.
        If rbl_afectaIndicador.SelectedValue <> Nothing Then objDatos.a_bol_afectaIndicador = CBool(rbl_afectaIndicador.SelectedValue)
        If rbl_editaDocumento.SelectedValue <> Nothing Then objDatos.a_bol_editaDocumento = CBool(rbl_editaDocumento.SelectedValue)
        ' CInt throws if the order text is not an integer. An empty box keeps the loaded order.
        If txt_Orden.Text <> "" Then objDatos.a_int_orden = CInt(txt_Orden.Text)
        objDatos.a_str_descripcion = txt_descripcion.Texto
        If rbl_puedeRegresar.SelectedValue <> Nothing Then objDatos.a_bol_puedeRegresar = CBool(rbl_puedeRegresar.SelectedValue)
        objDatos.a_str_color = paleta_color.Texto
        If rbl_afectaInventario.SelectedValue <> Nothing Then objDatos.a_bol_afectaInventario = CBool(rbl_afectaInventario.SelectedValue)
        If rbl_observacionesObligatorio.SelectedValue <> Nothing Then objDatos.a_bol_observacionesObligatorio = CBool(rbl_observacionesObligatorio.SelectedValue)
        If rbl_motivosObligatorio.SelectedValue <> Nothing Then objDatos.a_bol_motivoObligatorio = CBool(rbl_motivosObligatorio.SelectedValue)
        ' An id of 0 means no record was loaded, so this is an insert.
        If a_int_idRegistroSeleccionado = 0 Then
            ' The order is set through Documento before the insert, for the company returned for
            ' doc_estadoTipoDocumento.
            samm_logica.Documento.f_str_establecerOrdenIns(objDatos, website.samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"), website.samm_web.web.f_int_usuarioActual)
            ' An empty return counts as success. Only then are the flow rules copied and the
            ' permissions granted.
            m_str_guardar = objDatos.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual, Nothing)
            If m_str_guardar = "" Then
                samm_logica.Documento.s_copiarReglasDeFlujoDocumento(objDatos, "CUR", website.samm_web.web.f_int_usuarioActual)
                'Asignar o borrar permisos a todos los tipo de usuarios
                If rbl_permisos.SelectedValue = "1" Then
                    Dim m_perfil As New capadatos.samm_datos.doc_estadoTipoDocumento_perfil(website.samm_web.web.f_int_usuarioActual)
                    ' Takes the id column of every profile of the current company, joins the ids
                    ' with commas and converts the result into an integer array. Profiles 1, 4 and
                    ' 9 become "1,4,9" and then {1,4,9}.
                    Dim m_intV_perfiles As Integer() = samm_logica.Miscelanea.f_intV_crearLista(samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("", "", "id", website.samm_web.web.f_str_empresaActual("seg_perfil")), "id", ","))
                    ' The result of the permission update replaces m_str_guardar, so its error is
                    ' what the check below sees.
                    m_str_guardar = m_perfil.f_str_actualizarXestadoTipoDocumento(m_intV_perfiles, objDatos.a_int_id, website.samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"), website.samm_web.web.f_str_licencia(True))
                End If
            End If
        Else
            ' The previous order is passed along with the new order held in objDatos.
            samm_logica.Documento.f_str_establecerOrdenUpd(objDatos, m_int_ordenAnterior, website.samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento"), website.samm_web.web.f_int_usuarioActual)
            m_str_guardar = objDatos.f_strActualizar(Nothing)
            ' An empty time box saves 0. Non-numeric text makes CInt throw.
            Dim m_int_tiempoEjecucion As Integer = 0
            If Me.txt_tiempoEjecucion.Text <> "" Then
                m_int_tiempoEjecucion = CInt(txt_tiempoEjecucion.Text)
            End If
            If txt_sp.Text <> "" Then
                ' Errors from updating the linked procedure rows are added after any update error,
                ' so a failure in either step raises the exception below.
                m_str_guardar += f_str_ajustarSpsIntermedia(a_int_idRegistroSeleccionado, txt_sp.Text, txt_sp_ejecucionfinal.Text, m_int_tiempoEjecucion)
            Else
                m_str_guardar += f_str_ajustarSpsIntermedia(a_int_idRegistroSeleccionado, txt_sp.Text, txt_sp_ejecucionfinal.Text, m_int_tiempoEjecucion)
            End If
        End If
        ' The save error text comes after the resource message. The record update has already run
        ' by this point.
        If m_str_guardar <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & m_str_guardar)
        Else
            a_int_idRegistroSeleccionado = objDatos.a_int_id
            ' With nx=Foo and new id 15, the script calls
            ' window.opener.capturarNuevoID('15','s_busquedaAvanzada_Foo()') and then closes.
            ' JavaScriptStringEncode escapes characters in nx that would end the JavaScript
            ' string.
            If Request.QueryString("nx") <> "" Then
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
        ' This runs only when no exception was thrown, and reapplies the styling for the current
        ' state.
        s_cambiarEstadoControles()

    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each condition can be appended with " and ". Text fields match anywhere
    ''' in the value, with single quotes doubled, so O'Neil becomes like '%O''Neil%'. Orden is an
    ''' inclusive range: txt_Orden gives the lower bound and txt_Orden_bus the upper bound. Text
    ''' that fails TryParse adds no condition, so "2" and "5" add " and [Orden] &gt;= 2 and [Orden]
    ''' &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim m_str_filtros As String = "1=1"
        Dim m_int_orden As Integer
        If Me.txt_estadoTipoDocumento.Text <> "" Then
            m_str_filtros += " and [estadoTipoDocumento] like '%" & txt_estadoTipoDocumento.Text.Replace("'", "''") & "%'"
        End If
        If Me.txt_estadoTipoDocumento_codigo.Text <> "" Then
            m_str_filtros += " and [estadoTipoDocumento_codigo] like '%" & txt_estadoTipoDocumento_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' -1 means no type was chosen, so no type condition is added.
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then
            m_str_filtros += " and [id_tipoDocumento] =" & bus_tipoDocumento.ValorSeleccionado
        End If
        ' An empty SelectedValue means no choice, and the stored "1" or "0" is used as a numeric
        ' literal.
        If rbl_afectaIndicador.SelectedValue <> "" Then
            m_str_filtros += " and [afectaIndicador] = " & rbl_afectaIndicador.SelectedValue
        End If
        If rbl_editaDocumento.SelectedValue <> "" Then
            m_str_filtros += " and [editaDocumento] = " & rbl_editaDocumento.SelectedValue
        End If
        ' The same variable serves both bounds. Each bound is appended right after its own parse
        ' succeeds, so the second parse cannot change the first condition.
        If txt_Orden.Text <> "" AndAlso Integer.TryParse(txt_Orden.Text, m_int_orden) Then
            m_str_filtros += " and [Orden] >= " & m_int_orden
        End If
        If txt_Orden_bus.Text <> "" AndAlso Integer.TryParse(txt_Orden_bus.Text, m_int_orden) Then
            m_str_filtros += " and [Orden] <= " & m_int_orden
        End If
        If rbl_puedeRegresar.SelectedValue <> "" Then
            m_str_filtros += " and [puedeRegresar] = " & rbl_puedeRegresar.SelectedValue
        End If
        If paleta_color.Texto <> "" Then
            m_str_filtros += " and [color] like '%" & paleta_color.Texto.Replace("'", "''") & "%'"
        End If
        If rbl_afectaInventario.SelectedValue <> "" Then
            m_str_filtros += " and [afectaInventario] = " & rbl_afectaInventario.SelectedValue
        End If
        If rbl_observacionesObligatorio.SelectedValue <> "" Then
            m_str_filtros += " and [observacionesObligatorio] = " & rbl_observacionesObligatorio.SelectedValue
        End If
        If rbl_motivosObligatorio.SelectedValue <> "" Then
            m_str_filtros += " and [motivoObligatorio] = " & rbl_motivosObligatorio.SelectedValue
        End If
        Return m_str_filtros
    End Function

    ''' <summary>
    ''' Hooks help balloons built from res_campoAyuda texts. Click or focus shows the balloon, and
    ''' blur or keypress on text boxes hides it. On the lists, mouseover clears document.onmousedown
    ''' and mouseout sets it back to ocultar_bocadillo, so clicks inside a list do not run
    ''' ocultar_bocadillo. The selector and the color palette get their text through their own
    ''' properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_estadoTipoDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento & "')"
        txt_estadoTipoDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento & "')"
        txt_estadoTipoDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoTipoDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoTipoDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento_codigo & "')"
        txt_estadoTipoDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento_codigo & "')"
        txt_estadoTipoDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_estadoTipoDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_estadotipodocumento_id_tipodocumento
        rbl_afectaIndicador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_afectaindicador & "')"
        rbl_afectaIndicador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_afectaindicador & "')"
        rbl_afectaIndicador.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaIndicador.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_editaDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_editadocumento & "')"
        rbl_editaDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_editadocumento & "')"
        rbl_editaDocumento.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_editaDocumento.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_Orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_orden & "')"
        txt_Orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_orden & "')"
        txt_Orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_puedeRegresar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_puederegresar & "')"
        rbl_puedeRegresar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_puederegresar & "')"
        rbl_puedeRegresar.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_puedeRegresar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        paleta_color.TextoBocadillo = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_color")
        rbl_afectaInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_afectainventario & "')"
        rbl_afectaInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_estadotipodocumento_afectainventario & "')"
        rbl_afectaInventario.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaInventario.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_observacionesObligatorio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_observacionesobligatorio") & "')"
        rbl_observacionesObligatorio.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_observacionesObligatorio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_motivosObligatorio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_motivosobligatorio") & "')"
        rbl_motivosObligatorio.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_motivosObligatorio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub
    ''' <summary>
    ''' Clears the click and focus handlers and the balloon texts of the selector and the palette,
    ''' so no balloon opens.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_estadoTipoDocumento.Attributes("onclick") = ""
        txt_estadoTipoDocumento.Attributes("onfocus") = ""
        txt_estadoTipoDocumento_codigo.Attributes("onclick") = ""
        txt_estadoTipoDocumento_codigo.Attributes("onfocus") = ""
        bus_tipoDocumento.textoBocadillo = ""
        rbl_afectaIndicador.Attributes("onclick") = ""
        rbl_afectaIndicador.Attributes("onfocus") = ""
        rbl_editaDocumento.Attributes("onclick") = ""
        rbl_editaDocumento.Attributes("onfocus") = ""
        txt_Orden.Attributes("onclick") = ""
        txt_Orden.Attributes("onfocus") = ""
        rbl_puedeRegresar.Attributes("onclick") = ""
        rbl_puedeRegresar.Attributes("onfocus") = ""
        paleta_color.TextoBocadillo = ""
        rbl_afectaInventario.Attributes("onclick") = ""
        rbl_afectaInventario.Attributes("onfocus") = ""
        rbl_observacionesObligatorio.Attributes("onclick") = ""
        rbl_observacionesObligatorio.Attributes("onfocus") = ""
        rbl_motivosObligatorio.Attributes("onclick") = ""
        rbl_motivosObligatorio.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Shows the "from"/"to" captions and the upper-bound Orden box that f_str_obtenerFiltro reads
    ''' in search mode.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_Orden_busDesde.Text = Resources.res_controles.desde
        lbl_Orden_busA.Text = Resources.res_controles.a
        lbl_Orden_busDesde.Visible = True
        lbl_Orden_busA.Visible = True
        txt_Orden_bus.Visible = True
    End Sub
    ''' <summary>
    ''' Hides the range controls outside search mode. A value left in txt_Orden_bus still reaches
    ''' f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_Orden_busDesde.Visible = False
        lbl_Orden_busA.Visible = False
        txt_Orden_bus.Visible = False
    End Sub
    ''' <summary>
    ''' Updates every active row whose destination state is p_int_estado with the same procedure
    ''' name, final procedure and execution time. Each row's error text is concatenated, and no
    ''' matching rows returns "". With two rows where the second returns "X", the result is "X".
    ''' </summary>
    Private Function f_str_ajustarSpsIntermedia(p_int_estado As String, p_str_spVAL As String, p_str_spEjecFinal As String, p_int_tiempoEjecucion As Integer) As String
        Dim m_str_error As String = ""
        Dim m_dtData As DataTable
        ' The state id is placed directly into the in (...) list, so state 12 gives "in (12)", the
        ' same filter s_enlazar uses.
        m_dtData = capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("active=1 and  id_estadotipodocumento_destino in (" & p_int_estado & ")", "", "", "")
        Dim m_subtipo As capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento
        For Each m_drwFila As DataRow In m_dtData.Rows
            ' Each row is reloaded by its id for the current user before it is changed and saved.
            m_subtipo = New capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento(CInt(m_drwFila.Item("id")), website.samm_web.web.f_int_usuarioActual)
            m_subtipo.a_str_estadoTipoDocumento_subtipoDocumento = p_str_spVAL
            m_subtipo.a_str_sp_ejecucionfinal = p_str_spEjecFinal
            ' The integer execution time is assigned to the double field, so 30 is stored as 30.0.
            m_subtipo.a_dbl_tiempoDeEjecucion = p_int_tiempoEjecucion
            m_str_error += m_subtipo.f_strActualizar(Nothing)
        Next

        Return m_str_error
    End Function

End Class
End Namespace
