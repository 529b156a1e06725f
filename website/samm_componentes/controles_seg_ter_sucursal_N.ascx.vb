' Edits, views and searches one branch record of a third party, as an ASP.NET user control derived
' from formularioASCX. On the first request it sets up labels and lookups; given an id in the
' query string, s_enlazar loads the record, fills the form and picks consulta or edicion from the
' record's editability and the user's permissions. s_cambiarEstadoControles restyles every field
' for the current a_enu_estadoFormulario. The save button either persists the form through
' s_guardarFormulario or, in busqueda, hands the f_str_obtenerFiltro text to the host grid through
' OnActualizaGrilla. The parent-branch lookup bus_sucursal is re-filtered by s_filtrarsucursales
' whenever the record or its chosen third party changes.
Imports samm_logica
Imports capadatos.samm_datos
Imports samcore
Imports Newtonsoft.Json
Imports System.Data
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_ter_sucursal_N
    Inherits samm_web.formularioASCX


#Region "definiciones"
    ''' <summary>
    ''' variable con las propiedades del comportamiento y autorizacion del objeto tabla, ademas de la coneccion a la informacion
    ''' </summary>
    ''' <remarks></remarks>
    Private t_obj_sucursal As Isucursal = Fabricasucursal.obtenerSucursal(samm_web.web.f_int_usuarioActual, website.samm_web.web.f_str_empresaActual)
    ''' <summary>
    ''' variable que controla si el regsitro puede ser modificado o solo consultado
    ''' </summary>
    ''' <remarks></remarks>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "metodos Generador"
    ''' <summary>
    ''' Setup runs only on the first request, so lookup filters and loaded values are not rebuilt on
    ''' postbacks. In VB a missing "id" key yields Nothing, which compares equal to "", so an absent
    ''' id and an empty id both skip loading. When an id is given, s_inicializarControles runs
    ''' before s_enlazar, so the filters it sets exist before the record's own values and filters
    ''' are applied on top of them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts on the form state. In edicion it saves and then raises "guardarRegistro" so the host
    ''' grid refreshes; s_guardarFormulario throws when the save reply reports failure, so in that
    ''' case the grid event is never raised. In busqueda nothing is saved and the current filter
    ''' text goes to the grid with "ActualizaGrilla". In consulta the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Turns the help bubbles on or off for every field at once, following the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Fills every caption from the res_metadata resource file and prepares the lookups. Each
    ''' lookup gets its filters before its s_enlazar call, because the binding uses whatever filter
    ''' is set at that moment.
    ''' </summary>
    Public Sub s_inicializarControles()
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
        lbl_codigorecursiva.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_codigorecursiva")
        vlsFormulario.HeaderText = Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        lbl_sucursales.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")

        ' The advisor and technician lookups list only users whose job position has the commercial
        ' or technical flag set, through a subquery on seg_cargo.
        bus_usuario_asesor.a_str_campo = "nombre,usuario"
        bus_usuario_asesor.a_str_filtros = "id_cargo in (select id from seg_cargo where esComercial=1)"
        bus_usuario_asesor.s_enlazar()

        bus_usuario_tecnico.a_str_campo = "nombre,usuario"
        bus_usuario_tecnico.a_str_filtros = "id_cargo in (select id from seg_cargo where esTecnico=1)"
        bus_usuario_tecnico.s_enlazar()

        ' Starts with the whole tree of branches turned off; only the "ter" plus "suc" case below
        ' turns it back on.
        bus_sucursal.a_bol_recursivoTodoelArbol = False

        ' An authenticated client takes precedence over the query string: its id fixes the third
        ' party and limits the branch list to that third party's branches.
        Dim t_int_cliente As Integer = web.f_int_clienteAutenticado
        If t_int_cliente > 0 Then
            bus_tercero.ValorSeleccionado = t_int_cliente
            bus_sucursal.a_str_filtroTemporal = " id_tercero =" & t_int_cliente
        ElseIf Request.QueryString("ter") <> "" Then
            bus_tercero.ValorSeleccionado = Request.QueryString("ter")
            bus_sucursal.a_str_filtroTemporal = " id_tercero =" & CInt(Request.QueryString("ter"))
            ' When "suc" is also given, the third-party lookup is narrowed to that single id and
            ' made mandatory, and the branch lookup shows the whole tree.
            If Request.QueryString("suc") <> "" Then
                bus_tercero.a_str_filtros = "id=" & CInt(Request.QueryString("ter"))
                bus_tercero.ValorSeleccionado = Request.QueryString("ter")
                bus_tercero.a_bln_obligatorio = True
                bus_sucursal.a_bol_recursivoTodoelArbol = True
                ' On first load this test runs before s_enlazar sets a_int_idRegistroSeleccionado,
                ' so it sees the value held before binding. With no selected record, "suc" is
                ' preselected; otherwise the branch list is narrowed to the row with that
                ' id_sucursal.
                If (a_int_idRegistroSeleccionado = 0) Then
                    bus_sucursal.ValorSeleccionado = Request.QueryString("suc")

                Else
                    bus_sucursal.a_str_filtroTemporal = " id_sucursal =" & CInt(Request.QueryString("suc"))
                End If
            End If
        End If
        ' Binding happens only after every filter branch above has run, so both lookups reflect
        ' the final filters.
        bus_tercero.s_enlazar()
        bus_sucursal.s_enlazar()
        lbl_id_estadoTercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_estadotercero")

        lbl_listaprecios.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_listaprecio")
        bus_listaprecios.s_enlazar()

    End Sub

    ''' <summary>
    ''' Sets up the controls for the current state after the base behaviour has run. Each state
    ''' gives the fields a different CSS suffix: "_blo" for consulta, "_bus" for busqueda, none for
    ''' edicion. Consulta and busqueda drop the mandatory flags, and edicion restores them through
    ''' s_controlesEdicion.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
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
            bus_listaprecios.CssClass = "_blo"
        End If
        ' Search starts from an empty form, so the filter built later holds only the criteria the
        ' user types.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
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
            txt_Direccion.CssClass = "txt_formulario_bus"
            rbl_paraVenta.CssClass = "rbl_bus"
            rbl_paraSoporte.CssClass = "rbl_bus"
            rbl_paraAlquiler.CssClass = "rbl_bus"
            bus_estadoTercero.CssClass = "_bus"
            bus_listaprecios.CssClass = "_bus"
        End If
        ' Edicion hides the search parts, then sets the validation group and mandatory flags and
        ' rebinds the branch lookup.
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            s_ocultarControlesBusqueda()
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
            txt_Email.CssClass = "txt_formulario"
            txt_Direccion.CssClass = "txt_formulario"
            rbl_paraVenta.CssClass = "rbl"
            rbl_paraSoporte.CssClass = "rbl"
            rbl_paraAlquiler.CssClass = "rbl"
            bus_estadoTercero.CssClass = ""
            bus_listaprecios.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Resets each control that f_str_obtenerFiltro reads: text boxes become empty and the radio
    ''' lists lose their selection, which makes them skip the "" tests in the filter. The lookups
    ''' are reset through their own s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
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
        rbl_paraVenta.SelectedValue = Nothing
        rbl_paraSoporte.SelectedValue = Nothing
        rbl_paraAlquiler.SelectedValue = Nothing
        bus_estadoTercero.s_limpiar()

    End Sub

    ''' <summary>
    ''' After the base focus handling, focus moves to the branch-name box on the client, using its
    ''' rendered ClientID.
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()
        Me.SetFocus(txt_sucursal.ClientID)

    End Sub

    ''' <summary>
    ''' Loads the branch with the given id and fills the form from it; an id of zero or less leaves
    ''' the form and state untouched. Editability comes from Aplicacion.f_bol_registroEditable, fed
    ''' with the record's uid and the table name "ter_sucursal", and it decides both how the lookups
    ''' are filled and which state the form ends in.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim t_obj_sucursal As ter_sucursal = New ter_sucursal(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(t_obj_sucursal.f_str_getUid, "ter_sucursal")
            ' Read-only records need the display texts of their related rows, which the lookups
            ' then show in place of a selected value.
            If Not m_bol_registroEditable Then
                t_obj_sucursal.f_str_enlazarAuxiliares()
            End If
            txt_sucursal.Text = t_obj_sucursal.a_str_sucursal
            txt_sucursal_codigo.Text = t_obj_sucursal.a_str_sucursal_codigo
            txt_codigorecursiva.Text = t_obj_sucursal.a_str_codigorecursiva
            ' Each lookup gets one of two fillings. When the record is editable, the lookup gets
            ' the stored id as its selected value and its display text is blanked. When it is
            ' read-only, the lookup shows the auxiliary text loaded above.
            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = t_obj_sucursal.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = t_obj_sucursal.a_str_tercero_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = t_obj_sucursal.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = t_obj_sucursal.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                bus_estadoTercero.ValorSeleccionado = t_obj_sucursal.a_int_id_estadoTercero
                bus_estadoTercero.a_str_texto = ""
            Else
                bus_estadoTercero.a_str_texto = t_obj_sucursal.a_str_estadoTercero_aux
            End If
            If m_bol_registroEditable Then
                bus_usuario_asesor.ValorSeleccionado = t_obj_sucursal.a_int_id_usuario_asesor
                bus_usuario_asesor.a_str_texto = ""
            Else
                bus_usuario_asesor.a_str_texto = t_obj_sucursal.a_str_usuario_asesor_aux
            End If
            If m_bol_registroEditable Then
                bus_usuario_tecnico.ValorSeleccionado = t_obj_sucursal.a_int_id_usuario_tecnico
                bus_usuario_tecnico.a_str_texto = ""
            Else
                bus_usuario_tecnico.a_str_texto = t_obj_sucursal.a_str_usuario_tecnico_aux
            End If
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = t_obj_sucursal.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = t_obj_sucursal.a_str_sucursal_aux
            End If
            ' The selected price lists are the active rows linked to this branch, with their
            ' id_listaprecio values joined by commas. For example, active lists 2 and 5 give
            ' "2,5".
            bus_listaprecios.ValorSeleccionado = samm_logica.Miscelanea.f_str_campoToComas(ter_sucursal_listaprecio.f_dttter_sucursal_listaprecios("active=1 and id_sucursal in (" & t_obj_sucursal.a_int_id & ")", "", "", ""), "id_listaprecio", ",")
            ' Narrows the parent-branch lookup so it cannot offer this record, or its children, as
            ' an option.
            s_filtrarsucursales(t_obj_sucursal.a_int_id_tercero)
            txt_contacto.Text = t_obj_sucursal.a_str_contacto
            txt_telefono.Text = t_obj_sucursal.a_str_telefono
            txt_Fax.Text = t_obj_sucursal.a_str_Fax
            txt_Email.Text = t_obj_sucursal.a_str_Email
            txt_Direccion.Text = t_obj_sucursal.a_str_Direccion

            ' The radio lists hold "1" and "0", which match the values f_str_obtenerFiltro writes
            ' into the filter and the values converted back to Boolean on save.
            If t_obj_sucursal.a_bol_paraVenta Then
                rbl_paraVenta.SelectedValue = "1"
            Else
                rbl_paraVenta.SelectedValue = "0"
            End If

            If t_obj_sucursal.a_bol_paraSoporte Then
                rbl_paraSoporte.SelectedValue = "1"
            Else
                rbl_paraSoporte.SelectedValue = "0"
            End If

            If t_obj_sucursal.a_bol_paraAlquiler Then
                rbl_paraAlquiler.SelectedValue = "1"
            Else
                rbl_paraAlquiler.SelectedValue = "0"
            End If
            ' The recursive-code box is shown only when the record has a code.
            txt_codigorecursiva.Visible = txt_codigorecursiva.Text <> ""

            ' Editable records open in edicion only when the matching permission is present:
            ' create for id 0, edit for a positive id. Every other case, including any read-only
            ' record, opens in consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.edicion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If

        End If
    End Sub

    ''' <summary>
    ''' Persists the form. Values are copied onto a local ter_sucursal, but the create or update
    ''' itself goes through Me.t_obj_sucursal, which is the class-level Isucursal field from
    ''' Fabricasucursal and not the local variable of the same name; that call takes its values
    ''' straight from the controls. The reply is a message string that is checked for the names of
    ''' respuesta.exitoso and respuesta.fallido. Afterwards the popup window is closed, optionally
    ''' telling its opener the new id.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim t_obj_sucursal As New ter_sucursal(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim t_str_mensaje_sucursal As String = ""

        t_obj_sucursal.a_str_sucursal = txt_sucursal.Text
        t_obj_sucursal.a_str_sucursal_codigo = txt_sucursal_codigo.Text
        ' The code treats -1 as "nothing selected", so an empty lookup leaves the loaded value on
        ' the object unchanged.
        If bus_zona.ValorSeleccionado <> -1 Then t_obj_sucursal.a_int_id_zona = bus_zona.ValorSeleccionado
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then t_obj_sucursal.a_int_id_usuario_asesor = bus_usuario_asesor.ValorSeleccionado
        If bus_usuario_tecnico.ValorSeleccionado <> -1 Then t_obj_sucursal.a_int_id_usuario_tecnico = bus_usuario_tecnico.ValorSeleccionado
        If bus_estadoTercero.ValorSeleccionado <> -1 Then t_obj_sucursal.a_int_id_estadoTercero = bus_estadoTercero.ValorSeleccionado

        '------------- agrega o edita 
        t_obj_sucursal.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        ' When the form was opened for a given branch, "suc" and "ter" override whatever the
        ' lookups hold for the parent branch and the third party.
        If Request.QueryString("suc") <> "" Then
            t_obj_sucursal.a_int_id_sucursal = Request.QueryString("suc")
            t_obj_sucursal.a_int_id_tercero = Request.QueryString("ter")
        Else
            If bus_tercero.ValorSeleccionado <> -1 Then t_obj_sucursal.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If


        t_obj_sucursal.a_str_contacto = txt_contacto.Text
        t_obj_sucursal.a_str_telefono = txt_telefono.Text
        t_obj_sucursal.a_str_Fax = txt_Fax.Text
        t_obj_sucursal.a_str_Email = txt_Email.Text
        t_obj_sucursal.a_str_Direccion = txt_Direccion.Text
        ' The radio values "1" and "0" convert to True and False; when nothing is selected the
        ' loaded value is kept.
        If rbl_paraVenta.SelectedValue <> Nothing Then t_obj_sucursal.a_bol_paraVenta = CType(rbl_paraVenta.SelectedValue, Boolean)
        If rbl_paraSoporte.SelectedValue <> Nothing Then t_obj_sucursal.a_bol_paraSoporte = CType(rbl_paraSoporte.SelectedValue, Boolean)
        If rbl_paraAlquiler.SelectedValue <> Nothing Then t_obj_sucursal.a_bol_paraAlquiler = CType(rbl_paraAlquiler.SelectedValue, Boolean)


        ' Id 0 means a new record; any other id updates the existing one.
        If a_int_idRegistroSeleccionado = 0 Then


            '---------crear --------------

            t_str_mensaje_sucursal = Me.t_obj_sucursal.f_str_sucursal(0, IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0) _
                                                                    , bus_tercero.ValorSeleccionado _
                       , bus_zona.ValorSeleccionado _
           , 0 _
           , bus_estadoTercero.ValorSeleccionado _
           , txt_sucursal.Text _
           , txt_sucursal_codigo.Text _
           , txt_contacto.Text _
           , txt_telefono.Text _
           , txt_Fax.Text _
           , txt_Email.Text _
           , txt_Direccion.Text _
           , False _
           , False _
           , False _
           , bus_usuario_asesor.ValorSeleccionado _
           , bus_usuario_tecnico.ValorSeleccionado _
                       )
            ' On success, the new id is the second "|"-separated part of the reply. For example, a
            ' reply made of the exitoso name, "|" and 57 sets a_int_idRegistroSeleccionado to 57.
            If t_str_mensaje_sucursal.Contains(respuesta.exitoso.ToString()) Then
                Me.a_int_idRegistroSeleccionado = t_str_mensaje_sucursal.Split("|"c)(1)
            End If
            ' Price lists are assigned only when the local object reports a positive id; the reply
            ' of that call replaces the message checked for failure below.
            If t_obj_sucursal.a_int_id > 0 Then
                t_str_mensaje_sucursal = New samm_logica.Sucursal().f_str_asignarListasSucursal(t_obj_sucursal.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If


        Else


            '------------ editar -------
            If t_obj_sucursal.a_int_id > 0 Then
                t_str_mensaje_sucursal = New samm_logica.Sucursal().f_str_asignarListasSucursal(t_obj_sucursal.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If

            ' Passes IIf(bus_sucursal.ValorSeleccionado > 0, value, 0), so an empty parent lookup
            ' (-1) is sent as 0 while, for example, 12 is sent as 12.
            t_str_mensaje_sucursal = Me.t_obj_sucursal.f_str_sucursal(a_int_idRegistroSeleccionado, IIf(bus_sucursal.ValorSeleccionado > 0, bus_sucursal.ValorSeleccionado, 0) _
                                                        , bus_tercero.ValorSeleccionado _
           , bus_zona.ValorSeleccionado _
           , 0 _
           , bus_estadoTercero.ValorSeleccionado _
           , txt_sucursal.Text _
           , txt_sucursal_codigo.Text _
           , txt_contacto.Text _
           , txt_telefono.Text _
           , txt_Fax.Text _
           , txt_Email.Text _
           , txt_Direccion.Text _
           , False _
           , False _
           , False _
           , bus_usuario_asesor.ValorSeleccionado _
           , bus_usuario_tecnico.ValorSeleccionado _
                       )



        End If
        ' Any reply that holds the fallido name is raised as an exception whose text is the
        ' errorGuardar resource followed by the reply. The window-closing script below is then
        ' never queued.
        If t_str_mensaje_sucursal.Contains(respuesta.fallido.ToString()) Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & t_str_mensaje_sucursal)
        End If
        ' With "nx" present, the opener window receives the record id and the name of a callback
        ' to run. For example, nx=abc gives 's_busquedaAvanzada_abc()'; the nx text is passed
        ' through JavaScriptStringEncode first.
        If Request.QueryString("nx") <> "" Then
            CType(Me.Page.Master, samm_web.MasterPage) _
                .s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Me.Page.Master, samm_web.MasterPage) _
                .s_aplicarScript(Me, "window.close();", False)
        End If
        ' Reapplies the control styling for whatever state the form is in after the save.
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Builds a SQL WHERE fragment from the filled fields. It starts with "1=1" so that every
    ''' criterion can be appended with " and". Text fields match with like '%...%' after doubling
    ''' single quotes, lookups are skipped at -1, and radio lists compare against their "1" or "0".
    ''' For example, name ab'c plus zone 4 gives "1=1 and [sucursal] like '%ab''c%' and [id_zona]
    ''' =4".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim t_str_filtro As String
        t_str_filtro = "1=1"
        If txt_sucursal.Text <> "" Then t_str_filtro &= " and [sucursal] like '%" & txt_sucursal.Text.Replace("'", "''") & "%'"
        If txt_sucursal_codigo.Text <> "" Then t_str_filtro &= " and [sucursal_codigo] like '%" & txt_sucursal_codigo.Text.Replace("'", "''") & "%'"
        If bus_tercero.ValorSeleccionado <> -1 Then t_str_filtro &= " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        If bus_zona.ValorSeleccionado <> -1 Then t_str_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then t_str_filtro &= " and [id_usuario_asesor] =" & bus_usuario_asesor.ValorSeleccionado
        If bus_usuario_tecnico.ValorSeleccionado <> -1 Then t_str_filtro &= " and [id_usuario_tecnico] =" & bus_usuario_tecnico.ValorSeleccionado
        If txt_contacto.Text <> "" Then t_str_filtro &= " and [contacto] like '%" & txt_contacto.Text.Replace("'", "''") & "%'"
        If txt_telefono.Text <> "" Then t_str_filtro &= " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        If txt_Fax.Text <> "" Then t_str_filtro &= " and [Fax] like '%" & txt_Fax.Text.Replace("'", "''") & "%'"
        If txt_Email.Text <> "" Then t_str_filtro &= " and [Email] like '%" & txt_Email.Text.Replace("'", "''") & "%'"
        If txt_Direccion.Text <> "" Then t_str_filtro &= " and [Direccion] like '%" & txt_Direccion.Text.Replace("'", "''") & "%'"
        If rbl_paraVenta.SelectedValue <> "" Then t_str_filtro &= " and [paraVenta] = " & rbl_paraVenta.SelectedValue
        If rbl_paraSoporte.SelectedValue <> "" Then t_str_filtro &= " and [paraSoporte] = " & rbl_paraSoporte.SelectedValue
        If rbl_paraAlquiler.SelectedValue <> "" Then t_str_filtro &= " and [paraAlquiler] = " & rbl_paraAlquiler.SelectedValue
        If bus_estadoTercero.ValorSeleccionado <> -1 Then t_str_filtro &= " and [id_estadoTercero] =" & bus_estadoTercero.ValorSeleccionado
        Return t_str_filtro
    End Function

