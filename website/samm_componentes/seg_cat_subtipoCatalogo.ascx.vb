' Drives the edit, search and view form for a catalog subtype record, made of a name box, a code
' box and a lookup for the parent catalog type. s_enlazar loads a record and picks the form state.
' s_cambiarEstadoControles restyles the fields for that state. The save button either persists the
' record through s_guardarFormulario or sends a search filter to the grid. Saving depends on
' s_enlazar having set the selected record id beforehand, and it reads the stored type before the
' form values overwrite it so that the equipment menu entries can follow a change of type.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_controles
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.samm_recursos
Namespace samm_componentes
''' <summary>
''' Form state, selected record id and audit uid are inherited members that this class reads and
''' sets, so the base class sees the same values.
''' </summary>
Public Class controles_seg_cat_subtipoCatalogo
    Inherits samm_web.formularioASCX 'Modificar la herencia según sea necesario

    Protected WithEvents pan_formulario As System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_subtipoCatalogo As System.Web.UI.WebControls.Label
    Protected WithEvents txt_subtipoCatalogo As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_subtipoCatalogo As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_subtipoCatalogo_codigo As System.Web.UI.WebControls.Label
    Protected WithEvents txt_subtipoCatalogo_codigo As System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_id_tipoCatalogo As System.Web.UI.WebControls.Label
    Protected WithEvents bus_tipoCatalogo As website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable; it decides whether the lookup shows
    ''' an id or the auxiliary type name and whether the form may leave Navegando.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels are filled only on the first request, so postbacks rely on the controls keeping those
    ''' texts.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            '---Inicializar controles
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' One button serves two states: in Insertando or Duplicando it saves, tells the grid
    ''' "guardarRegistro" and refreshes the master page's upp_barra panel; in Buscando it sends
    ''' "ActualizaGrilla" with the WHERE filter from f_str_obtenerFiltro; any other state does
    ''' nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            '---actualizar barra superior
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            'registrar evento de búsqueda
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    '---Handlers
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the client-side help balloon on every field, depending on the check box.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    '    Definición de métodos
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------

    Public Sub s_inicializarControles()
        lbl_subtipoCatalogo.Text = Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo
        lbl_subtipoCatalogo_codigo.Text = Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo_codigo
        lbl_id_tipoCatalogo.Text = Resources.res_metadata.cat_subtipocatalogo_id_tipocatalogo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class changes state first; each state then picks a CSS class, with the suffix _blo
    ''' for read-only viewing and _bus for search, and the plain class for insert and duplicate.
    ''' Buscando clears the fields so a search starts empty, while insert and duplicate make the
    ''' type lookup required.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Navegando Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_subtipoCatalogo.CssClass = "txt_formulario_blo"
            txt_subtipoCatalogo_codigo.CssClass = "txt_formulario_blo"
            bus_tipoCatalogo.CssClass = "_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_subtipoCatalogo.CssClass = "txt_formulario_bus"
            txt_subtipoCatalogo_codigo.CssClass = "txt_formulario_bus"
            bus_tipoCatalogo.CssClass = "_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_subtipoCatalogo.CssClass = "txt_formulario"
            txt_subtipoCatalogo_codigo.CssClass = "txt_formulario"
            bus_tipoCatalogo.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Used when entering Buscando, so every search starts with empty name, code and type criteria.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_subtipoCatalogo.Text = ""
        txt_subtipoCatalogo_codigo.Text = ""
        bus_tipoCatalogo.s_limpiar()
    End Sub

    ''' <summary>
    ''' After the base focus call, the browser cursor is moved to the subtype name box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        MyBase.SetFocus(Me.txt_subtipoCatalogo.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less are ignored and the form stays as it is. Otherwise the record is loaded,
    ''' its id and uid are kept for auditing, and editability is checked before the fields are
    ''' filled.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim t_obj_subtipo As New samm_datos.cat_subtipoCatalogo(p_int_idRegistro, f_int_usuarioActual())
            '---Valores para auditoría
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = t_obj_subtipo.f_str_getUid()
            '---Verificar si es editable
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_subtipoCatalogo")
            ' A non-editable record shows the type name from the auxiliary data as plain text
            ' instead of binding the lookup to an id.
            If Not m_bol_registroEditable Then
                'Se carga el diccionario de datos con los auxiliares
                t_obj_subtipo.f_str_enlazarAuxiliares()
            End If
            txt_subtipoCatalogo.Text = t_obj_subtipo.a_str_subtipoCatalogo
            txt_subtipoCatalogo_codigo.Text = t_obj_subtipo.a_str_subtipoCatalogo_codigo

            If m_bol_registroEditable Then
                bus_tipoCatalogo.ValorSeleccionado = t_obj_subtipo.a_int_id_tipoCatalogo
                bus_tipoCatalogo.a_str_texto = ""
            Else
                bus_tipoCatalogo.a_str_texto = t_obj_subtipo.a_str_tipoCatalogo_aux
            End If

            ' a_int_idRegistroSeleccionado was just set to a positive id, so only the edit
            ' permission matters here: with it the form goes to Insertando, the state imbGuardar
            ' saves from, and without it to Navegando.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertando
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Navegando
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Navegando
            End If

            ' Runs after the state change so the lookup lock reflects whether equipment or catalog
            ' rows already use this subtype.
            s_validarCambiodeTipo(t_obj_subtipo)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the record by the selected id, where 0 means a new one, and copies the form values
    ''' onto it; f_strInsertar and f_strActualizar return an empty string on success.
    ''' </summary>
    Public Sub s_guardarFormulario()
        'Cargando objeto de la base de datos
        Dim t_obj_subTipo As New samm_datos.cat_subtipoCatalogo(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim t_str_resultado As String = ""
        ' Captured before the lookup value is applied. For example, stored type EQUIPO and a new
        ' pick of another type leave this at EQUIPO while the object changes, so the update branch
        ' still calls s_actualizarEntradaMenu and that call deactivates the menu entries.
        Dim t_enu_tipoCatalogo As enu_tipoCatalogo = CType(t_obj_subTipo.a_int_id_tipoCatalogo, enu_tipoCatalogo)

        'Asignando valores en la base de datos
        t_obj_subTipo.a_str_subtipoCatalogo = txt_subtipoCatalogo.Text
        t_obj_subTipo.a_str_subtipoCatalogo_codigo = txt_subtipoCatalogo_codigo.Text

        ' -1 means nothing was picked in the lookup, so the stored type is kept.
        If bus_tipoCatalogo.ValorSeleccionado <> -1 Then
            t_obj_subTipo.a_int_id_tipoCatalogo = bus_tipoCatalogo.ValorSeleccionado
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            t_str_resultado = t_obj_subTipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            '---Insertar nuevas versiones de registro en tablas intermedias si se esta duplicando un registro existente
            If t_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_subtipoCatalogo", a_int_idRegistroDuplicar, t_obj_subTipo.a_int_id, f_int_usuarioActual, f_str_empresaActual("cat_subtipoCatalogo"), f_str_licencia(True))
            End If

            If t_obj_subTipo.a_int_id_tipoCatalogo = enu_tipoCatalogo.EQUIPO Then
                Call s_crearEntradaMenu(t_obj_subTipo)
            End If
        Else
            ' Menu entries are adjusted before the update whenever either the old type or the new
            ' one is EQUIPO.
            If (t_obj_subTipo.a_int_id_tipoCatalogo = enu_tipoCatalogo.EQUIPO) Or (t_enu_tipoCatalogo = enu_tipoCatalogo.EQUIPO) Then
                Call s_actualizarEntradaMenu(t_obj_subTipo, t_enu_tipoCatalogo)
            End If

            t_str_resultado = t_obj_subTipo.f_strActualizar(Nothing)
        End If

        ' Any non-empty result becomes an exception prefixed with the errorGuardar resource text.
        If t_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & t_str_resultado)
        End If
        '---Cargar valoe de Eid si es INSERT
        If a_int_idRegistroSeleccionado <> t_obj_subTipo.a_int_id Then
            Me.a_int_idRegistroSeleccionado = t_obj_subTipo.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub


    ''' <summary>
    ''' Builds a SQL WHERE clause starting from "1=1" so each criterion can be appended with " and
    ''' ". Single quotes in text are doubled. Example: name O'Ring, empty code and type 4 give "1=1
    ''' and [subtipoCatalogo] like '%O''Ring%' and [id_tipoCatalogo] =4".
    ''' </summary>
    Overrides Function f_str_obtenerFiltro() As String
        Dim t_str_filtro = "1=1"
        'Filtrar texto
        If txt_subtipoCatalogo.Text <> "" Then
            t_str_filtro = t_str_filtro + " and [subtipoCatalogo] like '%" + txt_subtipoCatalogo.Text.Replace("'", "''") + "%'"
        End If
        'Filtrar texto codigo
        If txt_subtipoCatalogo_codigo.Text <> "" Then
            t_str_filtro = t_str_filtro + " and [subtipoCatalogo_codigo] like '%" + txt_subtipoCatalogo_codigo.Text.Replace("'", "''") + "%'"
        End If
        'Filtrar valor de la lista
        If bus_tipoCatalogo.ValorSeleccionado <> -1 Then
            t_str_filtro = t_str_filtro & " and [id_tipoCatalogo] =" & bus_tipoCatalogo.ValorSeleccionado
        End If
        Return t_str_filtro
    End Function

    ''' <summary>
    ''' Focus or click shows the balloon with the field's help resource text; blur or a keypress
    ''' hides the element tbl_bocadillo. The lookup takes its help text through textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_subtipoCatalogo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_subtipocatalogo_subtipocatalogo & "')"
        txt_subtipoCatalogo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_subtipocatalogo_subtipocatalogo & "')"
        txt_subtipoCatalogo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoCatalogo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoCatalogo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_subtipocatalogo_subtipocatalogo_codigo & "')"
        txt_subtipoCatalogo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_subtipocatalogo_subtipocatalogo_codigo & "')"
        txt_subtipoCatalogo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoCatalogo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_subtipocatalogo_id_tipocatalogo
    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are cleared; the onblur and onkeypress handlers remain and only
    ''' hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_subtipoCatalogo.Attributes.Item("onclick") = ""
        txt_subtipoCatalogo.Attributes.Item("onfocus") = ""
        txt_subtipoCatalogo_codigo.Attributes.Item("onclick") = ""
        txt_subtipoCatalogo_codigo.Attributes.Item("onfocus") = ""
        bus_tipoCatalogo.textoBocadillo = ""
    End Sub
    ''' <summary>
    ''' Empty hooks called on every state change; search and edit currently use the same controls.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Inserts two menu entries for an equipment subtype, both of type Menu_Clases_equipos with
    ''' order 10, the subtype name as caption and its id as code. The first hangs under the
    ''' equipment menu and opens the equipment page, the second hangs under the catalog menu and
    ''' opens the catalog page, each with the parameter t set to the subtype id. A parent lookup
    ''' that finds nothing yields 0. The insert results are not checked.
    ''' </summary>
    Public Sub s_crearEntradaMenu(p_obj_subtipo As samm_datos.cat_subtipoCatalogo)
        Dim t_obj_menuEquipo = New samm_datos.gui_funcionalidad(f_int_usuarioActual) With {
           .a_bol_esMenu = True,
           .a_int_id_funcionalidad = f_int_id_equipoMenu(),
           .a_int_id_tipoFuncionalidad = enu_tipoFuncionalidad.Menu_Clases_equipos,
           .a_int_orden = 10,
           .a_str_funcionalidad = p_obj_subtipo.a_str_subtipoCatalogo,
           .a_str_funcionalidad_codigo = p_obj_subtipo.a_int_id & "",
           .a_str_nombreComando = "",
           .a_str_nombreControl = "",
           .a_str_url = "/forms/equ/equ_equipo.aspx?t=" & p_obj_subtipo.a_int_id
       }
        t_obj_menuEquipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("gui_funcionalidad"), Nothing)

        Dim t_obj_menuEquipo1 As New samm_datos.gui_funcionalidad(f_int_usuarioActual) With {
           .a_bol_esMenu = True,
           .a_int_id_funcionalidad = f_int_elementosMenu(),
           .a_int_id_tipoFuncionalidad = enu_tipoFuncionalidad.Menu_Clases_equipos,
           .a_int_orden = 10,
           .a_str_funcionalidad = p_obj_subtipo.a_str_subtipoCatalogo,
           .a_str_funcionalidad_codigo = p_obj_subtipo.a_int_id & "",
           .a_str_nombreComando = "",
           .a_str_nombreControl = "",
           .a_str_url = "/forms/cat/cat_catalogo_equipo.aspx?t=" & p_obj_subtipo.a_int_id
       }
        t_obj_menuEquipo1.f_strInsertar(f_str_licencia(True), f_str_empresaActual("gui_funcionalidad"), Nothing)
    End Sub

    ''' <summary>
    ''' Finds the menu entries by type Menu_Clases_equipos and code equal to the subtype id, sorted
    ''' by id. An unchanged type renames them to the current subtype name. A change to EQUIPO
    ''' creates them, and a change away from EQUIPO deactivates them through f_strActivar.
    ''' </summary>
    Public Sub s_actualizarEntradaMenu(ByVal p_obj_subtipo As samm_datos.cat_subtipoCatalogo, ByVal t_enu_tipoCatqalogAnterior As enu_tipoCatalogo)
        If p_obj_subtipo.a_int_id_tipoCatalogo = t_enu_tipoCatqalogAnterior Then

            Dim t_dtt_gui_funcionalidad As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipoFuncionalidad=" & enu_tipoFuncionalidad.Menu_Clases_equipos & " and funcionalidad_codigo=" & p_obj_subtipo.a_int_id, "", "id", f_str_empresaActual("gui_funcionalidad"))

            If t_dtt_gui_funcionalidad.Rows.Count > 0 Then
                ' Rows 0 and 1 are taken to be the two entries that s_crearEntradaMenu inserts for
                ' this subtype.
                Dim t_obj_gui_funcionalidad As New gui_funcionalidad(CInt(t_dtt_gui_funcionalidad.Rows(0).Item("id")), f_int_usuarioActual)
                t_obj_gui_funcionalidad.a_str_funcionalidad = p_obj_subtipo.a_str_subtipoCatalogo
                t_obj_gui_funcionalidad.f_strActualizar(Nothing)

                Dim t_obj_gui_funcionalidad1 As New gui_funcionalidad(CInt(t_dtt_gui_funcionalidad.Rows(1).Item("id")), f_int_usuarioActual)
                t_obj_gui_funcionalidad1.a_str_funcionalidad = p_obj_subtipo.a_str_subtipoCatalogo
                t_obj_gui_funcionalidad1.f_strActualizar(Nothing)
            End If
        ElseIf (t_enu_tipoCatqalogAnterior <> enu_tipoCatalogo.EQUIPO) And p_obj_subtipo.a_int_id_tipoCatalogo = enu_tipoCatalogo.EQUIPO Then
            Call s_crearEntradaMenu(p_obj_subtipo)
        ElseIf t_enu_tipoCatqalogAnterior = enu_tipoCatalogo.EQUIPO Then
            Dim t_dtt_gui_funcionalidad As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipoFuncionalidad=" & enu_tipoFuncionalidad.Menu_Clases_equipos & " and funcionalidad_codigo=" & p_obj_subtipo.a_int_id, "", "id", f_str_empresaActual("gui_funcionalidad"))

            If t_dtt_gui_funcionalidad.Rows.Count > 0 Then
                Dim t_obj_gui_funcionalidad As New gui_funcionalidad(CInt(t_dtt_gui_funcionalidad.Rows(0).Item("id")), f_int_usuarioActual)
                t_obj_gui_funcionalidad.a_bol_active = False
                t_obj_gui_funcionalidad.f_strActivar(Nothing)

                Dim t_obj_gui_funcionalidad1 As New gui_funcionalidad(CInt(t_dtt_gui_funcionalidad.Rows(1).Item("id")), f_int_usuarioActual)
                t_obj_gui_funcionalidad1.a_bol_active = False
                t_obj_gui_funcionalidad1.f_strActivar(Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Locks the type lookup when any equipment row or equipment catalog row refers to this
    ''' subtype, and unlocks it when none does.
    ''' </summary>
    Public Sub s_validarCambiodeTipo(ByVal p_obj_subtipo As samm_datos.cat_subtipoCatalogo)
        Dim t_dtt_equipos As DataTable = samm_datos.equ_equipo.f_dttequ_equipos("cat_catalogo_equipo_id_subtipoCatalogo=" & p_obj_subtipo.a_int_id, "", "id", f_str_empresaActual("equ_equipo"))

        Dim t_dtt_catalogos As DataTable = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_subtipoCatalogo=" & p_obj_subtipo.a_int_id, "", "id", f_str_empresaActual("cat_catalogo.equipo"))

        If t_dtt_equipos.Rows.Count > 0 Or t_dtt_catalogos.Rows.Count > 0 Then
            Me.bus_tipoCatalogo.a_bol_deshabilitar = True
        Else
            Me.bus_tipoCatalogo.a_bol_deshabilitar = False
        End If


    End Sub


    ''' <summary>
    ''' Returns the id of the first entry, by id, whose command name is 'equ'; the parent of the
    ''' equipment page entries, or 0 if there is none.
    ''' </summary>
    Public Function f_int_id_equipoMenu() As Integer
        Dim t_dtt_datos As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("nombreComando='equ'", "", "id", f_str_empresaActual("gui_funcionalidad"))
        If t_dtt_datos.Rows.Count > 0 Then
            Return CInt(t_dtt_datos.Rows(0).Item("id"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the first entry, by id, for control cat_catalogo with order 1 and functionality type
    ''' 3; the parent of the catalog page entries, or 0 if there is none.
    ''' </summary>
    Public Function f_int_elementosMenu() As Integer
        Dim t_dtt_datos As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("nombreControl='cat_catalogo' and orden=1 and id_tipofuncionalidad=3", "", "id", f_str_empresaActual("gui_funcionalidad"))
        If t_dtt_datos.Rows.Count > 0 Then
            Return CInt(t_dtt_datos.Rows(0).Item("id"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Insert and duplicate make the type lookup a required field in validation group "form" and
    ''' bind its choices.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_tipoCatalogo.a_str_grupoValidacion = "form"
        bus_tipoCatalogo.a_bln_obligatorio = True
        bus_tipoCatalogo.s_enlazar()
    End Sub

    ''' <summary>
    ''' Viewing and searching drop the required rule, so an empty type still allows a search.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_tipoCatalogo.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
