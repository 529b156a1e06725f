' Edits, views and searches gui_detalleBloqueHome records inside a user control built on
' formularioASCX. s_enlazar loads a record into the controls and picks the inherited form state,
' a_enu_estadoFormulario. s_cambiarEstadoControles restyles and enables the controls for that
' state. The save button then either writes the record through s_guardarFormulario or raises
' OnActualizaGrilla with the filter from f_str_obtenerFiltro. The methods share
' a_int_idRegistroSeleccionado and the state value. The drp_resultados items must exist before
' anything selects or indexes them, which is why several methods call s_inicializarControles when
' the list is empty.
Option Explicit On
Option Infer Off

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Public Class controles_seg_gui_detalleBloqueHome
    Inherits website.samm_web.formularioASCX


#Region "Propiedades"

    ''' <summary>
    ''' Set only in s_enlazar, from samm_logica.Aplicacion.f_bol_registroEditable for the record's
    ''' uid. When False, the lookup text comes from the record's auxiliary data and the form is
    ''' forced into verDetalle. When True, the lookup gets the record's id and the state follows the
    ''' user's permissions.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#End Region

#Region "Métodos"


    ''' <summary>
    ''' Runs on every load of the control, but only fills labels and the dropdown on a first load
    ''' whose dropdown is still empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Resource texts and dropdown items are loaded only on first load, unless the page's Load
        ' already loaded them through s_enlazar or s_cambiarEstadoControles. ListItemCollection.Add
        ' appends, so running this again would add a second set of options.
        If Not IsPostBack AndAlso drp_resultados.Items.Count = 0 Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' The button does one of two jobs, depending on the state. In nuevo or duplicar it saves and
    ''' then notifies the parent. In buscando it only sends the current filter. In any other state,
    ''' such as verDetalle, the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or _
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
            ' If saving throws, the exception propagates, so neither the grid notification nor the
            ' panel refresh below runs.
            s_guardarFormulario()
            ' Raises the control's grid event with command name "guardarRegistro" and an empty
            ' argument, so the host can reload its grid after the write.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Refreshes the master page's "upp_barra" UpdatePanel within the same partial
            ' postback, found by its id through Page.Master.FindControl.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            ' In search mode the command argument is the filter string built from the search
            ' boxes, for example "1=1 and [orden] >= 2".
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Toggles the field-help balloons. Checking attaches the client handlers, and unchecking
    ''' overwrites them and hides any balloon already shown.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

    '<Comentarios por desarrollador>
    ' Metodo:   public void s_inicializarControles()
    ' Objetivo:  Cargar los recursos del formulario
    '</Comentarios por desarrollador>
    Public Sub s_inicializarControles()
        ' Label texts come from the res_metadata resource file, keyed by the table and field name
        ' in lower case.
        lbl_detalleBloqueHome.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_detallebloquehome")
        lbl_detalleBloqueHome_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_detallebloquehome_codigo")
        lbl_id_bloqueHome.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_id_bloquehome")
        lbl_tipoCampo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_tipocampo")
        lbl_orden.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_orden")
        lbl_tipoBloqueHome.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_tipobloquehome")
        lbl_estrategiaFecha.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_estrategiafecha")
        lbl_itemsTab.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_itemstab")
        lbl_posicionTab.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_posiciontab")
        ' The validation summary heading shares the "camposobligatorios" message with the other
        ' forms.
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposobligatorios")
        lbl_ordenResultados.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_detallebloquehome_ordenresultados")

        ' The item order matters: index 0 is the -1 "seleccione" prompt, and indexes 1 to 5 follow
        ' the enum members as added. s_cambiarEstadoControles relies on index 5 being
        ' NoAplicaOrden.
        Dim lis_items As ListItemCollection = drp_resultados.Items
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), -1))
        ' Each text is looked up in res_etiquetas by the enum member's name. The value is the enum
        ' converted to a string, which in VB is its numeric value, so SelectedValue compares
        ' numerically against -1 elsewhere.
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", samm_logica.enu_ordenDetalle.Ninguno.ToString), samm_logica.enu_ordenDetalle.Ninguno))
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", samm_logica.enu_ordenDetalle.AutomaticoAscendente.ToString), samm_logica.enu_ordenDetalle.AutomaticoAscendente))
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", samm_logica.enu_ordenDetalle.AutomaticoDescendente.ToString), samm_logica.enu_ordenDetalle.AutomaticoDescendente))
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", samm_logica.enu_ordenDetalle.Manual.ToString), samm_logica.enu_ordenDetalle.Manual))
        lis_items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", samm_logica.enu_ordenDetalle.NoAplicaOrden.ToString), samm_logica.enu_ordenDetalle.NoAplicaOrden))

    End Sub

    ''' <summary>
    ''' Applies the inherited state in three independent blocks. verDetalle blocks the fields with
    ''' the "_blo" style classes, buscando uses "_bus" and shows the range boxes, and nuevo or
    ''' duplicar uses the plain classes and makes the lookup required. The base implementation runs
    ''' first.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verDetalle Then
            ' In view mode the range boxes are hidden, and the lookup is made optional so
            ' validation cannot stop the page.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_detalleBloqueHome.CssClass = "txt_formulario_blo"
            txt_detalleBloqueHome_codigo.CssClass = "txt_formulario_blo"
            bus_bloqueHome.CssClass = "_blo"
            txt_tipoCampo.CssClass = "txt_entero_blo"
            txt_orden.CssClass = "txt_entero_blo"
            txt_tipoBloqueHome.CssClass = "txt_entero_blo"
            txt_estrategiaFecha.CssClass = "txt_entero_blo"
            txt_itemsTab.CssClass = "txt_entero_blo"
            txt_posicionTab.CssClass = "txt_entero_blo"
            drp_resultados.CssClass = "drp_blo"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            ' Entering search clears the edit values first, so a record just viewed does not
            ' become part of the filter.
            s_limpiarControles()
            ' The range boxes are shown and relabelled here. In search mode each main box is the
            ' lower bound and its _bus twin is the upper bound.
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_detalleBloqueHome.CssClass = "txt_formulario_bus"
            txt_detalleBloqueHome_codigo.CssClass = "txt_formulario_bus"
            bus_bloqueHome.CssClass = "_bus"
            txt_tipoCampo.CssClass = "txt_entero_bus"
            txt_orden.CssClass = "txt_entero_bus"
            txt_tipoBloqueHome.CssClass = "txt_entero_bus"
            txt_estrategiaFecha.CssClass = "txt_entero_bus"
            txt_itemsTab.CssClass = "txt_entero_bus"
            txt_posicionTab.CssClass = "txt_entero_bus"
            drp_resultados.CssClass = "drp_bus"

        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Or _
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
            s_ocultarControlesBusqueda()
            ' Edit mode makes the lookup required in validation group "form" and rebinds its
            ' choices.
            s_controlesEdicion()
            txt_detalleBloqueHome.CssClass = "txt_formulario"
            txt_detalleBloqueHome_codigo.CssClass = "txt_formulario"
            bus_bloqueHome.CssClass = ""
            txt_tipoCampo.CssClass = "txt_entero"
            txt_orden.CssClass = "txt_entero"
            txt_tipoBloqueHome.CssClass = "txt_entero"
            txt_estrategiaFecha.CssClass = "txt_entero"
            txt_itemsTab.CssClass = "txt_entero"
            txt_posicionTab.CssClass = "txt_entero"
            drp_resultados.CssClass = "drp"

            ' This guard must come before Items(5) is read, because on a postback the dropdown may
            ' not yet hold its items.
            If drp_resultados.Items.Count = 0 Then s_inicializarControles()
            ' Item 5, NoAplicaOrden, is enabled only when the detail name, in lower case, is
            ' id_estadotipodocumento or id_prioridaddocumento. For example,
            ' "ID_PrioridadDocumento" enables it and "orden" disables it. The check reads the text
            ' box as it is when the state is applied.
            If txt_detalleBloqueHome.Text.ToLower <> "id_estadotipodocumento" Then
                If txt_detalleBloqueHome.Text.ToLower <> "id_prioridaddocumento" Then
                    drp_resultados.Items(5).Enabled = False
                Else
                    drp_resultados.Items(5).Enabled = True
                End If
            Else
                drp_resultados.Items(5).Enabled = True
            End If


        End If

    End Sub

    '<Comentarios por desarrollador>
    ' Metodo:   public overrides void s_limpiarControles()
    ' Objetivo:  Dejar los controles vacios
    '</Comentarios por desarrollador>
    Public Overrides Sub s_limpiarControles()
        ' Only the edit boxes, the lookup and the dropdown are reset. The _bus upper-bound boxes
        ' keep their values.
        txt_detalleBloqueHome.Text = ""
        txt_detalleBloqueHome_codigo.Text = ""
        bus_bloqueHome.s_limpiar()
        txt_tipoCampo.Text = ""
        txt_orden.Text = ""
        txt_tipoBloqueHome.Text = ""
        txt_estrategiaFecha.Text = ""
        txt_itemsTab.Text = ""
        txt_posicionTab.Text = ""
        ' -1 is the value of the "seleccione" prompt item, so this selects the prompt rather than
        ' a real ordering.
        drp_resultados.SelectedValue = -1

    End Sub

    ''' <summary>
    ''' After the base focus handling, focus is sent to the detail-name box by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_detalleBloqueHome.ClientID)
    End Sub

    '<Comentarios por desarrollador>
    ' Metodo:   public void s_enlazar(int p_int_idRegistro)
    ' Objetivo:  Cargar la informacion en los controles
    ' Parametros: p_int_idRegistro - Codigo del registro
    '</Comentarios por desarrollador>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below are ignored entirely. The controls, the selected id and the state
        ' then stay as they were.
        If p_int_idRegistro > 0 Then
            If drp_resultados.Items.Count = 0 Then s_inicializarControles()

            ' The data object is built from the record id and the current user. Its uid feeds the
            ' permission check below.
            Dim obj_detalleBloqueHome As New gui_detalleBloqueHome(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            ' Propieades para los permisos
            a_str_uid = obj_detalleBloqueHome.f_str_getUid

            ' Obtenemos si es o no editable
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gui_detalleBloqueHome")

            ' Traemos los datos de los intermediarios SOLO si NO es editable
            If m_bol_registroEditable = False Then
                ' Auxiliary loading is needed only for read-only records, because only they
                ' display the lookup as plain text from a_str_bloqueHome_aux.
                obj_detalleBloqueHome.f_str_enlazarAuxiliares()
            End If


            txt_detalleBloqueHome.Text = obj_detalleBloqueHome.a_str_detalleBloqueHome
            txt_detalleBloqueHome_codigo.Text = obj_detalleBloqueHome.a_str_detalleBloqueHome_codigo

            If m_bol_registroEditable = True Then
                ' Editable records set the lookup's selected value and blank its text, so the
                ' lookup renders from its own data.
                bus_bloqueHome.ValorSeleccionado = obj_detalleBloqueHome.a_int_id_bloqueHome
                bus_bloqueHome.a_str_texto = ""
            Else
                bus_bloqueHome.a_str_texto = obj_detalleBloqueHome.a_str_bloqueHome_aux
            End If


            ' The integer fields are assigned to text boxes through implicit conversion to their
            ' decimal string.
            txt_tipoCampo.Text = obj_detalleBloqueHome.a_int_tipoCampo
            txt_orden.Text = obj_detalleBloqueHome.a_int_orden
            txt_tipoBloqueHome.Text = obj_detalleBloqueHome.a_int_tipoBloqueHome
            txt_estrategiaFecha.Text = obj_detalleBloqueHome.a_int_estrategiaFecha
            txt_itemsTab.Text = obj_detalleBloqueHome.a_int_itemsTab
            txt_posicionTab.Text = obj_detalleBloqueHome.a_int_posicionTab
            ' The stored ordenResultados must match one of the dropdown's numeric values, which is
            ' why the items are loaded first.
            drp_resultados.SelectedValue = obj_detalleBloqueHome.a_int_ordenResultados

            If m_bol_registroEditable = True Then
                ' At this point the selected id has just been set to a positive value. An editable
                ' record therefore becomes nuevo, which serves as the edit state, when
                ' a_bln_puedeEditar is set, and verDetalle otherwise.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verDetalle
                End If
            Else
                ' Records that fail the editability check are always shown read-only, whatever the
                ' user's permissions.
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.verDetalle
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into a gui_detalleBloqueHome object and inserts it when no record is
    ''' selected (id 0), otherwise updates it. A non-empty result from the data layer is raised as
    ''' an exception.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim strResultado As String = ""
        Dim obj_detalleBloqueHome As New gui_detalleBloqueHome(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' The strategy message label doubles as the validation flag. Any text left in it after the
        ' checks below skips the insert or update.
        lbl_mensaje_estrategia.Text = ""

        obj_detalleBloqueHome.a_str_detalleBloqueHome = txt_detalleBloqueHome.Text
        obj_detalleBloqueHome.a_str_detalleBloqueHome_codigo = txt_detalleBloqueHome_codigo.Text

        ' -1 means nothing is selected in the lookup, so the object keeps the id_bloqueHome it
        ' loaded.
        If bus_bloqueHome.ValorSeleccionado <> -1 Then
            obj_detalleBloqueHome.a_int_id_bloqueHome = bus_bloqueHome.ValorSeleccionado
        End If
        ' Blank numeric boxes leave the loaded values untouched. CInt raises an exception for text
        ' that is not a number.
        If txt_tipoCampo.Text <> "" Then obj_detalleBloqueHome.a_int_tipoCampo = CInt(txt_tipoCampo.Text)
        If txt_orden.Text <> "" Then obj_detalleBloqueHome.a_int_orden = CInt(txt_orden.Text)
        If txt_tipoBloqueHome.Text <> "" Then obj_detalleBloqueHome.a_int_tipoBloqueHome = CInt(txt_tipoBloqueHome.Text)

        ' estrategiaFecha is copied only when tipoCampo is 5. For any other tipoCampo the box is
        ' ignored on save.
        If txt_tipoCampo.Text <> "" AndAlso txt_tipoCampo.Text = 5 Then ' Campo Fecha
            ' With tipoCampo 5, a blank strategy or any value other than 0, 3 or 4 puts the error
            ' text into the label. For example, 2 is rejected, while 3 is stored as 3.
            If txt_estrategiaFecha.Text = "" Then
                lbl_mensaje_estrategia.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estrategiaError")
            ElseIf txt_estrategiaFecha.Text = 4 Then ' Opcion rango de fechas
                If txt_estrategiaFecha.Text <> "" Then obj_detalleBloqueHome.a_int_estrategiaFecha = CInt(txt_estrategiaFecha.Text)
            ElseIf txt_estrategiaFecha.Text = 3 Then 'Opcion Intervalo de Fechas
                If txt_estrategiaFecha.Text <> "" Then obj_detalleBloqueHome.a_int_estrategiaFecha = CInt(txt_estrategiaFecha.Text)
            ElseIf txt_estrategiaFecha.Text = 0 Then
                If txt_estrategiaFecha.Text <> "" Then obj_detalleBloqueHome.a_int_estrategiaFecha = CInt(txt_estrategiaFecha.Text) 'Limpiar
            Else
                lbl_mensaje_estrategia.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estrategiaError")
            End If

        End If

        If txt_itemsTab.Text <> "" Then obj_detalleBloqueHome.a_int_itemsTab = CInt(txt_itemsTab.Text)
        If txt_posicionTab.Text <> "" Then obj_detalleBloqueHome.a_int_posicionTab = CInt(txt_posicionTab.Text)
        ' The "seleccione" prompt (-1) does not overwrite the stored ordering.
        If drp_resultados.SelectedValue > -1 Then obj_detalleBloqueHome.a_int_ordenResultados = CInt(drp_resultados.SelectedValue)

        ' When the strategy check failed, nothing is written and strResultado stays empty, so no
        ' exception is thrown and the shown message is the only feedback.
        If lbl_mensaje_estrategia.Text = "" Then
            If a_int_idRegistroSeleccionado = 0 Then

                ' The insert receives the license and the current company. A Nothing third
                ' argument is passed, as in the update call below.
                strResultado = obj_detalleBloqueHome.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicar Then
                    ' For a duplicate, the rows in the intermediate tables tied to
                    ' a_int_idRegistroDuplicar are copied to the id the object holds after the
                    ' insert.
                    samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_detalleBloqueHome", a_int_idRegistroDuplicar, obj_detalleBloqueHome.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("gui_detalleBloqueHome"), web.f_str_licencia(True))
                End If

            Else
                strResultado = obj_detalleBloqueHome.f_strActualizar(Nothing)
            End If
        End If

        If strResultado <> "" Then
            ' The data layer's result text is appended to the errorGuardar message, so the caller
            ' sees both.
            Throw New Exception(Resources.res_mensajes.errorGuardar & strResultado)
        End If

        If a_int_idRegistroSeleccionado <> obj_detalleBloqueHome.a_int_id Then
            ' Quiere decir que me cambio el ID del registro y no lo habia actualizado
            ' Es un efecto secundario de la guardada anterior 
            a_int_idRegistroSeleccionado = obj_detalleBloqueHome.a_int_id
            ' Adopting the object's id and reapplying the state keeps later saves on the same
            ' record and reruns the item-5 rule.
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter expression for the grid. It starts with "1=1" so that every condition can
    ''' simply append " and ...". Text fields use a contains match, the lookup and dropdown use
    ''' equality, and numeric fields use inclusive ranges.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"


        'Filtro de búsquedas
        If txt_detalleBloqueHome.Text <> "" Then
            ' Single quotes are doubled inside the literal. For example, "ab'c" becomes " and
            ' [detalleBloqueHome] like '%ab''c%'".
            str_filtro &= " and [detalleBloqueHome] like '%" & txt_detalleBloqueHome.Text.Replace("'", "''") & "%'"
        End If

        'Filtro de búsquedas
        If txt_detalleBloqueHome_codigo.Text <> "" Then
            str_filtro &= " and [detalleBloqueHome_codigo] like '%" & txt_detalleBloqueHome_codigo.Text.Replace("'", "''") & "%'"
        End If

        If bus_bloqueHome.ValorSeleccionado <> -1 Then
            ' The lookup's value is appended as a bare number, for example " and [id_bloqueHome]
            ' =7".
            str_filtro &= " and [id_bloqueHome] =" & bus_bloqueHome.ValorSeleccionado
        End If

        If txt_tipoCampo.Text <> "" Then
            ' The main box is the "desde" bound and txt_tipoCampo_bus the "a" bound. For example,
            ' 2 and 7 give " and [tipoCampo] >= 2 and [tipoCampo] <= 7". Filling only one box
            ' leaves the other end open.
            str_filtro &= " and [tipoCampo] >= " & CInt(txt_tipoCampo.Text)
        End If

        If txt_tipoCampo_bus.Text <> "" Then
            str_filtro &= " and [tipoCampo] <= " & CInt(txt_tipoCampo_bus.Text)
        End If

        If txt_orden.Text <> "" Then
            str_filtro &= " and [orden] >= " & CInt(txt_orden.Text)
        End If

        If txt_orden_bus.Text <> "" Then
            str_filtro &= " and [orden] <= " & CInt(txt_orden_bus.Text)
        End If

        If txt_tipoBloqueHome.Text <> "" Then
            str_filtro &= " and [tipoBloqueHome] >= " & CInt(txt_tipoBloqueHome.Text)
        End If

        If txt_tipoBloqueHome_bus.Text <> "" Then
            str_filtro &= " and [tipoBloqueHome] <= " & CInt(txt_tipoBloqueHome_bus.Text)
        End If

        If txt_estrategiaFecha.Text <> "" Then
            str_filtro &= " and [estrategiaFecha] >= " & CInt(txt_estrategiaFecha.Text)
        End If

        If txt_estrategiaFecha_bus.Text <> "" Then
            str_filtro &= " and [estrategiaFecha] <= " & CInt(txt_estrategiaFecha_bus.Text)
        End If

        If txt_itemsTab.Text <> "" Then
            str_filtro &= " and [itemsTab] >= " & CInt(txt_itemsTab.Text)
        End If

        If txt_itemsTab_bus.Text <> "" Then
            str_filtro &= " and [itemsTab] <= " & CInt(txt_itemsTab_bus.Text)
        End If

        If txt_posicionTab.Text <> "" Then
            str_filtro &= " and [posicionTab] >= " & CInt(txt_posicionTab.Text)
        End If

        If txt_posicionTab_bus.Text <> "" Then
            str_filtro &= " and [posicionTab] <= " & CInt(txt_posicionTab_bus.Text)
        End If

        ' Only real orderings filter. The -1 prompt adds nothing.
        If drp_resultados.SelectedValue > -1 Then
            str_filtro &= " and [ordenResultados] = " & CInt(drp_resultados.SelectedValue)
        End If

        Return str_filtro
    End Function

#Region "Bocadillo"

    '<Comentarios por desarrollador>
    ' Metodo:   private void establecerToolTipAyuda()
    ' Objetivo:  Poner el texto de ayuda en el control correspondiente al campo
    '</Comentarios por desarrollador>
    Private Sub establecerToolTipAyuda()
        '2. Asignar el texto de ayuda desde el archivo de recursos respectivo
        txt_detalleBloqueHome.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_detallebloquehome") & "')")
        ' Each text box shows its help balloon on click and on focus, with the resource text
        ' embedded in a single-quoted JavaScript argument. The onblur and onkeypress handlers hide
        ' the tbl_bocadillo element again.
        txt_detalleBloqueHome.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_detallebloquehome") & "')")
        txt_detalleBloqueHome.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_detalleBloqueHome.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_detalleBloqueHome_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_detallebloquehome_codigo") & "')")
        txt_detalleBloqueHome_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_detallebloquehome_codigo") & "')")
        txt_detalleBloqueHome_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_detalleBloqueHome_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' The lookup control takes its help text through its own textoBocadillo property instead
        ' of client attributes.
        bus_bloqueHome.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_id_bloquehome")

        txt_tipoCampo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_tipocampo") & "')")
        txt_tipoCampo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_tipocampo") & "')")
        txt_tipoCampo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_tipoCampo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_orden.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_orden") & "')")
        txt_orden.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_orden") & "')")
        txt_orden.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_orden.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_tipoBloqueHome.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_tipobloquehome") & "')")
        txt_tipoBloqueHome.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_tipobloquehome") & "')")
        txt_tipoBloqueHome.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_tipoBloqueHome.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_estrategiaFecha.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_estrategiafecha") & "')")
        txt_estrategiaFecha.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_estrategiafecha") & "')")
        txt_estrategiaFecha.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_estrategiaFecha.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_itemsTab.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_itemstab") & "')")
        txt_itemsTab.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_itemstab") & "')")
        txt_itemsTab.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_itemsTab.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_posicionTab.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_posiciontab") & "')")
        txt_posicionTab.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_posiciontab") & "')")
        txt_posicionTab.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_posicionTab.Attributes.Add("onkeypress", "javascript:ocultar('tbl_bocadillo');")

        ' The dropdown gets only the show handlers, with no blur or keypress hiding.
        drp_resultados.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_ordenresultados") & "')")
        drp_resultados.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gui_detallebloquehome_ordenresultados") & "')")
    End Sub

    '<Comentarios por desarrollador>
    ' Metodo:   private void quitarToolTiAyuda()
    ' Objetivo:  Quitar el texto de ayuda y propiedades de los campos del formulario
    '</Comentarios por desarrollador>
    Private Sub quitarToolTipAyuda()
        ' Registers a startup script under the key "borrado" to hide any balloon already open when
        ' the response arrives.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)
        ' AttributeCollection.Add replaces an existing key, so the show handlers become empty. The
        ' onblur and onkeypress hiding handlers are left attached.
        txt_detalleBloqueHome.Attributes.Add("onclick", "")
        txt_detalleBloqueHome.Attributes.Add("onfocus", "")

        txt_detalleBloqueHome_codigo.Attributes.Add("onclick", "")
        txt_detalleBloqueHome_codigo.Attributes.Add("onfocus", "")

        ' Clearing textoBocadillo removes the lookup's help text.
        bus_bloqueHome.textoBocadillo = ""

        txt_tipoCampo.Attributes.Add("onclick", "")
        txt_tipoCampo.Attributes.Add("onfocus", "")

        txt_orden.Attributes.Add("onclick", "")
        txt_orden.Attributes.Add("onfocus", "")

        txt_tipoBloqueHome.Attributes.Add("onclick", "")
        txt_tipoBloqueHome.Attributes.Add("onfocus", "")

        txt_estrategiaFecha.Attributes.Add("onclick", "")
        txt_estrategiaFecha.Attributes.Add("onfocus", "")

        txt_itemsTab.Attributes.Add("onclick", "")
        txt_itemsTab.Attributes.Add("onfocus", "")

        txt_posicionTab.Attributes.Add("onclick", "")
        txt_posicionTab.Attributes.Add("onfocus", "")

        drp_resultados.Attributes.Add("onclick", "")
        drp_resultados.Attributes.Add("onfocus", "")

    End Sub

#End Region

#Region "Manejo controles"
    Private Sub s_mostrarControlesBusqueda()
        ' Each of the six numeric fields gets "desde" and "a" labels from res_controles, and its
        ' _bus upper-bound box is shown. The text fields, the lookup and the dropdown have no
        ' range boxes.
        lbl_tipoCampo_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_tipoCampo_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_tipoCampo_busDesde.Visible = True
        lbl_tipoCampo_busA.Visible = True
        txt_tipoCampo_bus.Visible = True


        lbl_orden_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_orden_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True


        lbl_tipoBloqueHome_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_tipoBloqueHome_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_tipoBloqueHome_busDesde.Visible = True
        lbl_tipoBloqueHome_busA.Visible = True
        txt_tipoBloqueHome_bus.Visible = True


        lbl_estrategiaFecha_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_estrategiaFecha_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_estrategiaFecha_busDesde.Visible = True
        lbl_estrategiaFecha_busA.Visible = True
        txt_estrategiaFecha_bus.Visible = True


        lbl_itemsTab_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_itemsTab_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_itemsTab_busDesde.Visible = True
        lbl_itemsTab_busA.Visible = True
        txt_itemsTab_bus.Visible = True


        lbl_posicionTab_busDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "desde")
        lbl_posicionTab_busA.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "a")
        lbl_posicionTab_busDesde.Visible = True
        lbl_posicionTab_busA.Visible = True
        txt_posicionTab_bus.Visible = True


    End Sub

    ''' <summary>
    ''' Hides the same range labels and boxes that s_mostrarControlesBusqueda shows. Hidden boxes
    ''' are not rendered, but their old text can still be read by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_tipoCampo_busDesde.Visible = False
        lbl_tipoCampo_busA.Visible = False
        txt_tipoCampo_bus.Visible = False

        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False

        lbl_tipoBloqueHome_busDesde.Visible = False
        lbl_tipoBloqueHome_busA.Visible = False
        txt_tipoBloqueHome_bus.Visible = False

        lbl_estrategiaFecha_busDesde.Visible = False
        lbl_estrategiaFecha_busA.Visible = False
        txt_estrategiaFecha_bus.Visible = False

        lbl_itemsTab_busDesde.Visible = False
        lbl_itemsTab_busA.Visible = False
        txt_itemsTab_bus.Visible = False

        lbl_posicionTab_busDesde.Visible = False
        lbl_posicionTab_busA.Visible = False
        txt_posicionTab_bus.Visible = False

    End Sub

    Private Sub s_controlesEdicion()

        ' The validation group "form" ties the lookup's required check to the other validators in
        ' the group.
        bus_bloqueHome.a_str_grupoValidacion = "form"
        bus_bloqueHome.a_bln_obligatorio = True
        ' Rebinding loads the lookup's choices for editing.
        bus_bloqueHome.s_enlazar()
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' Only the required flag is removed here. The validation group set in s_controlesEdicion
        ' stays in place.
        bus_bloqueHome.a_bln_obligatorio = False
    End Sub

#End Region
#End Region

End Class
End Namespace
