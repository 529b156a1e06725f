' Drives a form for one doc_tarea record in several states: insert, duplicate, view and search. On
' the first request it sets label texts from resource files. It then either pre-filters the
' lookups from the "d" query value, or loads an existing record from "id" through s_enlazar, which
' also chooses the form state from editability and permissions. The state held in the base class's
' a_enu_estadoFormulario sets the styles in s_cambiarEstadoControles and the save button's action:
' insert and duplicate write through s_guardarFormulario, and search builds a SQL condition with
' f_str_obtenerFiltro. Both actions then raise OnActualizaGrilla with their own command name.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes

Public Class controles_seg_doc_tarea_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar for a positive id and False until then. It decides whether each lookup
    ''' gets its key or only the auxiliary text, and whether the form can reach an editable state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Controls are filled only on the first request, so a postback does not overwrite the
        ' values the user typed with the stored record.
        If IsPostBack = False Then
            s_inicializarControles()
            s_cargarDatos()
        End If
    End Sub

    ''' <summary>
    ''' Insertar and Duplicar both save and then send "guardarRegistro". Buscar sends
    ''' "ActualizaGrilla" with the filter as the argument. Any other state, such as Visualizar, does
    ''' nothing here.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            s_guardarFormulario()
            ' Runs only if the save did not throw, because s_guardarFormulario raises an exception
            ' when the data layer returns an error text.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            'Se realiza el filtro de la búsqueda
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Switching help on sets bubble handlers and texts on the fields, and switching it off
        ' clears them. No other code in this control calls either method.
        If Me.chb_ayudaCampo.Checked = True Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Public, so a host page can re-apply the resource texts without reloading data.
    ''' </summary>
    Public Sub s_inicializarControles()
        'Se establecen los textos de las etiquetas y mensajes de validación.
        Me.lbl_tarea.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_tarea")
        Me.lbl_tarea_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_tarea_codigo")
        Me.lbl_id_catalogo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_id_catalogo")
        Me.lbl_id_cargo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_id_cargo")
        Me.lbl_fechaPlaneada_fh.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_fechaPlaneada_fh")
        Me.lbl_porcentajeAvance.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_porcentajeAvance")
        Me.lbl_id_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tarea_id_documento")

        Me.vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

    End Sub

    Private Sub s_cargarDatos()
        ' "d" wins over "id" when both are present. A value that is not numeric makes CType throw
        ' InvalidCastException.
        If Request.QueryString("d") <> "" Then
            'Precargue de valores, cuando se acciona el botón de mas (+) para crear un nuevo registro.
            s_precargarValores(CType(Request.QueryString("d"), Integer))
        ElseIf Request.QueryString("id") <> "" Then
            ' The record is read here only to learn its document id, with -1 as the second
            ' argument. s_enlazar then loads the same row again with the current user. For
            ' example, ?id=7 pre-filters the lookups by record 7's document and then fills the
            ' fields from record 7.
            Dim l_doc_tarea As New capadatos.samm_datos.doc_tarea(CType(Request.QueryString("id"), Integer), -1)
            s_precargarValores(l_doc_tarea.a_int_id_documento)
            s_enlazar(CType(Request.QueryString("id"), Integer))
        End If
    End Sub


    ''' <summary>
    ''' Limits the document lookup to that one document, and the catalog lookup to catalogs that
    ''' appear in view_doc_itemDocumento rows for it. For id 12 the filters are "id=12" and "id in
    ''' (select id_catalogo ... where id_documento=12)". The filters must be set before each
    ''' s_enlazar call so the lists are built with them.
    ''' </summary>
    Private Sub s_precargarValores(p_int_idDoc As Integer)
        Dim m_int_idDoc As Integer = p_int_idDoc
        Me.bus_documento.ValorSeleccionado = m_int_idDoc
        Me.bus_documento.a_str_filtros = "id=" & m_int_idDoc
        Me.bus_documento.s_enlazar()

        Me.bus_catalogo.a_str_filtros = "id in (select id_catalogo from view_doc_itemDocumento where id_documento=" & m_int_idDoc & ")"
        Me.bus_catalogo.s_enlazar()
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, and then each handled state sets its own CSS classes on
        ' every field. Duplicar matches none of the three branches, so only the base changes apply
        ' to it.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_tarea.CssClass = "txt_formulario_blo"
            Me.txt_tarea_codigo.CssClass = "txt_formulario_blo"
            Me.bus_catalogo.CssClass = "_blo"
            Me.bus_cargo.CssClass = "_blo"
            Me.fec_fechaPlaneada_fh.CssClass = "txt_fecha_blo"
            Me.fec_fechaPlaneada_fh.CssClassHora = "txt_hora_blo"
            Me.txt_porcentajeAvance.CssClass = "txt_entero_blo"
            Me.bus_documento.CssClass = "_blo"

        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Values are cleared when entering search so that a record's loaded values do not turn
            ' into filter criteria.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.txt_tarea.CssClass = "txt_formulario_bus"
            Me.txt_tarea_codigo.CssClass = "txt_formulario_bus"
            Me.bus_catalogo.CssClass = "_bus"
            Me.bus_cargo.CssClass = "_bus"
            Me.fec_fechaPlaneada_fh.CssClass = "txt_fecha_bus"
            Me.fec_fechaPlaneada_fh.CssClassHora = "txt_hora_bus"
            Me.txt_porcentajeAvance.CssClass = "txt_entero_bus"
            Me.bus_documento.CssClass = "_bus"

        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_tarea.CssClass = "txt_formulario"
            Me.txt_tarea_codigo.CssClass = "txt_formulario"
            Me.bus_catalogo.CssClass = ""
            Me.bus_cargo.CssClass = ""
            Me.fec_fechaPlaneada_fh.CssClass = "txt_fecha"
            Me.fec_fechaPlaneada_fh.CssClassHora = "txt_hora"
            Me.txt_porcentajeAvance.CssClass = "txt_entero"
            Me.bus_documento.CssClass = ""

        End If
    End Sub

    ''' <summary>
    ''' Clears only the main fields. The search range controls fec_fechaPlaneada_fh_bus and
    ''' txt_porcentajeAvance_bus keep their values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_tarea.Text = ""
        Me.txt_tarea_codigo.Text = ""
        Me.bus_catalogo.s_limpiar()
        Me.bus_cargo.s_limpiar()
        Me.fec_fechaPlaneada_fh.FechaSeleccionada = Nothing
        Me.txt_porcentajeAvance.Text = ""
        Me.bus_documento.s_limpiar()

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Sends focus to the first text field on the client by its rendered ClientID.
        Me.SetFocus(Me.txt_tarea.ClientID)
    End Sub


    Public Sub s_enlazar(p_int_idRegistro As Integer)
        ' An id of zero or less changes nothing, neither fields nor state.
        If p_int_idRegistro > 0 Then
            Dim l_doc_tarea As New capadatos.samm_datos.doc_tarea(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_doc_tarea.f_str_getUid()
            ' The uid of the loaded row is checked against "doc_tarea". For a record that is not
            ' editable, the auxiliary texts are loaded, and those texts are shown in the lookups
            ' instead of selected keys.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_tarea")
            If Not m_bol_registroEditable Then
                l_doc_tarea.f_str_enlazarAuxiliares()
            End If

            Me.txt_tarea.Text = l_doc_tarea.a_str_tarea
            Me.txt_tarea_codigo.Text = l_doc_tarea.a_str_tarea_codigo
            ' An editable record selects the key and blanks the display text. A read-only record
            ' shows only the auxiliary text and leaves the selection untouched.
            If m_bol_registroEditable Then
                Me.bus_catalogo.ValorSeleccionado = l_doc_tarea.a_int_id_catalogo
                Me.bus_catalogo.a_str_texto = ""
            Else
                Me.bus_catalogo.a_str_texto = l_doc_tarea.a_str_catalogo_aux
            End If
            If m_bol_registroEditable Then
                Me.bus_cargo.ValorSeleccionado = l_doc_tarea.a_int_id_cargo
                Me.bus_cargo.a_str_texto = ""
            Else
                Me.bus_cargo.a_str_texto = l_doc_tarea.a_str_cargo_aux
            End If
            Me.fec_fechaPlaneada_fh.FechaSeleccionada = l_doc_tarea.a_dat_fechaPlaneada_fh
            ' The percentage is always written as text, so a stored value of 0 shows as "0" and
            ' not as an empty field.
            Me.txt_porcentajeAvance.Text = CStr(l_doc_tarea.a_int_porcentajeAvance)
            If m_bol_registroEditable Then
                Me.bus_documento.ValorSeleccionado = l_doc_tarea.a_int_id_documento
                Me.bus_documento.a_str_texto = ""
            Else
                Me.bus_documento.a_str_texto = l_doc_tarea.a_str_documento_aux
            End If

            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    'Puede crear nuevos registros y ha seleccionado crear
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                    Exit Sub
                End If

                ' The Insertar state also serves for editing an existing record, but only when the
                ' user has edit permission. Without it the record opens in Visualizar.
                If Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    'Como tiene permiso de actualizar, se habilitan los controles de edición
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar
                End If
            Else
                ' A record that is not editable is always shown read-only, whatever the
                ' permissions.
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizar
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()
        ' Id 0 builds a new record. Any other id loads the stored row, and the fields below are
        ' written over it.
        Dim l_doc_tarea As New capadatos.samm_datos.doc_tarea(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim l_str_error As String = ""

        l_doc_tarea.a_str_tarea = Me.txt_tarea.Text
        l_doc_tarea.a_str_tarea_codigo = Me.txt_tarea_codigo.Text
        ' -1 means nothing is selected in the lookup, so the record keeps the value it was loaded
        ' or built with. Empty text fields below are skipped the same way.
        If Me.bus_catalogo.ValorSeleccionado <> -1 Then
            l_doc_tarea.a_int_id_catalogo = Me.bus_catalogo.ValorSeleccionado
        End If
        If Me.bus_cargo.ValorSeleccionado <> -1 Then
            l_doc_tarea.a_int_id_cargo = Me.bus_cargo.ValorSeleccionado
        End If
        If Me.fec_fechaPlaneada_fh.Texto <> "" Then
            l_doc_tarea.a_dat_fechaPlaneada_fh = Me.fec_fechaPlaneada_fh.FechaSeleccionada
        End If
        If Me.txt_porcentajeAvance.Text <> "" Then
            ' Text that is not an integer makes CType throw before anything is saved.
            l_doc_tarea.a_int_porcentajeAvance = CType(Me.txt_porcentajeAvance.Text, Integer)
        End If
        If Me.bus_documento.ValorSeleccionado <> -1 Then
            l_doc_tarea.a_int_id_documento = Me.bus_documento.ValorSeleccionado
        End If

        ' A selected id of 0 inserts and any other id updates. When duplicating, after a
        ' successful insert the related intermediate-table rows of a_int_idRegistroDuplicar are
        ' copied to the new id.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_error = l_doc_tarea.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If l_str_error = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_tarea", Me.a_int_idRegistroDuplicar, l_doc_tarea.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("doc_tarea"), web.f_str_licencia(True))
            End If
        Else
            l_str_error = l_doc_tarea.f_strActualizar(Nothing)
        End If

        If l_str_error <> "" Then
            ' The data-layer error text is appended to the resource message and thrown. No script
            ' runs and the window stays open.
            Throw New Exception(res_mensajes.errorGuardar & l_str_error)
        End If
        ' A different id after saving means an insert assigned a new key. For example, selected 0
        ' and new id 45 with nx=buscarDoc emits
        ' window.opener.capturarNuevoID('45','s_busquedaAvanzada_buscarDoc()') and then closes the
        ' window.
        If Me.a_int_idRegistroSeleccionado <> l_doc_tarea.a_int_id Then
            'Se debe verificar si se referenció el control actual desde otra pantalla para, en lugar de sólo cerrar la ventana,
            'devolver el valor de la nueva llave primaria del registro insertado.
            Me.a_int_idRegistroSeleccionado = l_doc_tarea.a_int_id
            ' nx becomes part of a script function name, so it is used only if every character is
            ' a letter, a digit, "_" or "$". Otherwise the window just closes.
            If Request.QueryString("nx") <> "" AndAlso f_bol_esParteIdentificador(Request.QueryString("nx")) Then
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID(" & _
                                                           "'" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Request.QueryString("nx") & "()');window.close()", False)

            Else
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

            End If
            ' Re-applies the styles now that the record has an id.
            s_cambiarEstadoControles()
        Else
            ' An update keeps the same id, so the window simply closes.
            DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

        End If
    End Sub

    ''' <summary>
    ''' Returns False at the first character that is not a letter, digit, "_" or "$".
    ''' Char.IsLetterOrDigit accepts Unicode letters too. An empty string returns True because the
    ''' loop never runs, but the caller already rejects empty values.
    ''' </summary>
    Private Shared Function f_bol_esParteIdentificador(p_str_valor As String) As Boolean
        For Each l_chr As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(l_chr) OrElse l_chr = "_"c OrElse l_chr = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim m_str_filtro As String
        ' Starting with "1=1" lets every criterion be appended as " and ..." with no special case
        ' for the first one. With no criteria set, the whole filter is "1=1".
        m_str_filtro = "1=1"

        'Texto de búsqueda
        If txt_tarea.Text <> "" Then
            ' Single quotes are doubled for the SQL literal. For example, O'Brien becomes "[tarea]
            ' like '%O''Brien%'", a substring match.
            m_str_filtro &= " and [tarea] like '%" & txt_tarea.Text.Replace("'", "''") & "%'"
        End If

        'Cadena de caracteres corta
        If txt_tarea_codigo.Text <> "" Then
            m_str_filtro &= " and [tarea_codigo] like '%" & txt_tarea_codigo.Text.Replace("'", "''") & "%'"
        End If

        'Llave de registro relacionado
        If bus_catalogo.ValorSeleccionado <> -1 Then
            ' Keys are numeric and are appended without quotes. Catalog 3 adds " and [id_catalogo]
            ' =3".
            m_str_filtro &= " and [id_catalogo] =" & bus_catalogo.ValorSeleccionado
        End If

        'Llave de registro relacionado
        If bus_cargo.ValorSeleccionado <> -1 Then
            m_str_filtro &= " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        End If

        'Fecha
        If fec_fechaPlaneada_fh.Texto <> "" Then
            ' The date is written as dd/MM/yyyy and read with SQL Server style 103, which is also
            ' day/month/year, so both sides agree on the order. The main date control gives the
            ' lower bound and the _bus control gives the upper bound. Only the date part is kept.
            m_str_filtro &= " and [fechaPlaneada_fh] >= convert(smalldatetime, '" & Format(fec_fechaPlaneada_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'Control de intervalo de fechas
        If fec_fechaPlaneada_fh_bus.Texto <> "" Then
            m_str_filtro &= " and [fechaPlaneada_fh] <= convert(smalldatetime, '" & Format(fec_fechaPlaneada_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        'Entero
        If txt_porcentajeAvance.Text <> "" Then
            ' Val reads the leading number and ignores the rest, so "50%" gives 50 and "abc" gives
            ' 0. CLng then rounds, so "12.7" gives 13. The main field is the lower bound and the
            ' _bus field is the upper bound.
            m_str_filtro &= " and [porcentajeAvance] >= " & CLng(Val(txt_porcentajeAvance.Text))
        End If

        'Control de intervalo de datos
        If txt_porcentajeAvance_bus.Text <> "" Then
            m_str_filtro &= " and [porcentajeAvance] <= " & CLng(Val(txt_porcentajeAvance_bus.Text))
        End If

        'Llave de registro relacionado
        If bus_documento.ValorSeleccionado <> -1 Then
            m_str_filtro &= " and [id_documento] =" & bus_documento.ValorSeleccionado
        End If

        Return m_str_filtro

    End Function

    Private Sub establecerToolTipAyuda()
        ' Each text field gets client handlers: click and focus show the bubble with its help text
        ' from res_campoAyuda inside a single-quoted script string, and blur and keypress hide it.
        ' The lookups and the date control take the text through their own properties.
        Me.txt_tarea.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_tarea") & "')"
        Me.txt_tarea.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_tarea") & "')"
        Me.txt_tarea.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tarea.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_tarea_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_tarea_codigo") & "')"
        Me.txt_tarea_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_tarea_codigo") & "')"
        Me.txt_tarea_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tarea_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.bus_catalogo.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_id_catalogo")
        Me.bus_cargo.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_id_cargo")
        Me.fec_fechaPlaneada_fh.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_fechaPlaneada_fh")
        Me.txt_porcentajeAvance.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_porcentajeAvance") & "')"
        Me.txt_porcentajeAvance.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_porcentajeAvance") & "')"
        Me.txt_porcentajeAvance.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_porcentajeAvance.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.bus_documento.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_tarea_id_documento")


    End Sub


    Private Sub quitarToolTipAyuda()
        ' Clears only the handlers that show the bubble. The onblur and onkeypress handlers stay,
        ' and they only hide it.
        Me.txt_tarea.Attributes.Item("onclick") = ""
        Me.txt_tarea.Attributes.Item("onfocus") = ""
        Me.txt_tarea_codigo.Attributes.Item("onclick") = ""
        Me.txt_tarea_codigo.Attributes.Item("onfocus") = ""
        Me.bus_catalogo.textoBocadillo = ""
        Me.bus_cargo.textoBocadillo = ""
        Me.fec_fechaPlaneada_fh.TextoBocadillo = ""
        Me.txt_porcentajeAvance.Attributes.Item("onclick") = ""
        Me.txt_porcentajeAvance.Attributes.Item("onfocus") = ""
        Me.bus_documento.textoBocadillo = ""

    End Sub
    Private Sub s_mostrarControlesBusqueda()
        ' The "desde" and "a" labels and the second range inputs appear only in search, where the
        ' main date and percentage fields act as the lower bounds.
        Me.lbl_fechaPlaneada_fh_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        Me.lbl_fechaPlaneada_fh_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        Me.lbl_fechaPlaneada_fh_busDesde.Visible = True
        Me.lbl_fechaPlaneada_fh_busA.Visible = True
        Me.fec_fechaPlaneada_fh_bus.Visible = True
        Me.lbl_porcentajeAvance_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        Me.lbl_porcentajeAvance_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        Me.lbl_porcentajeAvance_busDesde.Visible = True
        Me.lbl_porcentajeAvance_busA.Visible = True
        Me.txt_porcentajeAvance_bus.Visible = True

    End Sub

    Private Sub s_ocultarControlesBusqueda()
        ' Hides the upper-bound inputs outside search, so f_str_obtenerFiltro reads them only when
        ' they were visible.
        Me.lbl_fechaPlaneada_fh_busDesde.Visible = False
        Me.lbl_fechaPlaneada_fh_busA.Visible = False
        Me.fec_fechaPlaneada_fh_bus.Visible = False
        Me.lbl_porcentajeAvance_busDesde.Visible = False
        Me.lbl_porcentajeAvance_busA.Visible = False
        Me.txt_porcentajeAvance_bus.Visible = False

    End Sub

End Class

End Namespace