#End Region

#Region "metodos de la clase"

    ''' <summary>
    ''' Attaches help bubbles. Text boxes show their res_campoAyuda text on click or focus and hide
    ''' the 'tbl_bocadillo' element on blur or keypress. The help text is placed inside a
    ''' single-quoted JavaScript string as it is.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_sucursal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal & "')"
        txt_sucursal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal & "')"
        txt_sucursal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal_codigo & "')"
        txt_sucursal_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal_codigo & "')"
        txt_sucursal_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Lookup controls take the help text through their own textoBocadillo property instead of
        ' client attributes.
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_tercero
        bus_zona.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_zona
        bus_usuario_asesor.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_usuario_asesor
        bus_usuario_tecnico.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_usuario_tecnico
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_contacto & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_contacto & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_telefono & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_telefono & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_fax & "')"
        txt_Fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_fax & "')"
        txt_Fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_email & "')"
        txt_Email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_email & "')"
        txt_Email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_direccion & "')"
        txt_Direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_direccion & "')"
        txt_Direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Radio lists have no blur handler. Instead, mouseover clears document.onmousedown and
        ' mouseout sets it back to ocultar_bocadillo.
        rbl_paraVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraventa & "')"
        rbl_paraVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraventa & "')"
        rbl_paraVenta.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraVenta.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_paraSoporte.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_parasoporte & "')"
        rbl_paraSoporte.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_parasoporte & "')"
        rbl_paraSoporte.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraSoporte.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_paraAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraalquiler & "')"
        rbl_paraAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraalquiler & "')"
        rbl_paraAlquiler.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraAlquiler.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' The estadoTercero help text is read by resource-file and key name through
        ' web.f_str_textoDesdeArchivoRecurso, not through the typed resource class.
        bus_estadoTercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sucursal_id_estadotercero")

    End Sub

    ''' <summary>
    ''' Blanks the show handlers and the lookup help texts. The blur, keypress and mouse handlers
    ''' set by establecerToolTipAyuda stay in place; they only hide the bubble, so they have no
    ''' effect once nothing shows it.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_sucursal.Attributes("onclick") = ""
        txt_sucursal.Attributes("onfocus") = ""
        txt_sucursal_codigo.Attributes("onclick") = ""
        txt_sucursal_codigo.Attributes("onfocus") = ""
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

    ''' <summary>
    ''' Esta funcion se utiliza para mostrar los controles o parte de ellos que se utilizan para la Busqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Esta funcion se utiliza para ocultar los controles o parte de ellos que se utilizan para la Busqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Esta funcion se utiliza para que el formulario se muestre en no no editable y cuando a_enu_estadoFormulario = enu_estadoFormulario.edicion
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        ' Third party and zone become mandatory in the "form" validation group. The parent branch
        ' joins that group but stays optional.
        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.s_enlazar()
        ' The recursive code is only displayed during editing and never typed in;
        ' s_guardarFormulario does not read it.
        txt_codigorecursiva.Enabled = False


    End Sub

    ''' <summary>
    ''' Esta funcion se utiliza para quitarle propiedades a los controles antes de limpiar o cargarlos con informacion
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()
        ' Lifts the mandatory flags that s_controlesEdicion and s_inicializarControles set, so
        ' consulta and busqueda submit without required lookups.
        bus_tercero.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
    End Sub


    ''' <summary>
    ''' Sets the options of the parent-branch lookup for the given third party, then always rebinds
    ''' it.
    ''' </summary>
    Private Sub s_filtrarsucursales(ByVal p_int_tercero As Integer)
        ' For a saved record with a known third party, the options are that third party's branches
        ' minus the record itself and the rows returned by f_dtt_sucursaleshijas. With no such
        ' rows, the filter built here is not applied, so the lookup keeps its previous filter.
        If a_int_idRegistroSeleccionado > 0 AndAlso p_int_tercero > 0 Then
            Dim t_dtt_hijos As DataTable = ter_sucursal.f_dtt_sucursaleshijas(a_int_idRegistroSeleccionado, "*")
            Dim t_str_filtro As String = " id not in(" & a_int_idRegistroSeleccionado & ")and id_tercero= " & p_int_tercero
            If t_dtt_hijos.Rows.Count > 0 Then
                ' Up to 49 child rows are excluded by id. For example, record 9 with children 14
                ' and 15 and third party 3 gives " id not in(9)and id_tercero= 3 and id not
                ' in(14,15)". With 50 or more, the record is loaded again and every branch whose
                ' codigorecursiva starts with its code is excluded instead.
                If t_dtt_hijos.Rows.Count < 50 Then
                    t_str_filtro &= " and id not in(" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_hijos, "id", ",") & ")"
                Else
                    t_str_filtro &= " and codigorecursiva not like '" & New ter_sucursal(a_int_idRegistroSeleccionado, -1).a_str_codigorecursiva & "%'"
                End If
                bus_sucursal.a_str_filtroTemporal = t_str_filtro
            End If
        ElseIf a_int_idRegistroSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = " id not in(" & a_int_idRegistroSeleccionado & ")"
        Else
            bus_sucursal.a_str_filtroTemporal = "  id_tercero = " & p_int_tercero
        End If
        bus_sucursal.s_enlazar()
    End Sub


#End Region

    ''' <summary>
    ''' A new third-party choice rebuilds the parent-branch options so they belong to that third
    ''' party.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        s_filtrarsucursales(bus_tercero.ValorSeleccionado)
    End Sub
End Class
End Namespace
