' Edits and searches cancellation-reason records (ort_motivoCancelacion) in a user control whose
' behaviour is driven by the inherited form state a_enu_estadoFormulario. On first load, the
' labels are filled, including six schedule-type checkbox captions read by fixed ids 1 to 6 from
' the ort_tipoProgramacion catalog. s_enlazar then loads a record, its responsible flag and its
' linked schedule types, and sets the state. The save button either stores the record and its
' schedule-type links and asks the host to refresh its grid, or, in search state, passes the host
' a filter built by f_str_obtenerFiltro. s_cambiarEstadoControles restyles the inputs for each
' state, and the help checkbox adds or removes client-side help bubbles.
Imports samm_logica
Imports website.samm_web
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext
Imports System.Data.SqlClient
Imports website.Resources
Imports System.Collections.Generic

Namespace samm_componentes
Partial Class controles_seg_ort_motivoCancelacion
    Inherits formularioASCX

    ' Fields
    Private m_bol_registroEditable As Boolean

    ' Methods
    '''<summary>Métodos relacionados con el ciclo de vida de la página/control</summary>
    ' *********************************************************************************************************** '
    ' ***************************************** EVENTOS DE LA PAGINA ******************************************** '
    ' *********************************************************************************************************** '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request; on postbacks their text is kept by view
        ' state, so the catalog is not queried again.
        If (Not Page.IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' The same image button serves two purposes, depending on the form state; in any other state,
    ''' such as enlazar, a click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If (((Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar) _
         Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar))) Then
            ' Saving may throw on a failed insert or update, and then the grid refresh and the
            ' panel update below are skipped.
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' The master page's upp_barra UpdatePanel is refreshed explicitly so that it reflects
            ' the save during a partial postback; the cast fails if the master has no control with
            ' that id.
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf (Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
            ' In search state nothing is saved; the host receives the WHERE fragment as the
            ' command argument and filters its grid with it.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (Me.chb_ayudaCampo.Checked = True) Then
            ' Checking the box wires client help bubbles onto every input; unchecking removes part
            ' of them again.
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        ' The whole schedule-type catalog for the current company is loaded once here, and each
        ' label below picks its row by a fixed id.
        Dim p_dtt_tipoProgramaciones As DataTable = ort_tipoProgramacion.f_dttort_tipoProgramaciones(String.Empty, String.Empty, String.Empty, web.f_str_empresaActual)

        Me.lbl_motivoCancelacion.Text = website.Resources.res_metadata.ort_motivocancelacion_motivocancelacion
        Me.lbl_motivoCancelacion_codigo.Text = website.Resources.res_metadata.ort_motivocancelacion_motivocancelacion_codigo
        Me.lbl_responsableServicio.Text = website.Resources.res_metadata.ort_motivocancelacion_responsableservicio

        Me.lbl_tipoProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_id_tipoprogramacion")
        ' Ids 1 to 6 map one-to-one to the six checkboxes, in the same order that
        ' s_enlazarTipoProgramacion, f_str_obtenerFiltro and s_guardarTipoProgrmacionesAsociadas
        ' use. First() throws if the catalog has no row with that id.
        Me.lbl_disponible_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 1.ToString).First()("tipoProgramacion")
        Me.lbl_noDisponible_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 2.ToString).First()("tipoProgramacion")
        Me.lbl_otAsignada_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 3.ToString).First()("tipoProgramacion")
        Me.lbl_aplazamiento_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 4.ToString).First()("tipoProgramacion")
        Me.lbl_cancelada_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 5.ToString).First()("tipoProgramacion")
        Me.lbl_reportado_tipoProgramacion.Text = p_dtt_tipoProgramaciones.Select("id = " + 6.ToString).First()("tipoProgramacion")

        Me.vlsFormulario.HeaderText = res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first, and then each state restyles the inputs. enlazar uses the _blo
    ''' classes, buscar the _bus classes, and Insertar or Duplicar the plain classes.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.enlazar) Then
            Me.s_ocultarControlesBusqueda()
            Me.txt_motivoCancelacion.CssClass = "txt_formulario_blo"
            Me.txt_motivoCancelacion_codigo.CssClass = "txt_formulario_blo"
            Me.rbl_responsableServicio.CssClass = "rbl_blo"
            Me.chk_disponible_tipoProgramacion.CssClass = "_blo"
            Me.chk_noDisponible_tipoProgramacion.CssClass = "_blo"
            Me.chk_otAsignada_tipoProgramacion.CssClass = "_blo"
            Me.chk_aplazamiento_tipoProgramacion.CssClass = "_blo"
            Me.chk_cancelada_tipoProgramacion.CssClass = "_blo"
            Me.chk_reportado_tipoProgramacion.CssClass = "_blo"
        End If
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
            ' Entering search clears every input first, so values left from a displayed record do
            ' not silently become filter conditions.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.txt_motivoCancelacion.CssClass = "txt_formulario_bus"
            Me.txt_motivoCancelacion_codigo.CssClass = "txt_formulario_bus"
            Me.rbl_responsableServicio.CssClass = "rbl_bus"
            Me.chk_disponible_tipoProgramacion.CssClass = "chk"
            Me.chk_noDisponible_tipoProgramacion.CssClass = "chk"
            Me.chk_otAsignada_tipoProgramacion.CssClass = "chk"
            Me.chk_aplazamiento_tipoProgramacion.CssClass = "chk"
            Me.chk_cancelada_tipoProgramacion.CssClass = "chk"
            Me.chk_reportado_tipoProgramacion.CssClass = "chk"
        End If
        If (((Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar) _
            Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar))) Then
            ' Insert and duplicate keep the current values, so a duplicated record starts from the
            ' data of its source.
            Me.s_ocultarControlesBusqueda()
            Me.txt_motivoCancelacion.CssClass = "txt_formulario"
            Me.txt_motivoCancelacion_codigo.CssClass = "txt_formulario"
            Me.rbl_responsableServicio.CssClass = "rbl"
            Me.chk_disponible_tipoProgramacion.CssClass = "chk"
            Me.chk_noDisponible_tipoProgramacion.CssClass = "chk"
            Me.chk_otAsignada_tipoProgramacion.CssClass = "chk"
            Me.chk_aplazamiento_tipoProgramacion.CssClass = "chk"
            Me.chk_cancelada_tipoProgramacion.CssClass = "chk"
            Me.chk_reportado_tipoProgramacion.CssClass = "chk"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_motivoCancelacion.Text = ""
        Me.txt_motivoCancelacion_codigo.Text = ""
        ' Setting SelectedValue to Nothing leaves the radio list with no item selected.
        ' f_str_obtenerFiltro then skips the responsible condition, and s_guardarFormulario leaves
        ' the entity's flag untouched.
        Me.rbl_responsableServicio.SelectedValue = Nothing

        Me.chk_disponible_tipoProgramacion.Checked = False
        Me.chk_noDisponible_tipoProgramacion.Checked = False
        Me.chk_otAsignada_tipoProgramacion.Checked = False
        Me.chk_aplazamiento_tipoProgramacion.Checked = False
        Me.chk_cancelada_tipoProgramacion.Checked = False
        Me.chk_reportado_tipoProgramacion.Checked = False
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' SetFocus takes the client id, so the browser focuses the description textbox rather than
        ' the user control itself.
        SetFocus(txt_motivoCancelacion.ClientID)
    End Sub

    ''' <summary>Permite enlazar controles remotos y enviar y llenar propiedades con datos de entidades de negocio</summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of 0 or less do nothing at all, so the previous field values and form state remain.
        If (p_int_idRegistro > 0) Then

            Dim p_obj_motivoCancelacion As New ort_motivoCancelacion(p_int_idRegistro, web.f_int_usuarioActual)
            ' The selected id must be stored before s_enlazarTipoProgramacion runs, because that
            ' method reads a_int_idRegistroSeleccionado rather than taking a parameter.
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = p_obj_motivoCancelacion.f_str_getUid
            ' Editability is decided by the application from the record's uid and table name. It
            ' is kept in m_bol_registroEditable and decides below whether the form can switch to
            ' an editable state.
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "ort_motivoCancelacion")
            If Not Me.m_bol_registroEditable Then
                ' For a record that cannot be edited, the entity also loads its auxiliary data
                ' before the fields are filled.
                Call p_obj_motivoCancelacion.f_str_enlazarAuxiliares()
            End If

            txt_motivoCancelacion.Text = p_obj_motivoCancelacion.a_str_motivoCancelacion
            txt_motivoCancelacion_codigo.Text = p_obj_motivoCancelacion.a_str_motivoCancelacion_codigo

            If p_obj_motivoCancelacion.a_bol_responsableServicio Then
                ' The radio list stores the boolean as "1" or "0", which is the form that CBool
                ' reads back in s_guardarFormulario and that the filter compares against
                ' [responsableServicio].
                rbl_responsableServicio.SelectedValue = "1"
            Else
                rbl_responsableServicio.SelectedValue = "0"
            End If
            'Cargar los Tipos de programaciones Asociados
            s_enlazarTipoProgramacion()

            ' Establecer Estado
            If Me.m_bol_registroEditable Then
                If ((Me.a_int_idRegistroSeleccionado = 0) AndAlso Me.a_bln_puedeCrear) Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf ((Me.a_int_idRegistroSeleccionado > 0) AndAlso Me.a_bln_puedeEditar) Then
                    ' An existing editable record whose user has edit permission is put in
                    ' Insertar state, which is the state in which the save button writes changes.
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.enlazar
                End If
            Else
                ' A record that cannot be edited always ends read-only, whatever permissions the
                ' user holds.
                Me.a_enu_estadoFormulario = enu_estadoFormulario.enlazar
            End If
        End If
    End Sub

    Public Sub s_enlazarTipoProgramacion()
        ' Only the association rows of the currently selected record are read; each checkbox is
        ' then checked when at least one row carries its schedule-type id.
        Dim p_dtt_tipoProgramaciones As DataTable = ort_tipoProgramacion_motivoCancelacion.f_dtt_obtenerXMotivoCancelacion(a_int_idRegistroSeleccionado, web.f_str_empresaActual)

        ' For example, if the rows hold id_tipoProgramacion 2 and 5, only chk_noDisponible and
        ' chk_cancelada end checked and the other four are cleared.
        chk_disponible_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 1.ToString).FirstOrDefault Is Nothing
        chk_noDisponible_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 2.ToString).FirstOrDefault Is Nothing
        chk_otAsignada_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 3.ToString).FirstOrDefault Is Nothing
        chk_aplazamiento_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 4.ToString).FirstOrDefault Is Nothing
        chk_cancelada_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 5.ToString).FirstOrDefault Is Nothing
        chk_reportado_tipoProgramacion.Checked = Not p_dtt_tipoProgramaciones.Select("id_tipoProgramacion = " + 6.ToString).FirstOrDefault Is Nothing
    End Sub

    ''' <summary>Permite guardar un nuevo registro con base en la información ingresada en los controles del formulario.</summary>
    Public Sub s_guardarFormulario()
        ' A selected id of 0 builds a new entity, and any other id builds one for the existing
        ' record. The same object is then used for insert or update.
        Dim p_obj_motivoCancelacion As New ort_motivoCancelacion(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim p_str_resultado As String = ""
        p_obj_motivoCancelacion.a_str_motivoCancelacion = txt_motivoCancelacion.Text
        p_obj_motivoCancelacion.a_str_motivoCancelacion_codigo = txt_motivoCancelacion_codigo.Text
        ' With no radio item selected the flag is not assigned, so the entity keeps the value it
        ' already had. CBool turns "1" into True and "0" into False.
        If (rbl_responsableServicio.SelectedValue <> Nothing) Then
            p_obj_motivoCancelacion.a_bol_responsableServicio = CBool(rbl_responsableServicio.SelectedValue)
        End If

        If (a_int_idRegistroSeleccionado = 0) Then
            ' Only records without an id are inserted; after success the entity's a_int_id holds
            ' the generated id, which the duplicate step and the id update below rely on.
            p_str_resultado = p_obj_motivoCancelacion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            If (Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar) Then
                ' When duplicating, the intermediate-table rows of the source record
                ' a_int_idRegistroDuplicar are copied to the new id. This happens before the
                ' result check below, so it also runs when the insert returned an error text.
                Call Aplicacion.f_str_duplicarRegistroEnIntermedias("ort_motivoCancelacion", Me.a_int_idRegistroDuplicar, p_obj_motivoCancelacion.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("ort_motivoCancelacion"), web.f_str_licencia(True))
            End If
        Else
            p_str_resultado = p_obj_motivoCancelacion.f_strActualizar(Nothing)
        End If

        ' An empty result string means success, and any other text is appended to the generic
        ' save-error message and thrown to the caller.
        If (p_str_resultado <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + p_str_resultado)
        Else ' si la inserción o actualización (entidad transaccional principal) resultó ok, establecemos la variable del id seleccionado con el autogenerado en caso de inserción.
            ' The id differs only after an insert, so the control adopts the new id and restyles
            ' itself; later saves then update this record instead of inserting again.
            If (Me.a_int_idRegistroSeleccionado <> p_obj_motivoCancelacion.a_int_id) Then
                Me.a_int_idRegistroSeleccionado = p_obj_motivoCancelacion.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
        ' The links are saved last because they use a_int_idRegistroSeleccionado, which holds the
        ' new id only after the step above. A thrown error skips this call.
        s_guardarTipoProgrmacionesAsociadas()
    End Sub

    Public Sub s_guardarTipoProgrmacionesAsociadas()
        ' The six flags are passed in catalog id order 1 to 6, matching the labels. The business
        ' layer receives the full set of checked states for the record in a single call.
        Dim p_str_resultadoTipoProgramacinesAsoc As String = ort_tipoProgramacion_motivoCancelacion.f_str_asociarTiposProgramacion(a_int_idRegistroSeleccionado, chk_disponible_tipoProgramacion.Checked, chk_noDisponible_tipoProgramacion.Checked, chk_otAsignada_tipoProgramacion.Checked, chk_aplazamiento_tipoProgramacion.Checked, chk_cancelada_tipoProgramacion.Checked, chk_reportado_tipoProgramacion.Checked, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))

        ' A null or empty result counts as success, and any other text is thrown with the generic
        ' save-error prefix.
        If Not String.IsNullOrEmpty(p_str_resultadoTipoProgramacinesAsoc) Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + p_str_resultadoTipoProgramacinesAsoc)
        End If
    End Sub

    ''' <summary>Permite Obtener el filtro de búsqueda desde los controles llenos de la página/control</summary>
    ''' <returns>String</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' The filter starts as "1=1" so that every condition can be appended with a leading " and
        ' " whether or not an earlier one was added; with no input the result stays "1=1" and
        ' matches all rows.
        Dim p_str_filtro As String = "1=1"
        Dim p_lst_tipoProgramacion As New List(Of Integer)

        If (Me.txt_motivoCancelacion.Text <> "") Then
            ' Text fields use a contains match with single quotes doubled. For example, "lluvia"
            ' in the description gives " and [motivoCancelacion] like '%lluvia%'", and "a'b"
            ' becomes '%a''b%'.
            p_str_filtro += " and [motivoCancelacion] like '%" + txt_motivoCancelacion.Text.Replace("'", "''") + "%'"
        End If
        If (Me.txt_motivoCancelacion_codigo.Text <> "") Then
            p_str_filtro += " and [motivoCancelacion_codigo] like '%" + txt_motivoCancelacion_codigo.Text.Replace("'", "''") + "%'"
        End If
        ' RadioButtonList returns an empty string when nothing is selected, so the condition is
        ' added only for "1" or "0" and yields, for instance, " and [responsableServicio] = 1".
        If (Me.rbl_responsableServicio.SelectedValue <> "") Then
            p_str_filtro += " and [responsableServicio] = " + rbl_responsableServicio.SelectedValue
        End If

        ' Each checked box adds its fixed catalog id, the same ids used by the labels and by the
        ' save call.
        If Me.chk_disponible_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(1)
        If Me.chk_noDisponible_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(2)
        If Me.chk_otAsignada_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(3)
        If Me.chk_aplazamiento_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(4)
        If Me.chk_cancelada_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(5)
        If Me.chk_reportado_tipoProgramacion.Checked Then p_lst_tipoProgramacion.Add(6)

        ' Checked schedule types are resolved through the association table, and a reason matches
        ' when it has an active link to any one of them. For example, checks on boxes 1 and 5
        ' query "id_tipoProgramacion in (1,5) and active = 1".
        If (p_lst_tipoProgramacion.Count > 0) Then
            Dim p_dtt_Motivos As DataTable = ort_tipoProgramacion_motivoCancelacion.f_dttort_tipoProgramacion_motivoCancelaciones("id_tipoProgramacion in (" + String.Join(",", p_lst_tipoProgramacion) + ") and active = 1", String.Empty, "id_motivoCancelacion", web.f_str_empresaActual)
            If (p_dtt_Motivos.Rows.Count > 0) Then
                ' The matching reasons are turned into a comma-separated id list built by
                ' Miscelanea.f_str_campoToComas from the id_motivoCancelacion column, which
                ' restricts the grid to those ids.
                p_str_filtro += " and id in (" + Miscelanea.f_str_campoToComas(p_dtt_Motivos, "id_motivoCancelacion", ",") + ")"
            Else
                ' When no reason is linked to the checked types, " and 1=0" makes the filter match
                ' nothing, instead of dropping the condition and returning every reason.
                p_str_filtro += " and 1=0"
            End If
        End If

        Return p_str_filtro
    End Function

    ' *********************************************************************************************************** '
    ' **************************************** PRIVADAS *************************************************** '
    ' *********************************************************************************************************** '

    Private Sub establecerToolTipAyuda()
        ' The catalog is read again on every call, and the checkbox bubbles show the schedule-type
        ' name itself rather than a text from res_campoAyuda.
        Dim p_dtt_tipoProgramaciones As DataTable = ort_tipoProgramacion.f_dttort_tipoProgramaciones(String.Empty, String.Empty, String.Empty, web.f_str_empresaActual)

        ' Click and focus both open the bubble with the field's help text, placed inside single
        ' quotes in the JavaScript call.
        txt_motivoCancelacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_motivocancelacion + "')"
        txt_motivoCancelacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_motivocancelacion + "')"
        ' Leaving the textbox or typing into it hides the bubble table tbl_bocadillo.
        txt_motivoCancelacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoCancelacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoCancelacion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_motivocancelacion_codigo + "')"
        txt_motivoCancelacion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_motivocancelacion_codigo + "')"
        txt_motivoCancelacion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoCancelacion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_responsableServicio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_responsableservicio + "')"
        rbl_responsableServicio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.ort_motivocancelacion_responsableservicio + "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared so clicks
        ' there do not call ocultar_bocadillo; leaving the list restores that handler.
        rbl_responsableServicio.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_responsableServicio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' Each checkbox gets the same four handlers: click and focus show the type name, and mouse
        ' over or out suspends or restores the document-level mousedown hiding.
        chk_disponible_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 1.ToString).First()("tipoProgramacion") & "')"
        chk_disponible_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 1.ToString).First()("tipoProgramacion") & "')"
        chk_disponible_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_disponible_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        chk_noDisponible_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 2.ToString).First()("tipoProgramacion") & "')"
        chk_noDisponible_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 2.ToString).First()("tipoProgramacion") & "')"
        chk_noDisponible_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_noDisponible_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        chk_otAsignada_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 3.ToString).First()("tipoProgramacion") & "')"
        chk_otAsignada_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 3.ToString).First()("tipoProgramacion") & "')"
        chk_otAsignada_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_otAsignada_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        chk_aplazamiento_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 4.ToString).First()("tipoProgramacion") & "')"
        chk_aplazamiento_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 4.ToString).First()("tipoProgramacion") & "')"
        chk_aplazamiento_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_aplazamiento_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        chk_cancelada_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 5.ToString).First()("tipoProgramacion") & "')"
        chk_cancelada_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 5.ToString).First()("tipoProgramacion") & "')"
        chk_cancelada_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_cancelada_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        chk_reportado_tipoProgramacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 6.ToString).First()("tipoProgramacion") & "')"
        chk_reportado_tipoProgramacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_dtt_tipoProgramaciones.Select("id = " + 6.ToString).First()("tipoProgramacion") & "')"
        chk_reportado_tipoProgramacion.Attributes("onmouseover") = "document.onmousedown = null;"
        chk_reportado_tipoProgramacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are blanked; the onblur, onkeypress, onmouseover and onmouseout
        ' handlers set by establecerToolTipAyuda remain on the controls.
        txt_motivoCancelacion.Attributes("onclick") = ""
        txt_motivoCancelacion.Attributes("onfocus") = ""
        txt_motivoCancelacion_codigo.Attributes("onclick") = ""
        txt_motivoCancelacion_codigo.Attributes("onfocus") = ""
        rbl_responsableServicio.Attributes("onclick") = ""
        rbl_responsableServicio.Attributes("onfocus") = ""

        chk_disponible_tipoProgramacion.Attributes("onclick") = ""
        chk_disponible_tipoProgramacion.Attributes("onfocus") = ""
        chk_noDisponible_tipoProgramacion.Attributes("onclick") = ""
        chk_noDisponible_tipoProgramacion.Attributes("onfocus") = ""
        chk_otAsignada_tipoProgramacion.Attributes("onclick") = ""
        chk_otAsignada_tipoProgramacion.Attributes("onfocus") = ""
        chk_aplazamiento_tipoProgramacion.Attributes("onclick") = ""
        chk_aplazamiento_tipoProgramacion.Attributes("onfocus") = ""
        chk_cancelada_tipoProgramacion.Attributes("onclick") = ""
        chk_cancelada_tipoProgramacion.Attributes("onfocus") = ""
        chk_reportado_tipoProgramacion.Attributes("onclick") = ""
        chk_reportado_tipoProgramacion.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub
End Class
End Namespace
