' A user control that edits one section-attribute catalog record and also serves as its search
' form. On first load it fills the labels from resources and, when the query string has an id,
' loads that record through s_enlazar, which decides whether the form opens for input or
' read-only. The save button either stores the record through cat_seccionAtributo or, in search
' state, raises a grid refresh carrying a filter from f_str_obtenerFiltro. The inherited
' a_enu_estadoFormulario and a_int_idRegistroSeleccionado carry the mode and the current record
' between these methods.
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Partial Class controles_seg_cat_seccionAtributo_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable; when False, the record's auxiliaries are bound
    ''' and the form is forced to the read state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, so loading from the query string happens once per page
        ' visit.
        If Not IsPostBack Then
            s_inicializarControles()

            ' A missing id compares equal to "" in Visual Basic, so no record is loaded; otherwise
            ' the string is converted implicitly to Integer for s_enlazar.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Insert state saves and then raises "guardarRegistro" with an empty argument; search
        ' state raises "ActualizaGrilla" with the filter; the read state does nothing. If
        ' s_guardarFormulario throws, no event is raised.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar Then
            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        ' Label captions come from the res_metadata resource, keyed by the same names the help
        ' texts use in res_campoAyuda.
        lbl_seccionAtributo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_seccionatributo")
        lbl_seccionAtributo_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_seccionatributo_codigo")
        lbl_orden.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_orden")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_idusoSeccionAtributo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_id_usoseccionatributo")
    End Sub

    ''' <summary>
    ''' The base class runs first, then each state gives the inputs a CSS suffix: "_blo" for read,
    ''' "_bus" for search and none for insert.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.leer Then
            s_ocultarControlesBusqueda()
            txt_seccionAtributo.CssClass = "txt_formulario_blo"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
            bus_idUsoSeccionAtributo.CssClass = "_blo"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            ' Search starts from empty criteria, which also sets the selector to -1 so it adds no
            ' condition to the filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_seccionAtributo.CssClass = "txt_formulario_bus"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
            bus_idUsoSeccionAtributo.CssClass = "_bus"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar Then
            s_ocultarControlesBusqueda()
            txt_seccionAtributo.CssClass = "txt_formulario"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
            bus_idUsoSeccionAtributo.CssClass = ""

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_seccionAtributo.Text = ""
        txt_seccionAtributo_codigo.Text = ""
        txt_orden.Text = ""
        ' -1 is the "nothing selected" value that f_str_obtenerFiltro tests before adding the
        ' [id_usoSeccionAtributo] condition.
        bus_idUsoSeccionAtributo.ValorSeleccionado = -1

    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the first text box by its client ID.
        SetFocus(txt_seccionAtributo.ClientID)
    End Sub
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less are ignored, leaving the fields and the form state as they were.
        If p_int_idRegistro > 0 Then
            Dim obj_seccionAtributo As New cat_seccionAtributo(p_int_idRegistro, f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = obj_seccionAtributo.f_str_getUid
            ' Editability is checked against the uid read from the loaded record, not against the
            ' numeric id.
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "cat_seccionAtributo")

            If Not m_bol_registroEditable Then
                obj_seccionAtributo.f_str_enlazarAuxiliares()
            End If
            txt_seccionAtributo.Text = obj_seccionAtributo.a_str_seccionAtributo
            txt_seccionAtributo_codigo.Text = obj_seccionAtributo.a_str_seccionAtributo_codigo
            txt_orden.Text = obj_seccionAtributo.a_int_orden
            bus_idUsoSeccionAtributo.ValorSeleccionado = obj_seccionAtributo.a_int_id_usoSeccionAtributo

            ' An editable record opens in the insert state only if the matching permission is set;
            ' for example, editable with a_bln_puedeEditar False ends in the read state.
            If (m_bol_registroEditable) Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.leer
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.leer
            End If
            bus_idUsoSeccionAtributo.s_enlazar()
        End If
    End Sub


    Public Sub s_guardarFormulario()

        ' An id of 0 builds a new record and leads to f_strInsertar; any other id loads the
        ' existing one and leads to f_strActualizar.
        Dim obj_seccionAtributo As New cat_seccionAtributo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_error As String = ""

        obj_seccionAtributo.a_str_seccionAtributo = txt_seccionAtributo.Text
        obj_seccionAtributo.a_str_seccionAtributo_codigo = txt_seccionAtributo_codigo.Text
        obj_seccionAtributo.a_int_id_usoSeccionAtributo = bus_idUsoSeccionAtributo.ValorSeleccionado
        ' An empty order box leaves a_int_orden as the constructor set it; any other text is
        ' converted implicitly to Integer.
        If txt_orden.Text <> "" Then
            obj_seccionAtributo.a_int_orden = txt_orden.Text
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_error = obj_seccionAtributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        Else
            str_error = obj_seccionAtributo.f_strActualizar(Nothing)
        End If

        ' A non-empty error string stops the save with the resource message prefixed, so the id,
        ' the script and the state refresh below are skipped.
        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' After an insert the object holds the new id, which is kept so later saves update instead
        ' of inserting again.
        Me.a_int_idRegistroSeleccionado = obj_seccionAtributo.a_int_id

        If Request.QueryString("nx") <> "" Then
            Dim str_script As String
            ' Every character except letters, digits and underscore is removed from nx before it
            ' becomes part of a function name; for example "abc-1" becomes "abc1", so the opener
            ' runs s_busquedaAvanzada_abc1().
            Dim str_nx As String = System.Text.RegularExpressions.Regex.Replace(Request.QueryString("nx"), "[^A-Za-z0-9_]", "")
            ' The opener receives the new id through capturarNuevoID, then the popup closes
            ' itself.
            str_script = "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & str_nx & "()');window.close()"
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, str_script, False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()

    End Sub
    ''' <summary>
    ''' Builds a SQL condition that starts with "1=1" so each criterion can be appended with " and
    ''' ". Single quotes are doubled, so "O'Re" gives like '%O''Re%'. txt_orden is a lower bound and
    ''' txt_orden_bus an upper bound; non-numeric text is skipped. For example 2 and 5 give "1=1 and
    ''' [orden] &gt;= 2 and [orden] &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"
        Dim int_orden As Integer
        Dim int_ordenBus As Integer

        If (txt_seccionAtributo.Text <> "") Then
            str_filtro = str_filtro & " and [seccionAtributo] like '%" & Replace(txt_seccionAtributo.Text, "'", "''") & "%'"
        End If

        If (txt_seccionAtributo_codigo.Text <> "") Then
            str_filtro = str_filtro & " and [seccionAtributo_codigo] like '%" & Replace(txt_seccionAtributo_codigo.Text, "'", "''") & "%'"
        End If

        If (txt_orden.Text <> "") AndAlso Integer.TryParse(txt_orden.Text, int_orden) Then
            str_filtro = str_filtro & " and [orden] >= " & int_orden
        End If

        If (bus_idUsoSeccionAtributo.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_usoSeccionAtributo] =" & bus_idUsoSeccionAtributo.ValorSeleccionado
        End If

        If (txt_orden_bus.Text <> "") AndAlso Integer.TryParse(txt_orden_bus.Text, int_ordenBus) Then
            str_filtro = str_filtro & " and [orden] <= " & int_ordenBus
        End If

        Return str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Click and focus show the help bubble with the resource text; blur and key presses hide
        ' the element 'tbl_bocadillo'.
        txt_seccionAtributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo") & "')"
        txt_seccionAtributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo") & "')"
        txt_seccionAtributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_seccionAtributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo_codigo") & "')"
        txt_seccionAtributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo_codigo") & "')"
        txt_seccionAtributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_orden") & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_orden") & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The selector shows its help through its own textoBocadillo property instead of client
        ' attributes.
        bus_idUsoSeccionAtributo.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_id_usoseccionatributo")
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared; the blur and key-press handlers that
        ' hide it stay in place.
        txt_seccionAtributo.Attributes("onclick") = ""
        txt_seccionAtributo.Attributes("onfocus") = ""

        txt_seccionAtributo_codigo.Attributes("onclick") = ""
        txt_seccionAtributo_codigo.Attributes("onfocus") = ""

        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""

        bus_idUsoSeccionAtributo.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' The range captions shown beside the order boxes come from res_controles.
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the upper-bound order box and its labels outside the search state.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
    End Sub
End Class
End Namespace
