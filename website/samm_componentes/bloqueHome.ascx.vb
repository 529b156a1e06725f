' A user control for viewing, creating, duplicating and searching gui_bloqueHome records, with
' field styles that follow the form state inherited from formularioASCX. s_enlazar loads a record
' into the fields and picks the state. The save button then either writes the fields back through
' s_guardarFormulario, or builds a SQL filter with f_str_obtenerFiltro. In both cases it raises
' OnActualizaGrilla so the host can refresh its grid. All methods share the inherited
' a_enu_estadoFormulario and a_int_idRegistroSeleccionado, and that id decides whether saving
' inserts or updates. A help checkbox adds or removes client-side balloon handlers on each field.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports res_controles = website.Resources.res_controles
Namespace samm_componentes

Partial Class controles_seg_gui_bloqueHome
    Inherits samm_web.formularioASCX

#Region "PROPIEDADES"
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid. When
    ''' False, the form is forced into visualizacion. As a plain field it only holds a value within
    ''' the request that called s_enlazar.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

#End Region

#Region "EVENTOS DE CONTROL"

#Region "FORMULARIO"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are assigned only on the first request. Later postbacks keep whatever the
        ' controls carry in their own state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In creation or duplicate state the button saves. If s_guardarFormulario throws, the grid
        ' notification and the toolbar refresh below are skipped. The master page must hold an
        ' UpdatePanel with ID upp_barra, otherwise the CType result is Nothing and Update fails.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busquedaEnFormulario Then
            ' In search state nothing is saved; the filter string built from the same fields
            ' travels as the command argument. Any other state, such as visualizacion, makes the
            ' button do nothing.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Evento que muestra u oculta el bocadillo de ayuda.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Switches the help balloons on or off for every field at once.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#End Region

#Region "METODOS"

