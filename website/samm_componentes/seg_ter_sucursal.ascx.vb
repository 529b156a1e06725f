' A user control for viewing, searching, creating, editing and duplicating branch records
' (ter_sucursal) for the current user and company. On the first load it fills labels from resource
' files and binds the lookup controls. s_enlazar loads one record, fills the fields and chooses
' the editar or ver state, and s_cambiarEstadoControles restyles the controls for that state. The
' save button either stores the record and its price lists, or, in buscar state, sends a SQL
' filter built from the fields to the grid. Choosing a tercero narrows the parent-branch and
' price-list lookups.
Imports samcore
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_ter_sucursal
    Inherits formularioASCX

#Region "Atributos Públicos"

#End Region

#Region "Atributos Privados"
    ''' <summary>
    ''' Built from the current user and company when the control instance is constructed, before any
    ''' event handler runs. s_guardarFormulario uses it for both the insert and the update call.
    ''' </summary>
    Dim t_obj_sucursal As Isucursal = Fabricasucursal.obtenerSucursal(web.f_int_usuarioActual, web.f_str_empresaActual)
    ''' <summary>
    ''' Set only in s_enlazar. When False, the lookups show auxiliary display text instead of
    ''' selected ids, and the form is forced into the ver state. As a plain field it is False on
    ''' each new request until s_enlazar runs.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
#End Region

