' A user control that shows, edits and searches one section-attribute record, made of a name, a
' code, a usage lookup and an order number. s_enlazar loads a record by id and decides whether it
' can be edited. s_cambiarEstadoControles turns the inherited form state into CSS classes, the
' visibility of the search range and the lookup's validation settings. The save button runs one of
' two paths depending on that state. It either stores the record through s_guardarFormulario and
' raises a grid refresh, or it sends the SQL filter built by f_str_obtenerFiltro in the refresh
' event.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports website.Resources
Imports website.samm_web.web
Namespace samm_componentes
Partial Class controles_seg_cat_seccionAtributo
    Inherits website.samm_web.formularioASCX

#Region "VARIABLES"
    ''' <summary>
    ''' Set only by s_enlazar. As a plain field it is not kept across postbacks, so only code later
    ''' in the same request sees the value computed there.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

#Region "EVENTOS"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are set on the first request only; on postbacks the labels keep their text
        ' through view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Lectura and any other state fall through and do nothing here, except Busqueda, which
        ' refreshes the grid with a filter.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.InsercionXDuplicacion Then
            s_guardarFormulario()
            ' If s_guardarFormulario throws, neither this grid refresh nor the update of the
            ' master page's panel runs.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' DirectCast throws if the master page has no upp_barra control or if that control is
            ' not an UpdatePanel.
            DirectCast(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        Else
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
                Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
            End If
        End If
    End Sub


    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()

        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_idusoSeccionAtributo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_id_usoseccionatributo")
        lbl_seccionAtributo.Text = res_metadata.cat_seccionatributo_seccionatributo
        lbl_seccionAtributo_codigo.Text = res_metadata.cat_seccionatributo_seccionatributo_codigo
        lbl_orden.Text = res_metadata.cat_seccionatributo_orden


        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base class logic runs first; states other than these three leave the CSS classes as they
    ''' were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.Lectura Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_seccionAtributo.CssClass = "txt_formulario_blo"
            bus_idUsoSeccionAtributo.CssClass = "_blo"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Entering search clears every field, so any values from a loaded record are
            ' discarded.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_seccionAtributo.CssClass = "txt_formulario_bus"
            bus_idUsoSeccionAtributo.CssClass = "_bus"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.InsercionXDuplicacion Then
            s_ocultarControlesBusqueda()
            ' In edit states the lookup becomes required in validation group "form" and is bound
            ' again.
            s_controlesEdicion()
            txt_seccionAtributo.CssClass = "txt_formulario"
            bus_idUsoSeccionAtributo.CssClass = ""
            txt_seccionAtributo_codigo.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_seccionAtributo.Text = ""
        bus_idUsoSeccionAtributo.s_limpiar()
        txt_seccionAtributo_codigo.Text = ""
        txt_orden.Text = ""
        ' The upper bound of the search range is cleared as well.
        txt_orden_bus.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_seccionAtributo.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less leaves the form untouched.
        If p_int_idRegistro > 0 Then

            Dim cat_seccionAtributo1 As New capadatos.samm_datos.cat_seccionAtributo(p_int_idRegistro, f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = cat_seccionAtributo1.f_str_getUid
            ' Editability is decided from the record's uid and table name.
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "cat_seccionAtributo")
            If Not m_bol_registroEditable Then
                ' Auxiliary data is loaded only for read-only records. For those, the usage value
                ' is shown as lookup text instead of being selected in the list.
                cat_seccionAtributo1.f_str_enlazarAuxiliares()
            End If
            txt_seccionAtributo.Text = cat_seccionAtributo1.a_str_seccionAtributo
            If m_bol_registroEditable Then
                bus_idUsoSeccionAtributo.ValorSeleccionado = cat_seccionAtributo1.a_int_id_usoSeccionAtributo
                bus_idUsoSeccionAtributo.a_str_texto = ""
            Else
                bus_idUsoSeccionAtributo.a_str_texto = cat_seccionAtributo1.a_int_id_usoSeccionAtributo
            End If
            txt_seccionAtributo_codigo.Text = cat_seccionAtributo1.a_str_seccionAtributo_codigo
            ' The integer reaches Text through implicit conversion.
            txt_orden.Text = cat_seccionAtributo1.a_int_orden
            ' Even an editable record falls back to Lectura when the user lacks create or edit
            ' permission.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Lectura
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Lectura
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds a new record, which is inserted below; any other id is updated.
        Dim cat_seccionAtributo1 As New capadatos.samm_datos.cat_seccionAtributo(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim str_resultado As String = ""

        cat_seccionAtributo1.a_str_seccionAtributo = txt_seccionAtributo.Text

        ' A value of -1 means nothing is selected, and the record's usage id then stays as loaded.
        If bus_idUsoSeccionAtributo.ValorSeleccionado <> -1 Then cat_seccionAtributo1.a_int_id_usoSeccionAtributo = bus_idUsoSeccionAtributo.ValorSeleccionado
        cat_seccionAtributo1.a_str_seccionAtributo_codigo = txt_seccionAtributo_codigo.Text
        ' Empty order text becomes 0. Non-numeric text fails the implicit conversion to Integer
        ' and throws.
        If txt_orden.Text <> "" Then
            cat_seccionAtributo1.a_int_orden = txt_orden.Text
        Else
            cat_seccionAtributo1.a_int_orden = 0
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = cat_seccionAtributo1.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            ' An empty result means success. When the form is duplicating a record, the
            ' intermediate-table rows of a_int_idRegistroDuplicar are then copied to the new id.
            If str_resultado = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.InsercionXDuplicacion Then
                f_str_duplicarRegistroEnIntermedias("cat_seccionAtributo", a_int_idRegistroDuplicar, cat_seccionAtributo1.a_int_id, f_int_usuarioActual(), f_str_empresaActual("cat_seccionAtributo"), f_str_licencia(True))
            End If
        Else

            str_resultado = cat_seccionAtributo1.f_strActualizar(Nothing)
        End If
        ' The error message is errorGuardar followed by the data layer's message.
        If str_resultado <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & str_resultado)
        End If

        ' After an insert the id changes, for example from 0 to 57. The form then records the new
        ' id and applies the control state again.
        If a_int_idRegistroSeleccionado <> cat_seccionAtributo1.a_int_id Then
            a_int_idRegistroSeleccionado = cat_seccionAtributo1.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' The filter is a SQL WHERE fragment that starts as "1=1", so each condition can be appended
    ''' with " and ". For example, name "ab'c", order 2 and upper bound 5 give: 1=1 and
    ''' [seccionAtributo] like '%ab''c%' and [orden] &gt;= 2 and [orden] &lt;= 5.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String
        Dim int_orden As Integer
        str_filtro = "1=1"

        If txt_seccionAtributo.Text <> "" Then
            ' Single quotes are doubled so that the text stays inside the SQL string literal.
            str_filtro = str_filtro & " and [seccionAtributo] like '%" & Replace(txt_seccionAtributo.Text, "'", "''") & "%'"
        End If
        If txt_seccionAtributo_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [seccionAtributo_codigo] like '%" & Replace(txt_seccionAtributo_codigo.Text, "'", "''") & "%'"
        End If
        ' A lookup value of -1 adds no condition.
        If bus_idUsoSeccionAtributo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_usoSeccionAtributo] =" & bus_idUsoSeccionAtributo.ValorSeleccionado
        End If
        ' In search mode txt_orden is the lower bound of the order range. Text that does not parse
        ' as an integer is ignored instead of failing.
        If txt_orden.Text <> "" AndAlso Integer.TryParse(txt_orden.Text, int_orden) Then
            str_filtro = str_filtro & " and [orden] >= " & int_orden
        End If
        If txt_orden_bus.Text <> "" AndAlso Integer.TryParse(txt_orden_bus.Text, int_orden) Then
            str_filtro = str_filtro & " and [orden] <= " & int_orden
        End If

        Return str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted JavaScript string. Clicking or focusing
        ' shows the bubble, while blurring or typing hides tbl_bocadillo.
        txt_seccionAtributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_seccionatributo & "')"
        txt_seccionAtributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_seccionatributo & "')"
        txt_seccionAtributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The lookup control takes its help through its own textoBocadillo property instead of
        ' client attributes.
        bus_idUsoSeccionAtributo.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_id_usoseccionatributo")
        txt_seccionAtributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_seccionatributo_codigo & "')"
        txt_seccionAtributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_seccionatributo_codigo & "')"
        txt_seccionAtributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_seccionatributo_orden & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers are cleared. The onblur and onkeypress handlers stay,
    ''' and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_seccionAtributo.Attributes("onclick") = ""
        txt_seccionAtributo.Attributes("onfocus") = ""

        bus_idUsoSeccionAtributo.textoBocadillo = ""
        txt_seccionAtributo_codigo.Attributes("onclick") = ""
        txt_seccionAtributo_codigo.Attributes("onfocus") = ""

        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' The range labels are filled each time search is shown, since they are not set in
        ' s_inicializarControles.
        lbl_orden_busDesde.Text = res_controles.desde
        lbl_orden_busA.Text = res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True

    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
    End Sub

    Private Sub s_controlesEdicion()
        bus_idUsoSeccionAtributo.a_str_grupoValidacion = "form"
        bus_idUsoSeccionAtributo.a_bln_obligatorio = True
        bus_idUsoSeccionAtributo.s_enlazar()

    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' Leaving edit mode drops the required rule on the lookup, so search and read-only states
        ' do not fail validation when no usage is chosen.
        bus_idUsoSeccionAtributo.a_bln_obligatorio = False
    End Sub

#End Region

End Class
End Namespace