#Region "GENERALES"

    ''' <summary>
    ''' Inicializa los textos de los controles del formulario.
    ''' </summary>
    Sub s_inicializarControles()

        lbl_bloqueHome.Text = Resources.res_metadata.gui_bloquehome_bloquehome
        lbl_bloqueHome_codigo.Text = Resources.res_metadata.gui_bloquehome_bloquehome_codigo
        lbl_nombreControl.Text = Resources.res_metadata.gui_bloquehome_nombrecontrol
        lbl_urlBusqueda.Text = Resources.res_metadata.gui_bloquehome_urlbusqueda
        lbl_urlNuevo.Text = Resources.res_metadata.gui_bloquehome_urlnuevo
        lbl_orden.Text = Resources.res_metadata.gui_bloquehome_orden
        lbl_colorModulo.Text = Resources.res_metadata.gui_bloquehome_colormodulo
        lbl_esGenerico.Text = Resources.res_metadata.gui_bloquehome_esgenerico
        lbl_filtro.Text = Resources.res_metadata.gui_bloquehome_filtro
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' Unlike the labels above, this text is looked up by resource file name and key through
        ' web.f_str_textoDesdeArchivoRecurso rather than through a typed resource property.
        lbl_actualizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_bloquehome_actualizacion")

    End Sub

    ''' <summary>
    ''' The base class runs first, then the state picks a CSS family: the "_blo" suffix for
    ''' visualizacion, "_bus" for busquedaEnFormulario, and none for creacion or duplicar. txt_orden
    ''' uses the txt_entero classes and the radio lists use rbl. A state not listed here leaves the
    ''' classes as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.visualizacion Then
            s_ocultarControlesBusqueda()
            txt_bloqueHome.CssClass = "txt_formulario_blo"
            txt_bloqueHome_codigo.CssClass = "txt_formulario_blo"
            txt_nombreControl.CssClass = "txt_formulario_blo"
            txt_urlBusqueda.CssClass = "txt_formulario_blo"
            txt_urlNuevo.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
            txt_colorModulo.CssClass = "txt_formulario_blo"
            rbl_esGenerico.CssClass = "rbl_blo"
            txt_filtro.CssClass = "txt_formulario_blo"
            rbl_actualizacion.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.busquedaEnFormulario Then
            ' Fields are cleared on entering search because f_str_obtenerFiltro reads these same
            ' controls. Values left over from a loaded record would otherwise become filter
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_bloqueHome.CssClass = "txt_formulario_bus"
            txt_bloqueHome_codigo.CssClass = "txt_formulario_bus"
            txt_nombreControl.CssClass = "txt_formulario_bus"
            txt_urlBusqueda.CssClass = "txt_formulario_bus"
            txt_urlNuevo.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
            txt_colorModulo.CssClass = "txt_formulario_bus"
            rbl_esGenerico.CssClass = "rbl_bus"
            txt_filtro.CssClass = "txt_formulario_bus"
            rbl_actualizacion.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_ocultarControlesBusqueda()
            txt_bloqueHome.CssClass = "txt_formulario"
            txt_bloqueHome_codigo.CssClass = "txt_formulario"
            txt_nombreControl.CssClass = "txt_formulario"
            txt_urlBusqueda.CssClass = "txt_formulario"
            txt_urlNuevo.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
            txt_colorModulo.CssClass = "txt_formulario"
            rbl_esGenerico.CssClass = "rbl"
            txt_filtro.CssClass = "txt_formulario"
            rbl_actualizacion.CssClass = "rbl"
        End If

    End Sub

    ''' <summary>
    ''' Borra los valores de los controles del formulario.
    ''' </summary>
    Overrides Sub s_limpiarControles()
        txt_bloqueHome.Text = ""
        txt_bloqueHome_codigo.Text = ""
        txt_nombreControl.Text = ""
        txt_urlBusqueda.Text = ""
        txt_urlNuevo.Text = ""
        txt_orden.Text = ""
        txt_colorModulo.Text = ""
        ' Setting SelectedValue to Nothing clears the radio selection. f_str_obtenerFiltro and
        ' s_guardarFormulario then see an empty value and skip the field.
        rbl_esGenerico.SelectedValue = Nothing
        ' txt_filtro is a custom control whose value goes through Texto instead of Text.
        txt_filtro.Texto = ""
        rbl_actualizacion.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Asks for browser focus on the first field by its client id.
        SetFocus(txt_bloqueHome.ClientID)
    End Sub
#End Region

#Region "PERSISTENCIA"

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less is ignored, leaving the fields, selected id and state untouched.
        If p_int_idRegistro > 0 Then
            Dim Objgui_bloqueHome As New gui_bloqueHome(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = Objgui_bloqueHome.f_str_getUid()

            ' The uid read from the record is checked for editability under the table name
            ' "gui_bloqueHome". A non-editable record gets f_str_enlazarAuxiliares called on it
            ' before the fields are filled.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gui_bloqueHome")
            If Not m_bol_registroEditable Then Objgui_bloqueHome.f_str_enlazarAuxiliares()

            txt_bloqueHome.Text = Objgui_bloqueHome.a_str_bloqueHome
            txt_bloqueHome_codigo.Text = Objgui_bloqueHome.a_str_bloqueHome_codigo
            txt_nombreControl.Text = Objgui_bloqueHome.a_str_nombreControl
            txt_urlBusqueda.Text = Objgui_bloqueHome.a_str_urlBusqueda
            txt_urlNuevo.Text = Objgui_bloqueHome.a_str_urlNuevo
            ' The integer is converted implicitly to text for the box.
            txt_orden.Text = Objgui_bloqueHome.a_int_orden
            txt_colorModulo.Text = Objgui_bloqueHome.a_str_colorModulo
            ' Booleans map to the list values "1" and "0". The radio lists must contain items with
            ' those values, or the SelectedValue setter throws ArgumentOutOfRangeException.
            If Objgui_bloqueHome.a_bol_esGenerico Then
                rbl_esGenerico.SelectedValue = "1"
            Else
                rbl_esGenerico.SelectedValue = "0"
            End If
            txt_filtro.Texto = Objgui_bloqueHome.a_str_filtro
            If Objgui_bloqueHome.a_bol_actualizacion Then
                rbl_actualizacion.SelectedValue = "1"
            Else
                rbl_actualizacion.SelectedValue = "0"
            End If

            ' An editable record with edit permission opens in creacion, which serves as the
            ' editable state. Otherwise the form is read-only. For example, id 5, editable, with
            ' a_bln_puedeEditar False gives visualizacion.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.visualizacion
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.visualizacion
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda los datos del objeto de datos que representa el formulario.
    ''' </summary>
    Public Sub s_guardarFormulario()

        ' Built from the selected id, so an id of 0 leads to the insert branch below and any other
        ' id to an update.
        Dim Objgui_bloqueHome As New gui_bloqueHome(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim v_str_resultado As String = ""

        Objgui_bloqueHome.a_str_bloqueHome = txt_bloqueHome.Text

        Objgui_bloqueHome.a_str_bloqueHome_codigo = txt_bloqueHome_codigo.Text

        Objgui_bloqueHome.a_str_nombreControl = txt_nombreControl.Text

        Objgui_bloqueHome.a_str_urlBusqueda = txt_urlBusqueda.Text

        Objgui_bloqueHome.a_str_urlNuevo = txt_urlNuevo.Text

        ' An empty orden leaves the object's own value. Non-numeric text fails the implicit
        ' conversion to integer and throws.
        If txt_orden.Text <> "" Then Objgui_bloqueHome.a_int_orden = txt_orden.Text

        Objgui_bloqueHome.a_str_colorModulo = txt_colorModulo.Text

        ' The radio value is converted implicitly to Boolean: "1" gives True and "0" gives False.
        ' An empty selection compares equal to Nothing and leaves the object's value.
        If rbl_esGenerico.SelectedValue <> Nothing Then Objgui_bloqueHome.a_bol_esGenerico = rbl_esGenerico.SelectedValue

        Objgui_bloqueHome.a_str_filtro = txt_filtro.Texto

        If rbl_actualizacion.SelectedValue <> Nothing Then Objgui_bloqueHome.a_bol_actualizacion = rbl_actualizacion.SelectedValue

        'guardar
        If a_int_idRegistroSeleccionado = 0 Then
            ' An empty result string means success; any other text is the error.
            v_str_resultado = Objgui_bloqueHome.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' Only after a successful insert in duplicar state are the intermediate-table links
            ' copied from a_int_idRegistroDuplicar to the new record's id.
            If v_str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_bloqueHome", a_int_idRegistroDuplicar, Objgui_bloqueHome.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gui_bloqueHome"), web.f_str_licencia(True))
            End If
        Else
            v_str_resultado = Objgui_bloqueHome.f_strActualizar(Nothing)
        End If

        ' A failure becomes an exception with the localized save-error prefix, which stops
        ' imbGuardar_Click before the grid refresh.
        If v_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & v_str_resultado)
        Else
            ' After an insert the object carries the new id, for example 0 becomes 42. Storing it
            ' makes the next save update that row instead of inserting again, and the controls are
            ' restyled for the new state.
            If a_int_idRegistroSeleccionado <> Objgui_bloqueHome.a_int_id Then
                a_int_idRegistroSeleccionado = Objgui_bloqueHome.a_int_id
                s_cambiarEstadoControles()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Piezas SQL para formar la petición de filtrado de la grilla de registros.
    ''' </summary>
    Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and ". Empty fields
        ' therefore yield "1=1", which matches every row.
        Dim v_str_filtro As String = "1=1"
        ' Text fields become LIKE '%...%' matches with single quotes doubled. For example, O'Neil
        ' becomes [bloqueHome] like '%O''Neil%'.
        If txt_bloqueHome.Text <> "" Then v_str_filtro &= " and [bloqueHome] like '%" & txt_bloqueHome.Text.Replace("'", "''") & "%'"
        If txt_bloqueHome_codigo.Text <> "" Then v_str_filtro &= " and [bloqueHome_codigo] like '%" & txt_bloqueHome_codigo.Text.Replace("'", "''") & "%'"
        If txt_nombreControl.Text <> "" Then v_str_filtro &= " and [nombreControl] like '%" & txt_nombreControl.Text.Replace("'", "''") & "%'"
        If txt_urlBusqueda.Text <> "" Then v_str_filtro &= " and [urlBusqueda] like '%" & txt_urlBusqueda.Text.Replace("'", "''") & "%'"
        If txt_urlNuevo.Text <> "" Then v_str_filtro &= " and [urlNuevo] like '%" & txt_urlNuevo.Text.Replace("'", "''") & "%'"
        ' txt_orden is the lower bound and txt_orden_bus the upper bound, each used only when
        ' numeric. For example, 3 and 7 give " and [orden] >= 3 and [orden] <= 7", and entering
        ' only 3 leaves the range open above.
        If txt_orden.Text <> "" AndAlso IsNumeric(txt_orden.Text) Then v_str_filtro &= " and [orden] >= " & txt_orden.Text
        If txt_orden_bus.Text <> "" AndAlso IsNumeric(txt_orden_bus.Text) Then v_str_filtro &= " and [orden] <= " & txt_orden_bus.Text
        If txt_colorModulo.Text <> "" Then v_str_filtro &= " and [colorModulo] like '%" & txt_colorModulo.Text.Replace("'", "''") & "%'"
        ' Radio values are appended unquoted as 1 or 0. An empty selection adds nothing.
        If rbl_esGenerico.SelectedValue <> "" Then v_str_filtro &= " and [esGenerico] = " & rbl_esGenerico.SelectedValue
        If txt_filtro.Texto <> "" Then v_str_filtro &= " and [filtro] like '%" & txt_filtro.Texto.Replace("'", "''") & "%'"
        If rbl_actualizacion.SelectedValue <> "" Then v_str_filtro &= " and [actualizacion] = " & rbl_actualizacion.SelectedValue

        Return v_str_filtro
    End Function

#End Region

#Region "APLICACION"

    Private Sub establecerToolTipAyuda()
        ' Clicking or focusing a text field shows its help text, embedded in a single-quoted
        ' script literal, in the balloon. Blur or a keypress hides tbl_bocadillo again.
        txt_bloqueHome.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_bloquehome + "')"
        txt_bloqueHome.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_bloquehome + "')"
        txt_bloqueHome.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bloqueHome.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_bloqueHome_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_bloquehome_codigo + "')"
        txt_bloqueHome_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_bloquehome_codigo + "')"
        txt_bloqueHome_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bloqueHome_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreControl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_nombrecontrol + "')"
        txt_nombreControl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_nombrecontrol + "')"
        txt_nombreControl.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreControl.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_urlBusqueda.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_urlbusqueda + "')"
        txt_urlBusqueda.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_urlbusqueda + "')"
        txt_urlBusqueda.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_urlBusqueda.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_urlNuevo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_urlnuevo + "')"
        txt_urlNuevo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_urlnuevo + "')"
        txt_urlNuevo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_urlNuevo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_orden + "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_orden + "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_colorModulo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_colormodulo + "')"
        txt_colorModulo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_colormodulo + "')"
        txt_colorModulo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_colorModulo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esGenerico.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_esgenerico + "')"
        rbl_esGenerico.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.gui_bloquehome_esgenerico + "')"
        ' The radio list gets no blur or keypress handlers. While the pointer is over it,
        ' document.onmousedown is cleared, and on leaving it is set back to ocultar_bocadillo, so
        ' a click on the list itself does not fire that handler.
        rbl_esGenerico.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esGenerico.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' The actualizacion help is read by file name and key, and this list gets no hiding
        ' handlers of its own.
        rbl_actualizacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_bloquehome_actualizacion") + "')"
        rbl_actualizacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_bloquehome_actualizacion") + "')"

        ' The custom filter control takes its help text through TextoBocadillo rather than through
        ' attributes.
        txt_filtro.TextoBocadillo = Resources.res_campoAyuda.gui_bloquehome_filtro

    End Sub


    Private Sub quitarToolTipAyuda()
        ' Only the showing handlers are cleared. The hiding handlers on blur and keypress, and the
        ' radio list's mouse handlers, stay in place because they only hide the balloon.
        txt_bloqueHome.Attributes("onclick") = ""
        txt_bloqueHome.Attributes("onfocus") = ""
        txt_bloqueHome_codigo.Attributes("onclick") = ""
        txt_bloqueHome_codigo.Attributes("onfocus") = ""
        txt_nombreControl.Attributes("onclick") = ""
        txt_nombreControl.Attributes("onfocus") = ""
        txt_urlBusqueda.Attributes("onclick") = ""
        txt_urlBusqueda.Attributes("onfocus") = ""
        txt_urlNuevo.Attributes("onclick") = ""
        txt_urlNuevo.Attributes("onfocus") = ""
        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""
        txt_colorModulo.Attributes("onclick") = ""
        txt_colorModulo.Attributes("onfocus") = ""
        rbl_esGenerico.Attributes("onclick") = ""
        rbl_esGenerico.Attributes("onfocus") = ""
        rbl_actualizacion.Attributes("onclick") = ""
        rbl_actualizacion.Attributes("onfocus") = ""
        ' An empty TextoBocadillo removes the filter control's help.
        txt_filtro.TextoBocadillo = ""
    End Sub

#End Region

#Region "PRIVADOS"

    Private Sub s_mostrarControlesBusqueda()
        ' In search the orden field becomes a range, labelled from and to, whose upper bound is
        ' typed into txt_orden_bus.
        lbl_orden_busDesde.Text = res_controles.desde
        lbl_orden_busA.Text = res_controles.a

        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        ' Hides the range's upper bound outside search. Its text is only read by
        ' f_str_obtenerFiltro, which the save button calls only in search state.
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
    End Sub

#End Region

#End Region

End Class
End Namespace