#Region "Métodos y Funciones Públicos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and lookup bindings are only set up on the first request; postbacks skip this.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Inicializa los controles del formulario.
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Every caption comes from the res_metadata resource under a "ter_sucursal_" key, so
        ' renaming a label means changing the resource key here too.
        lbl_sucursal.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_sucursal_codigo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal_codigo")
        lbl_id_tercero.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_tercero")
        lbl_id_zona.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_zona")
        lbl_id_usuario_asesor.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_usuario_asesor")
        lbl_id_usuario_tecnico.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_usuario_tecnico")
        lbl_contacto.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_contacto")
        lbl_telefono.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_telefono")
        lbl_Fax.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_fax")
        lbl_Email.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_email")
        lbl_Direccion.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_direccion")
        lbl_paraVenta.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_paraventa")
        lbl_paraSoporte.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_parasoporte")
        lbl_paraAlquiler.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_paraalquiler")

        ' The validation summary header uses the required-fields message from res_mensajes.
        vlsFormulario.HeaderText = Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")

        lbl_sucursales.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_codigorecursiva.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_codigorecursiva")


        ' Bound with no filter here. s_filtrarsucursales later sets a temporary filter and binds
        ' it again once a tercero is known.
        bus_sucursal.s_enlazar()
        ' The field list and filter must be set before s_enlazar, because binding is what applies
        ' them. The filter is a SQL fragment that limits advisors to users whose cargo has
        ' esComercial=1.
        bus_usuario_asesor.a_str_campo = "nombre,usuario"
        bus_usuario_asesor.a_str_filtros = "id_cargo in (select id from seg_cargo where esComercial=1)"
        bus_usuario_asesor.s_enlazar()
        ' Same pattern as the advisor lookup, but it keeps only users whose cargo has esTecnico=1.
        bus_usuario_tecnico.a_str_campo = "nombre,usuario"
        bus_usuario_tecnico.a_str_filtros = "id_cargo in (select id from seg_cargo where esTecnico=1)"
        bus_usuario_tecnico.s_enlazar()

        ' These two captions are read through web.f_str_textoDesdeArchivoRecurso rather than
        ' Aplicacion.f_str_textoRecurso.
        lbl_id_estadoTercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_estadotercero")
        lbl_listaprecios.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_listaprecio")

        ' Bound unfiltered at first. s_filtrarsucursales narrows it to the price lists linked to
        ' the chosen tercero.
        bus_listaprecios.s_enlazar()


    End Sub

    ''' <summary>
    ''' Cambia el estado de los controles del formulario.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base handling runs first, then one styling block per state. Each block sets explicit
        ' CSS classes on every field: "_blo" suffixes for ver, "_bus" for buscar, and plain
        ' classes for editar/duplicar. Any other state gets only the base behaviour.
        MyBase.s_cambiarEstadoControles()
        '-------------------- Estado Ver --------------------
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.ver Then
            ' In ver, s_quitarPropiedadesEdicion drops the required flags and binds bus_sucursal
            ' again without whole-tree recursion.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_sucursal.CssClass = "txt_formulario_blo"
            txt_sucursal_codigo.CssClass = "txt_formulario_blo"
            bus_tercero.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_usuario_asesor.CssClass = "_blo"
            bus_usuario_tecnico.CssClass = "_blo"
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_Fax.CssClass = "txt_formulario_blo"
            txt_Email.CssClass = "txt_formulario_blo"
            txt_Direccion.CssClass = "txt_formulario_blo"
            rbl_paraVenta.CssClass = "rbl_blo"
            rbl_paraSoporte.CssClass = "rbl_blo"
            rbl_paraAlquiler.CssClass = "rbl_blo"
            bus_estadoTercero.CssClass = "_blo"
            bus_sucursal.CssClass = "_blo"
            bus_listaprecios.CssClass = "_blo"

            '-------------------- Estado Buscar --------------------
        End If
        ' Fields are cleared first so a search starts empty. s_quitarPropiedadesEdicion then
        ' enables txt_codigorecursiva, so the recursive code can be used as a search term.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_sucursal.CssClass = "txt_formulario_bus"
            txt_sucursal_codigo.CssClass = "txt_formulario_bus"
            bus_tercero.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_usuario_asesor.CssClass = "_bus"
            bus_usuario_tecnico.CssClass = "_bus"
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_Fax.CssClass = "txt_formulario_bus"
            txt_Email.CssClass = "txt_formulario_bus"
            txt_codigorecursiva.CssClass = "txt_formulario_bus"
            txt_Direccion.CssClass = "txt_formulario_bus"
            rbl_paraVenta.CssClass = "rbl_bus"
            rbl_paraSoporte.CssClass = "rbl_bus"
            rbl_paraAlquiler.CssClass = "rbl_bus"
            bus_estadoTercero.CssClass = "_bus"
            bus_sucursal.CssClass = "_bus"
            bus_listaprecios.CssClass = "_bus"
            '-------------------- Estado Editar & Crear --------------------
        End If
        ' editar and duplicar share one styling. duplicar also blanks the recursive code that was
        ' loaded from the source record.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.editar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            If Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                txt_codigorecursiva.Text = ""
            End If
            s_ocultarControlesBusqueda()
            ' Makes tercero and zona required in validation group "form" and binds the lookups
            ' again.
            s_controlesEdicion()
            txt_sucursal.CssClass = "txt_formulario"
            txt_sucursal_codigo.CssClass = "txt_formulario"
            bus_tercero.CssClass = ""
            bus_zona.CssClass = ""
            bus_usuario_asesor.CssClass = ""
            bus_usuario_tecnico.CssClass = ""
            txt_contacto.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_Fax.CssClass = "txt_formulario"
            ' The recursive code is shown with a label style while editing. s_controlesEdicion has
            ' already disabled it, so it cannot be typed in this state.
            txt_codigorecursiva.CssClass = "lbl"
            txt_Email.CssClass = "txt_formulario"
            txt_Direccion.CssClass = "txt_formulario"
            rbl_paraVenta.CssClass = "rbl"
            rbl_paraSoporte.CssClass = "rbl"
            rbl_paraAlquiler.CssClass = "rbl"
            bus_estadoTercero.CssClass = ""
            bus_sucursal.CssClass = ""
            bus_listaprecios.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        ' Resets each editable field. bus_sucursal and bus_listaprecios are not cleared here; in
        ' buscar, s_mostrarControlesBusqueda clears bus_sucursal separately.
        txt_sucursal.Text = ""
        txt_sucursal_codigo.Text = ""
        bus_tercero.s_limpiar()
        bus_zona.s_limpiar()
        bus_usuario_asesor.s_limpiar()
        bus_usuario_tecnico.s_limpiar()
        txt_contacto.Text = ""
        txt_telefono.Text = ""
        txt_Fax.Text = ""
        txt_Email.Text = ""
        txt_Direccion.Text = ""
        txt_codigorecursiva.Text = ""
        ' Setting SelectedValue to Nothing clears the radio selection. SelectedValue then reads
        ' "", so f_str_obtenerFiltro adds no condition for these flags.
        rbl_paraVenta.SelectedValue = Nothing
        rbl_paraSoporte.SelectedValue = Nothing
        rbl_paraAlquiler.SelectedValue = Nothing
        bus_estadoTercero.s_limpiar()

    End Sub

    ''' <summary>
    ''' Establece el foco en el primer control modificable del formulario.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' After the base focus handling, focus goes to the branch name text box.
        SetFocus(txt_sucursal.ClientID)

    End Sub

    ''' <summary>
    ''' Enlaza los datos de un registro en el formulario.
    ''' </summary>
    ''' <param name="p_int_idRegistro">ID del registro a enlazar.</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' Loading happens only for ids above 0. For 0 or below, only the associated-clients filter
        ' at the end of the method runs.
        If p_int_idRegistro > 0 Then
            Dim dtt_ter_sucursal As New capadatos.samm_datos.ter_sucursal(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = dtt_ter_sucursal.f_str_getUid()

            ' Editability is decided from the record uid and the table name. For read-only records
            ' the auxiliary names are loaded, so the lookups below can show readable text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(dtt_ter_sucursal.f_str_getUid(), "ter_sucursal")
            If Not m_bol_registroEditable Then
                dtt_ter_sucursal.f_str_enlazarAuxiliares()
            End If

            txt_sucursal.Text = dtt_ter_sucursal.a_str_sucursal
            txt_sucursal_codigo.Text = dtt_ter_sucursal.a_str_sucursal_codigo
            If m_bol_registroEditable Then
                ' Editable records put the id into the lookup and blank its text. Read-only
                ' records set only the text, leaving ValorSeleccionado as it was. The four lookups
                ' below follow the same pattern.
                bus_tercero.ValorSeleccionado = dtt_ter_sucursal.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = dtt_ter_sucursal.a_str_tercero_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = dtt_ter_sucursal.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = dtt_ter_sucursal.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTercero.ValorSeleccionado = dtt_ter_sucursal.a_int_id_estadoTercero
                bus_estadoTercero.a_str_texto = ""
            Else
                bus_estadoTercero.a_str_texto = dtt_ter_sucursal.a_str_estadoTercero_aux
            End If
            If m_bol_registroEditable Then
                bus_usuario_asesor.ValorSeleccionado = dtt_ter_sucursal.a_int_id_usuario_asesor
                bus_usuario_asesor.a_str_texto = ""
            Else
                bus_usuario_asesor.a_str_texto = dtt_ter_sucursal.a_str_usuario_asesor_aux
            End If
            If m_bol_registroEditable Then
                bus_usuario_tecnico.ValorSeleccionado = dtt_ter_sucursal.a_int_id_usuario_tecnico
                bus_usuario_tecnico.a_str_texto = ""
            Else
                bus_usuario_tecnico.a_str_texto = dtt_ter_sucursal.a_str_usuario_tecnico_aux
            End If
            txt_contacto.Text = dtt_ter_sucursal.a_str_contacto
            txt_telefono.Text = dtt_ter_sucursal.a_str_telefono
            txt_Fax.Text = dtt_ter_sucursal.a_str_Fax
            txt_Email.Text = dtt_ter_sucursal.a_str_Email
            txt_Direccion.Text = dtt_ter_sucursal.a_str_Direccion
            ' The parent branch id is set whether or not the record is editable.
            bus_sucursal.ValorSeleccionado = dtt_ter_sucursal.a_int_id_sucursal
            txt_codigorecursiva.Text = dtt_ter_sucursal.a_str_codigorecursiva


            ' The parent-branch and price-list lookups are narrowed by the record's tercero before
            ' the price-list selection is set, so the selected lists are within the filtered set.
            s_filtrarsucursales(dtt_ter_sucursal.a_int_id_tercero)
            ' The selection is the id_listaprecio values of the active ter_sucursal_listaprecio
            ' rows for this branch, joined with ",". s_guardarFormulario passes this value back to
            ' f_str_asignarListasSucursal.
            bus_listaprecios.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.ter_sucursal_listaprecio.f_dttter_sucursal_listaprecios("active=1 and id_sucursal in (" & dtt_ter_sucursal.a_int_id & ")", "", "", ""), "id_listaprecio", ",")

            ' Booleans map to the items "1" and "0". A RadioButtonList throws if SelectedValue is
            ' set to a value that is not one of its items, so both values must exist in the
            ' markup.
            If dtt_ter_sucursal.a_bol_paraVenta Then
                rbl_paraVenta.SelectedValue = "1"
            Else
                rbl_paraVenta.SelectedValue = "0"
            End If
            If dtt_ter_sucursal.a_bol_paraSoporte Then
                rbl_paraSoporte.SelectedValue = "1"
            Else
                rbl_paraSoporte.SelectedValue = "0"
            End If
            If dtt_ter_sucursal.a_bol_paraAlquiler Then
                rbl_paraAlquiler.SelectedValue = "1"
            Else
                rbl_paraAlquiler.SelectedValue = "0"
            End If

            ' The recursive-code row is shown whenever a record is loaded. s_controlesEdicion
            ' hides it only when no record is selected (id 0).
            lbl_codigorecursiva.Visible = True
            txt_codigorecursiva.Visible = True

            ' a_int_idRegistroSeleccionado was just set to a value above 0, so the editar state
            ' needs a_bln_puedeEditar; otherwise the form falls back to ver. A read-only record is
            ' always ver.
            If m_bol_registroEditable Then
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.ver
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.ver
            End If

        End If

        '''Validación de sucursales permitidas por el usurio en el caso de registros para clientes asociados
        If samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual) Then
            ' This runs on every call, including ids of 0 or below. It replaces any bus_sucursal
            ' filter set above with all branches linked to the user's active contacts, across
            ' terceros. It sets the filter only and does not bind the lookup again.
            Me.s_filtrarSucursalesxTercero(0)
        End If
    End Sub

    ''' <summary>
    ''' Guarda el formulario
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' Holds the text response of the last storage call. It is checked for respuesta.no at the
        ' end of the method.
        Dim recurso As String = ""
        ' For a new record this is built with id 0. Its a_int_id is compared at the end to tell
        ' whether an insert produced a new identity.
        Dim dtt_ter_sucursal As New capadatos.samm_datos.ter_sucursal(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        '''llamado al código que guarda la sucursal con su id_ member
        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' New records send the three flags chosen in the radio lists ("1" is True).
            ' Parent values of 0 or below are sent as 0.
            recurso = t_obj_sucursal.f_str_sucursal(0,
                                                        IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0),
                                                        bus_tercero.ValorSeleccionado,
                                                        bus_zona.ValorSeleccionado,
                                                        0,
                                                        bus_estadoTercero.ValorSeleccionado,
                                                        txt_sucursal.Text,
                                                        txt_sucursal_codigo.Text,
                                                        txt_contacto.Text,
                                                        txt_telefono.Text,
                                                        txt_Fax.Text,
                                                        txt_Email.Text,
                                                        txt_Direccion.Text,
                                                        rbl_paraVenta.SelectedValue = "1", rbl_paraSoporte.SelectedValue = "1", rbl_paraAlquiler.SelectedValue = "1",
                                                        bus_usuario_asesor.ValorSeleccionado,
                                                        bus_usuario_tecnico.ValorSeleccionado)

            ' A successful insert returns the ok token followed by "|" and the new id, so a
            ' response of "ok|42" selects record 42.
            If recurso.Contains(samcore.respuesta.ok.ToString) Then
                'Nueva identidad
                Me.a_int_idRegistroSeleccionado = CInt(recurso.Split("|"c)(1))
                ' When duplicating, rows in the intermediate tables are copied from
                ' a_int_idRegistroDuplicar to the new id.
                If Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                    Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_sucursal", Me.a_int_idRegistroDuplicar, Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual("ter_sucursal"), web.f_str_licencia(True))
                End If
            End If
            '''guardar sublistas/Relacionadas de la sucursal
            If Me.a_int_idRegistroSeleccionado > 0 Then

                ' Price lists can only be assigned once an id exists. If the insert failed, the id
                ' stays 0, recurso keeps the insert response, and that response is what gets
                ' checked. After a successful insert, the assignment result is checked instead.
                recurso = New samm_logica.Sucursal().f_str_asignarListasSucursal(Me.a_int_idRegistroSeleccionado, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If
        Else
            If dtt_ter_sucursal.a_int_id > 0 Then
                ' When editing, price lists are stored before the branch itself. recurso is then
                ' overwritten by the branch update, so only the update result reaches the error
                ' check.
                recurso = New samm_logica.Sucursal().f_str_asignarListasSucursal(dtt_ter_sucursal.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If
            ' Editing sends the three flags chosen in the radio lists, as a new record does.
            recurso = t_obj_sucursal.f_str_sucursal(Me.a_int_idRegistroSeleccionado,
                                                        IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0),
                                                        bus_tercero.ValorSeleccionado,
                                                        bus_zona.ValorSeleccionado,
                                                        0,
                                                        bus_estadoTercero.ValorSeleccionado,
                                                        txt_sucursal.Text,
                                                        txt_sucursal_codigo.Text,
                                                        txt_contacto.Text,
                                                        txt_telefono.Text,
                                                        txt_Fax.Text,
                                                        txt_Email.Text,
                                                        txt_Direccion.Text,
                                                        rbl_paraVenta.SelectedValue = "1", rbl_paraSoporte.SelectedValue = "1", rbl_paraAlquiler.SelectedValue = "1",
                                                        bus_usuario_asesor.ValorSeleccionado,
                                                        bus_usuario_tecnico.ValorSeleccionado)
        End If

        ' Any response containing the respuesta.no token raises an error. The message is
        ' errorGuardar followed by the raw response, and imbGuardar_Click then skips its grid and
        ' panel refresh.
        If recurso.Contains(samcore.respuesta.no.ToString) Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & recurso)
        End If

        'Cambia el estado del formulario?
        If Me.a_int_idRegistroSeleccionado <> dtt_ter_sucursal.a_int_id Then
            ' Only a successful insert moves the id away from the loaded record's id (0), so
            ' controls are restyled after creating a record but not after an edit.
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Obtiene el filtro para buscar según los estados de los controles del formulario.
    ''' </summary>
    ''' <returns>String con el filtro para la búsqueda.</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each condition append " and ...". For example, sucursal "Norte"
        ' and zona 5 give "1=1 and [sucursal] like '%Norte%' and [id_zona] =5". Text fields use
        ' LIKE with single quotes doubled, and lookups at -1 add nothing.
        Dim str_filtros As String = "1=1"
        If txt_sucursal.Text <> "" Then str_filtros &= " and [sucursal] like '%" & txt_sucursal.Text.Replace("'", "''") & "%'"
        If txt_sucursal_codigo.Text <> "" Then str_filtros &= " and [sucursal_codigo] like '%" & txt_sucursal_codigo.Text.Replace("'", "''") & "%'"
        If bus_tercero.ValorSeleccionado <> -1 Then str_filtros &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        If bus_zona.ValorSeleccionado <> -1 Then str_filtros &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then str_filtros &= " and [id_usuario_asesor] =" & bus_usuario_asesor.ValorSeleccionado
        If bus_usuario_tecnico.ValorSeleccionado <> -1 Then str_filtros &= " and [id_usuario_tecnico] =" & bus_usuario_tecnico.ValorSeleccionado
        If txt_contacto.Text <> "" Then str_filtros &= " and [contacto] like '%" & txt_contacto.Text.Replace("'", "''") & "%'"
        If txt_telefono.Text <> "" Then str_filtros &= " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        If txt_Fax.Text <> "" Then str_filtros &= " and [Fax] like '%" & txt_Fax.Text.Replace("'", "''") & "%'"
        If txt_Email.Text <> "" Then str_filtros &= " and [Email] like '%" & txt_Email.Text.Replace("'", "''") & "%'"
        If txt_codigorecursiva.Text <> "" Then str_filtros &= " and [codigorecursiva] like '%" & txt_codigorecursiva.Text.Replace("'", "''") & "%'"
        If txt_Direccion.Text <> "" Then str_filtros &= " and [Direccion] like '%" & txt_Direccion.Text.Replace("'", "''") & "%'"
        ' Each flag is added only when a radio item is selected; a cleared list yields "" and is
        ' skipped.
        If rbl_paraVenta.SelectedValue <> "" Then str_filtros &= " and [paraVenta] = " & rbl_paraVenta.SelectedValue
        If rbl_paraSoporte.SelectedValue <> "" Then str_filtros &= " and [paraSoporte] = " & rbl_paraSoporte.SelectedValue
        If rbl_paraAlquiler.SelectedValue <> "" Then str_filtros &= " and [paraAlquiler] = " & rbl_paraAlquiler.SelectedValue
        If bus_estadoTercero.ValorSeleccionado <> -1 Then str_filtros &= " and [id_estadoTercero] =" & bus_estadoTercero.ValorSeleccionado
        'Recursividad de codigos
        If bus_sucursal.ValorSeleccionado > 0 Then
            ' If the chosen parent has a recursive code, such as "001", the filter matches codes
            ' starting with it ("like '001%'"), which covers the whole subtree under that prefix.
            ' Without a code, only rows whose id_sucursal equals the chosen branch match. The
            ' parent is loaded with user id -1.
            If New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1).a_str_codigorecursiva <> "" Then
                str_filtros &= " and ter_sucursal_codigorecursiva like '" & New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1).a_str_codigorecursiva & "%'"
            Else
                str_filtros &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            End If
        End If

        Return str_filtros
    End Function
#End Region

#Region "Métodos y Funciones Privados"

    ''' <summary>
    ''' Establece el Tooltip de cada control en el formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Shown when the help checkbox is checked. Text boxes and radio lists get client
        ' onclick/onfocus handlers that call s_mostrarBocadillo with the res_campoAyuda text,
        ' while lookups take the text through textoBocadillo. On text boxes, blur and keypress
        ' hide tbl_bocadillo.
        txt_sucursal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_sucursal") & "')"
        txt_sucursal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_sucursal") & "')"
        txt_sucursal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_sucursal_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_sucursal_codigo") & "')"
        txt_sucursal_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_sucursal_codigo") & "')"
        txt_sucursal_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_sucursal.textoBocadillo = Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_sucursal")
        bus_tercero.textoBocadillo = Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_id_tercero")
        bus_zona.textoBocadillo = Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_id_zona")
        bus_usuario_asesor.textoBocadillo = Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_id_usuario_asesor")
        bus_usuario_tecnico.textoBocadillo = Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_id_usuario_tecnico")
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_contacto") & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_contacto") & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_telefono") & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_telefono") & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_fax") & "')"
        txt_Fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_fax") & "')"
        txt_Fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_email") & "')"
        txt_Email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_email") & "')"
        txt_Email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_Direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_direccion") & "')"
        txt_Direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_direccion") & "')"
        txt_Direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_paraVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_paraventa") & "')"
        rbl_paraVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_paraventa") & "')"
        ' Radio lists have no blur handler. Instead, hovering clears document.onmousedown so a
        ' click inside the list does not run ocultar_bocadillo, and leaving the list restores it.
        rbl_paraVenta.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraVenta.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_paraSoporte.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_parasoporte") & "')"
        rbl_paraSoporte.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_parasoporte") & "')"
        rbl_paraSoporte.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraSoporte.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_paraAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_paraalquiler") & "')"
        rbl_paraAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Aplicacion.f_str_textoRecurso("res_campoAyuda", "ter_sucursal_paraalquiler") & "')"
        rbl_paraAlquiler.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraAlquiler.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        bus_estadoTercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sucursal_id_estadotercero")

    End Sub

    ''' <summary>
    ''' Quita el tooltip de los controles
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only onclick/onfocus and textoBocadillo are blanked. The hide-only handlers (onblur,
        ' onkeypress, onmouseover, onmouseout) stay in place.
        txt_sucursal.Attributes("onclick") = ""
        txt_sucursal.Attributes("onfocus") = ""
        txt_sucursal_codigo.Attributes("onclick") = ""
        txt_sucursal_codigo.Attributes("onfocus") = ""
        bus_sucursal.textoBocadillo = ""
        bus_tercero.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_usuario_asesor.textoBocadillo = ""
        bus_usuario_tecnico.textoBocadillo = ""
        txt_contacto.Attributes("onclick") = ""
        txt_contacto.Attributes("onfocus") = ""
        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""
        txt_Fax.Attributes("onclick") = ""
        txt_Fax.Attributes("onfocus") = ""
        txt_Email.Attributes("onclick") = ""
        txt_Email.Attributes("onfocus") = ""
        txt_Direccion.Attributes("onclick") = ""
        txt_Direccion.Attributes("onfocus") = ""
        rbl_paraVenta.Attributes("onclick") = ""
        rbl_paraVenta.Attributes("onfocus") = ""
        rbl_paraSoporte.Attributes("onclick") = ""
        rbl_paraSoporte.Attributes("onfocus") = ""
        rbl_paraAlquiler.Attributes("onclick") = ""
        rbl_paraAlquiler.Attributes("onfocus") = ""
        bus_estadoTercero.textoBocadillo = ""

    End Sub


#End Region

#Region "Métodos y Funciones Privados Modo Buscar"

    ''' <summary>
    ''' Muestra los controles necesarios en modo búsqueda
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' Clearing before binding leaves the parent-branch lookup empty and freshly bound for a
        ' search.
        bus_sucursal.s_limpiar()
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Oculta los controles necesarios en modo búsqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region

#Region "Métodos y Funciones Privados Modo Editar|Insertar"

    ''' <summary>
    ''' Establece las validaciones necesarias en el modo edición/inserción
    ''' </summary>
    Private Sub s_controlesEdicion()
        ' Required fields join validation group "form": tercero and zona are required and the
        ' parent branch is optional. Each flag is set before that lookup's s_enlazar so the
        ' binding picks it up.
        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True
        bus_tercero.s_enlazar()

        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_sucursal.a_bln_obligatorio = False

        ' While editing, the recursive code is read-only, and it is hidden entirely when no record
        ' is selected (id 0).
        txt_codigorecursiva.Enabled = False
        If Me.a_int_idRegistroSeleccionado = 0 Then
            lbl_codigorecursiva.Visible = False
            txt_codigorecursiva.Visible = False
        End If
        bus_zona.s_enlazar()
        bus_sucursal.s_enlazar()

    End Sub

    ''' <summary>
    ''' Elimina las validaciones
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        ' Undoes s_controlesEdicion for ver and buscar: nothing is required and the recursive code
        ' is enabled. Whole-tree recursion on the parent lookup, which s_filtrarsucursales turns
        ' on, is switched off before binding again.
        bus_tercero.a_bln_obligatorio = False

        bus_zona.a_bln_obligatorio = False
        txt_codigorecursiva.Enabled = True
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        bus_sucursal.s_enlazar()

    End Sub


    ''' <summary>
    ''' Narrows the parent-branch and price-list lookups for tercero p_int_tercero. With record 12
    ''' and tercero 4, the parent filter becomes "id_tercero=4 and  id not in(12) and id_sucursal
    ''' not in(12)", excluding the branch itself and its direct children. With record 12 alone it is
    ''' " id not in(12)". For a new record it is "  id_tercero = 4".
    ''' </summary>
    Private Sub s_filtrarsucursales(p_int_tercero As Integer)
        ' Commercial users with associated clients instead get only the branches of that tercero
        ' linked to their own active contacts.
        If samm_logica.Sucursal.f_bol_esComercial_esCotClientesAsociados(web.f_int_usuarioActual, web.f_str_empresaActual) Then
            Me.s_filtrarSucursalesxTercero(p_int_tercero)
        Else
            If a_int_idRegistroSeleccionado > 0 AndAlso p_int_tercero > 0 Then
                bus_sucursal.a_str_filtroTemporal = " id not in(" & a_int_idRegistroSeleccionado & ")"
                bus_sucursal.a_str_filtroTemporal = "id_tercero=" & p_int_tercero & " and " & bus_sucursal.a_str_filtroTemporal & " and id_sucursal not in(" & a_int_idRegistroSeleccionado & ")"
            ElseIf a_int_idRegistroSeleccionado > 0 Then
                bus_sucursal.a_str_filtroTemporal = " id not in(" & a_int_idRegistroSeleccionado & ")"
            Else
                bus_sucursal.a_str_filtroTemporal = "  id_tercero = " & p_int_tercero
            End If

        End If

        ' The price-list filter is reset first, then limited to lists tied to the tercero in
        ' ter_tercero_listaprecio. A tercero of 0 or below leaves the lookup unfiltered.
        bus_listaprecios.a_str_filtroTemporal = ""
        If p_int_tercero > 0 Then
            bus_listaprecios.a_str_filtroTemporal = "id in (select id_listaprecio from ter_tercero_listaprecio where id_tercero in(" & p_int_tercero & ") )"
        End If
        bus_listaprecios.s_enlazar()
        ' Whole-tree recursion is switched on for the binding that follows;
        ' s_quitarPropiedadesEdicion switches it off again.
        bus_sucursal.a_bol_recursivoTodoelArbol = True
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Keeps only branches linked through view_ter_contacto_sucursal to an active contact of the
    ''' current user, and adds a tercero condition when p_int_tercero is above 0. It only sets the
    ''' filter; callers or later bindings apply it.
    ''' </summary>
    Private Sub s_filtrarSucursalesxTercero(Optional p_int_tercero As Integer = 0)

        If p_int_tercero > 0 Then
            bus_sucursal.a_str_filtroTemporal = " id in (select id_sucursal from view_ter_contacto_sucursal where ter_sucursal_id_tercero = " & p_int_tercero & " and active = 1 and ter_contacto_id_usuario =  " & web.f_int_usuarioActual & ")"
        Else
            bus_sucursal.a_str_filtroTemporal = " id in (select id_sucursal from view_ter_contacto_sucursal where active = 1 and ter_contacto_id_usuario =  " & web.f_int_usuarioActual & ")"
        End If
    End Sub

#End Region

#Region "Métodos de Eventos del formulario"

    ''' <summary>
    ''' In editar/duplicar it saves, then raises guardarRegistro to the grid, then refreshes the
    ''' master page's upp_barra. If the save throws, neither refresh happens. The master page must
    ''' contain an UpdatePanel named upp_barra. In buscar it sends the built filter as the event
    ''' argument, and in ver it does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        'Se hace este control para que se guarde un formulario
        ''''solo si está en modo de edición o inserción ó al darclic en búsqueda
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.editar Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            DirectCast(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' The help bubbles follow the checkbox on each change.
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        ' Choosing a different tercero narrows the parent-branch and price-list lookups to that
        ' tercero.
        s_filtrarsucursales(bus_tercero.ValorSeleccionado)
    End Sub
#End Region

End Class
End Namespace
