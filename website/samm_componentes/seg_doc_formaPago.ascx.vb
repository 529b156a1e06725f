' A web user control edits a payment-method record with a name, a code and a number of payment
' days, and also serves as a search form whose fields build a filter expression. On first load the
' labels get their texts from resource files. s_enlazar then reads a record through the data layer
' and picks the form state, which s_cambiarEstadoControles turns into CSS classes. The save button
' either stores the record and notifies the host through OnActualizaGrilla, or, while searching,
' sends it the filter built by f_str_obtenerFiltro. Records with id 1 and 2 always show and save 0
' and 30 days.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_doc_formaPago
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the application's editability check on the loaded record's uid;
    ''' decides whether the form may open in the creating state or only in consulting.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' evento inicio del formulario
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request; on postbacks they keep their texts through
        ' view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' evento guardar del formulario
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Creating and duplicating both go through the save path; s_guardarFormulario throws on a
        ' data-layer error, so the grid notification and bar refresh below run only after a
        ' successful save.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            Dim l_upd_barra As UpdatePanel
            ' The master page's "upp_barra" update panel is refreshed explicitly so its contents
            ' are redrawn in the same partial postback.
            l_upd_barra = CType(Page.Master.FindControl("upp_barra"), UpdatePanel)
            l_upd_barra.Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' In search mode nothing is saved; the filter built from the fields is passed as the
            ' command argument for the host to apply to its grid.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' evento click del boton que muestra las ayudas de los campos
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' asigna los textos desde el archivo de recursos a las etiquetas
    ''' </summary>
    Public Sub s_inicializarControles()

        ' Each label text is looked up by key in res_metadata, while the validation summary header
        ' comes from res_mensajes.
        lbl_formaPago.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_formaPago_formaPago_text")
        lbl_formaPago_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_formapago_formapago_codigo")
        lbl_diasPago.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_formapago_formapago_diasPago")
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
    End Sub

    ''' <summary>
    ''' establece las propiedades de cada control en el estado actual
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class handles its part of the state change first; the checks below only set the
        ' CSS classes of the three text boxes for consulting, searching, and creating or
        ' duplicating, and other states leave the classes as they are.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consultando Then
            s_ocultarControlesBusqueda()
            txt_formaPago.CssClass = "txt_formulario_blo"
            txt_formaPago_codigo.CssClass = "txt_formulario_blo"
            txt_diasPago.CssClass = "txt_entero_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Entering search clears the fields so values of the last shown record don't end up in
            ' the filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_formaPago.CssClass = "txt_formulario_bus"
            txt_formaPago_codigo.CssClass = "txt_formulario_bus"
            txt_diasPago.CssClass = "txt_entero_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.creando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_ocultarControlesBusqueda()
            txt_formaPago.CssClass = "txt_formulario"
            txt_formaPago_codigo.CssClass = "txt_formulario"
            txt_diasPago.CssClass = "txt_entero"
        End If


    End Sub

    ''' <summary>
    ''' limpia los valores de cada control
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_formaPago.Text = ""
        txt_formaPago_codigo.Text = ""
        txt_diasPago.Text = ""
    End Sub

    ''' <summary>
    ''' establece el foco del formulario al primer control
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Client-side focus uses the rendered ClientID of the name box, not its server id.
        Me.SetFocus(txt_formaPago.ClientID)
    End Sub

    ''' <summary>
    ''' lee un registro de la base de datos y el estado de los controles
    ''' </summary>
    ''' <param name="p_int_idRegistro">id del registro a leer</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' An id of zero or less loads nothing and leaves the fields and the form state untouched.
        If p_int_idRegistro > 0 Then
            Dim l_doc_formaPago As capadatos.samm_datos.doc_formaPago = New capadatos.samm_datos.doc_formaPago(p_int_idRegistro, web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_doc_formaPago.f_str_getUid()
            ' Editability is judged by the record's uid and table name, not by its numeric id.
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_formaPago")

            ' Non-editable records still bind their auxiliary data before being shown.
            If Not m_bol_registroEditable Then
                l_doc_formaPago.f_str_enlazarAuxiliares()
            End If

            txt_formaPago.Text = l_doc_formaPago.a_str_formaPago
            txt_formaPago_codigo.Text = l_doc_formaPago.a_str_formaPago_codigo

            ' Ids 1 and 2 show a fixed day count whatever is stored; for example id 2 shows "30"
            ' even if the record holds another number.
            If Me.a_int_idRegistroSeleccionado = 1 Then
                txt_diasPago.Text = "0"
            ElseIf Me.a_int_idRegistroSeleccionado = 2 Then
                txt_diasPago.Text = "30"
            Else
                txt_diasPago.Text = CStr(l_doc_formaPago.a_int_diasPago)
            End If

            ' An editable record opens in the creating state only when the user has the create or
            ' edit permission that matches its id; otherwise, and for any non-editable record, the
            ' form only shows it.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creando

                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consultando
            End If
        End If
    End Sub

    ''' <summary>
    ''' guarda o actualiza un registro en la base de datos con el valor de los controles
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' The data object is built with the selected id, where 0 means a new record and any other
        ' id the record to update.
        Dim l_doc_formaPago As capadatos.samm_datos.doc_formaPago = New capadatos.samm_datos.doc_formaPago(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

        Dim l_str_resultado As String = ""

        ' An empty day count is taken as 0 so the conversion below does not get an empty string;
        ' "" becomes "0" and is saved as 0 days.
        If txt_diasPago.Text = "" Then txt_diasPago.Text = CStr(0)

        l_doc_formaPago.a_str_formaPago = txt_formaPago.Text
        l_doc_formaPago.a_str_formaPago_codigo = txt_formaPago_codigo.Text
        ' Ids 1 and 2 ignore the typed value, are saved with 0 and 30 days, and the text box is
        ' reset to match.
        If Me.a_int_idRegistroSeleccionado = 1 Then
            txt_diasPago.Text = "0"
            l_doc_formaPago.a_int_diasPago = 0
        ElseIf Me.a_int_idRegistroSeleccionado = 2 Then
            txt_diasPago.Text = "30"
            l_doc_formaPago.a_int_diasPago = 30
        Else
            l_doc_formaPago.a_int_diasPago = CInt(txt_diasPago.Text)
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' Inserting needs the license and current company; when duplicating, a successful
            ' insert is followed by copying the intermediate-table rows of
            ' a_int_idRegistroDuplicar to the new record's id.
            l_str_resultado = l_doc_formaPago.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_formaPago", Me.a_int_idRegistroDuplicar, l_doc_formaPago.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("doc_formaPago"), web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_doc_formaPago.f_strActualizar(Nothing)
        End If

        ' A non-empty result is the error text from the data layer. A failed insert copies no
        ' intermediate rows.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' After an insert the data object carries the new id; storing it makes the next save an
        ' update, and the control states are applied again for the new record.
        If Me.a_int_idRegistroSeleccionado <> l_doc_formaPago.a_int_id Then
            Me.a_int_idRegistroSeleccionado = l_doc_formaPago.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets every condition be appended with " and " whether or not one
        ' came before; with no field filled the filter matches all rows.
        Dim l_str_filtro As String = "1=1"

        If txt_formaPago.Text <> "" Then
            ' Single quotes are doubled before the text goes inside the string literal, so a'b
            ' becomes like '%a''b%'.
            l_str_filtro = l_str_filtro + " and [formaPago] like '%" + txt_formaPago.Text.Replace("'", "''") + "%'"
        End If
        If txt_formaPago_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro + " and [formaPago_codigo] like '%" + txt_formaPago_codigo.Text.Replace("'", "''") + "%'"
        End If
        If txt_diasPago.Text <> "" Then
            Dim l_int_diasPago As Integer
            ' Days filter on an exact value and only when the text parses as an integer; "15" adds
            ' " and [diasPago] = 15" while "abc" adds nothing.
            If Integer.TryParse(txt_diasPago.Text, l_int_diasPago) Then
                l_str_filtro = l_str_filtro + " and [diasPago] = " + l_int_diasPago.ToString()
            End If
        End If

        Return l_str_filtro
    End Function

    ''' <summary>
    ''' establece el tooltip en cada control con la respectiva ayuda
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Each box shows its help bubble from res_campoAyuda on click or focus and hides the
        ' 'tbl_bocadillo' element on blur or key press; the help text is placed inside single
        ' quotes in the script.
        txt_formaPago.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago + "')"
        txt_formaPago.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago + "')"
        txt_formaPago.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_formaPago.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_formaPago_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago_codigo + "')"
        txt_formaPago_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago_codigo + "')"
        txt_formaPago_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_formaPago_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_diasPago.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago_dias + "')"
        txt_diasPago.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_formapago_formapago_dias + "')"
        txt_diasPago.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_diasPago.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' elimina los tooltip de cada control
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are cleared; the blur and key press handlers that hide
        ' the bubble stay set.
        txt_formaPago.Attributes("onclick") = ""
        txt_formaPago.Attributes("onfocus") = ""
        txt_formaPago_codigo.Attributes("onclick") = ""
        txt_formaPago_codigo.Attributes("onfocus") = ""
        txt_diasPago.Attributes("onclick") = ""
        txt_diasPago.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Called by s_cambiarEstadoControles when the form enters the searching state.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Called by s_cambiarEstadoControles for the consulting, creating and duplicating states.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
