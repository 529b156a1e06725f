' Provides the edit, view and search form for one contact record of a third party, inside a page
' whose master holds an update panel named upp_barra. s_enlazar loads a record into the controls
' and picks the form state from whether the record is editable and what the user may do.
' s_cambiarEstadoControles then restyles the controls for that state. On the save button, edit or
' duplicate states write the controls back through s_guardarFormulario; search state instead
' builds a filter with f_str_obtenerFiltro and passes it to the parent through OnActualizaGrilla.
' The lookup controls report "no selection" as -1, and each place that reads them skips that
' value.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Partial Class controles_seg_ter_contacto
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar for the record being loaded and read only inside that call: it decides
    ''' whether lookups show a selectable id or fixed display text, and whether the form may enter
    ''' Edicion.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels are filled only on the first request; on postbacks the texts already set are kept by
    ''' the controls themselves, so s_inicializarControles need not run again.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

            s_inicializarControles()

        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click


        ' The same button serves two roles: it saves in edit or duplicate states and it runs the
        ' search in search state. In Vista it does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then


            ' If saving throws, the grid refresh and panel update below are skipped, so the parent
            ' never sees a half-finished save.
            s_guardarFormulario()

            ' The "guardarRegistro" command tells the parent to reload its grid, with an empty
            ' argument because the saved record is already in this control.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

            ' The master page must contain an UpdatePanel with this id; otherwise FindControl
            ' returns Nothing and the Update call fails.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then

            ' The command argument carries the whole SQL-style filter string, so the parent can
            ' apply it directly to its grid query.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If
    End Sub

    ''' <summary>
    ''' Toggling the help box adds or removes the help bubble scripts on every field, so the choice
    ''' holds until the box changes again.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub


    ''' <summary>
    ''' Every label text comes from the resource files, keyed by the table and field name, so
    ''' captions change without touching this code.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_contacto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto")
        lbl_contacto_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_contacto_codigo")
        lbl_id_tercero.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_tercero")
        lbl_id_usuario.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_usuario")
        lbl_telefono.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono")
        lbl_Fax.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_fax")
        lbl_Email.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email")
        lbl_Direccion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion")
        lbl_telefonoMovil.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefonomovil")


        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_contacto_cargo.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo")
        lbl_cargo_contacto.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargocontacto")





        lbl_accesoActivo.text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_accesoactivo")
        ' Items(0) must be the "yes" option and Items(1) the "no" option of the radio list;
        ' s_enlazar and s_guardarFormulario rely on values "1" and "0" for them.
        rbl_accesoActivo.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_accesoActivo.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
    End Sub

    ''' <summary>
    ''' The base class runs first, so the state-specific styling below is the last word on each
    ''' control's look.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        ' Vista locks the form: each control gets a class ending in _blo and the edit-only lookup
        ' settings are removed.
        If a_enu_estadoFormulario = enu_estadoFormulario.Vista Then


            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_contacto.CssClass = "txt_formulario_blo"
            txt_contacto_codigo.CssClass = "txt_formulario_blo"
            bus_tercero.CssClass = "_blo"
            bus_usuario.CssClass = "_blo"
            bus_cargo_contacto.CssClass = "_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_Fax.CssClass = "txt_formulario_blo"
            txt_Email.CssClass = "txt_formulario_blo"
            txt_Direccion.CssClass = "txt_formulario_blo"
            txt_telefonoMovil.CssClass = "txt_formulario_blo"
            txt_contacto_cargo.CssClass = "txt_formulario_blo"
            rbl_accesoActivo.CssClass = "rbl_blo"
        End If

        ' Search state first clears all values so the filter starts empty, then applies the _bus
        ' classes; the edit-only settings are removed so the third-party lookup is not required
        ' while searching.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then

            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()


            txt_contacto.CssClass = "txt_formulario_bus"
            txt_contacto_codigo.CssClass = "txt_formulario_bus"
            bus_tercero.CssClass = "_bus"
            bus_usuario.CssClass = "_bus"
            bus_cargo_contacto.CssClass = "_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_Fax.CssClass = "txt_formulario_bus"
            txt_Email.CssClass = "txt_formulario_bus"
            txt_Direccion.CssClass = "txt_formulario_bus"
            txt_telefonoMovil.CssClass = "txt_formulario_bus"
            txt_contacto_cargo.CssClass = "txt_formulario_bus"
            rbl_accesoActivo.CssClass = "rbl_bus"
        End If

        ' Edit and duplicate states share one look: plain classes and lookup CSS set to empty,
        ' plus the edit settings from s_controlesEdicion.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then

            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_contacto.CssClass = "txt_formulario"
            txt_contacto_codigo.CssClass = "txt_formulario"
            bus_tercero.CssClass = ""
            bus_usuario.CssClass = ""
            bus_cargo_contacto.CssClass = ""
            txt_telefono.CssClass = "txt_formulario"
            txt_Fax.CssClass = "txt_formulario"
            txt_Email.CssClass = "txt_formulario"
            txt_Direccion.CssClass = "txt_formulario"
            txt_telefonoMovil.CssClass = "txt_formulario"
            txt_contacto_cargo.CssClass = "txt_formulario"
            rbl_accesoActivo.CssClass = "rbl"
        End If

    End Sub

    ''' <summary>
    ''' rbl_accesoActivo is reset here and keeps no selection.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        ' Lookups are cleared through their own s_limpiar, which f_str_obtenerFiltro and
        ' s_guardarFormulario expect to leave them at the -1 "no selection" value.
        txt_contacto.Text = ""
        txt_contacto_codigo.Text = ""
        bus_tercero.s_limpiar()
        bus_usuario.s_limpiar()
        bus_cargo_contacto.s_limpiar()
        txt_telefono.Text = ""
        txt_Fax.Text = ""
        txt_Email.Text = ""
        txt_Direccion.Text = ""
        txt_telefonoMovil.Text = ""
        txt_contacto_cargo.Text = ""
        rbl_accesoActivo.ClearSelection()
    End Sub


    ''' <summary>
    ''' Puts the cursor in the contact name box after the base focus handling, by the box's client
    ''' id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_contacto.ClientID)
    End Sub


    ''' <summary>
    ''' Loads the record with the given id into the controls and sets the form state; ids of zero or
    ''' below leave the form untouched.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)


        If p_int_idRegistro > 0 Then

            Dim dtr_contacto As New ter_contacto(p_int_idRegistro, web.f_int_usuarioActual)


            ' Stored before saving is possible, so a later s_guardarFormulario updates this record
            ' instead of inserting a new one.
            a_int_idRegistroSeleccionado = p_int_idRegistro

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(dtr_contacto.f_str_getUid(), "ter_contacto")

            ' Read-only records need display names for their linked third party, user and
            ' position, which f_str_enlazarAuxiliares fetches into the _aux fields.
            If Not m_bol_registroEditable Then

                dtr_contacto.f_str_enlazarAuxiliares()
            End If

            txt_contacto.Text = dtr_contacto.a_str_contacto
            txt_contacto_codigo.Text = dtr_contacto.a_str_contacto_codigo

            ' Editable records show the lookup's selected id and clear any fixed text; read-only
            ' ones show only the fetched name, so the user sees a label rather than a choice.
            If m_bol_registroEditable Then
                bus_tercero.ValorSeleccionado = dtr_contacto.a_int_id_tercero
                bus_tercero.a_str_texto = ""
            Else
                bus_tercero.a_str_texto = dtr_contacto.a_str_tercero_aux
            End If


            If m_bol_registroEditable Then
                bus_usuario.ValorSeleccionado = dtr_contacto.a_int_id_usuario
                bus_usuario.a_str_texto = ""
            Else
                bus_usuario.a_str_texto = dtr_contacto.a_str_usuario_aux
            End If

            If m_bol_registroEditable Then
                bus_cargo_contacto.ValorSeleccionado = dtr_contacto.a_int_id_cargoContacto
                bus_cargo_contacto.a_str_texto = ""
            Else
                ' For the position lookup the display text comes from a_str_cargo, the same field
                ' that fills txt_contacto_cargo.
                bus_cargo_contacto.a_str_texto = dtr_contacto.a_str_cargo
            End If
            txt_telefono.Text = dtr_contacto.a_str_telefono
            txt_Fax.Text = dtr_contacto.a_str_Fax
            txt_Email.Text = dtr_contacto.a_str_Email
            txt_Direccion.Text = dtr_contacto.a_str_Direccion
            txt_telefonoMovil.Text = dtr_contacto.a_str_telefonoMovil
            txt_contacto_cargo.Text = dtr_contacto.a_str_cargo
            ' The boolean maps to the radio values, for example True gives "1" and selects the
            ' first item.
            rbl_accesoActivo.SelectedValue = CStr(IIf(dtr_contacto.a_bol_accesoActivo, "1", "0"))

            ' The state is chosen from permissions only for editable records. Because the id was
            ' just set to a positive value, the outcome here is Edicion when a_bln_puedeEditar is
            ' true and Vista otherwise; read-only records are always shown in Vista.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Vista
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Vista

            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the controls into a ter_contacto object and inserts it when no record is selected (id
    ''' 0) or updates it otherwise. Any error text is raised as an exception.
    ''' </summary>
    Public Sub s_guardarFormulario()


        ' Constructed with the current id so unchanged fields of an existing record keep their
        ' stored values when only some are overwritten below.
        Dim dtr_contacto As New ter_contacto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        Dim str_error As String = ""


        dtr_contacto.a_str_contacto = txt_contacto.Text
        dtr_contacto.a_str_contacto_codigo = txt_contacto_codigo.Text

        ' A lookup left at -1 does not overwrite the linked id, so clearing a lookup never blanks
        ' the stored link.
        If bus_tercero.ValorSeleccionado <> -1 Then
            dtr_contacto.a_int_id_tercero = bus_tercero.ValorSeleccionado
        End If

        If bus_usuario.ValorSeleccionado <> -1 Then
            dtr_contacto.a_int_id_usuario = bus_usuario.ValorSeleccionado
        End If

        If bus_cargo_contacto.ValorSeleccionado <> -1 Then
            dtr_contacto.a_int_id_cargoContacto = bus_cargo_contacto.ValorSeleccionado
        End If

        dtr_contacto.a_str_telefono = txt_telefono.Text
        dtr_contacto.a_str_Fax = txt_Fax.Text
        dtr_contacto.a_str_Email = txt_Email.Text
        dtr_contacto.a_str_Direccion = txt_Direccion.Text
        dtr_contacto.a_str_telefonoMovil = txt_telefonoMovil.Text
        dtr_contacto.a_str_cargo = txt_contacto_cargo.Text
        ' No selected radio item gives an empty SelectedValue, which counts as False here.
        dtr_contacto.a_bol_accesoActivo = rbl_accesoActivo.SelectedValue = "1"

        ' An id of 0 means a new record, either a fresh entry or a duplicate.
        If a_int_idRegistroSeleccionado = 0 Then

            str_error = dtr_contacto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            If a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                ' After inserting a duplicate, the related intermediate rows of the source record
                ' a_int_idRegistroDuplicar are copied onto the new id from dtr_contacto.a_int_id.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_contacto", a_int_idRegistroDuplicar, dtr_contacto.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("ter_contacto"), web.f_str_licencia(True))

            End If


        Else

            str_error = dtr_contacto.f_strActualizar(Nothing)

        End If

        ' A non-empty error string aborts with the saving message prefixed, so the caller's grid
        ' refresh never runs.
        If str_error <> "" Then
            Throw New Exception(res_mensajes.errorGuardar + str_error)

        ElseIf a_int_idRegistroSeleccionado <> dtr_contacto.a_int_id Then

            ' After an insert the object holds its new id; storing it makes the next save an
            ' update, and the controls are restyled for the new state.
            a_int_idRegistroSeleccionado = dtr_contacto.a_int_id
            s_cambiarEstadoControles()

        End If

    End Sub


    ''' <summary>
    ''' Builds a WHERE-style filter from every filled search field, joined with "and".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        ' "1=1" lets each condition start with " and " whatever fields are filled; with all fields
        ' empty the filter matches every row.
        Dim str_filtro As String = "1=1"

        If txt_contacto.Text <> "" Then
            ' Text fields use a contains match with single quotes doubled, for example a'b gives "
            ' and [contacto] like '%a''b%'".
            str_filtro += " and [contacto] like '%" + txt_contacto.Text.Replace("'", "''") + "%'"
        End If
        If txt_contacto_codigo.Text <> "" Then
            str_filtro += " and [contacto_codigo] like '%" + txt_contacto_codigo.Text.Replace("'", "''") + "%'"
        End If

        ' Lookups match exactly by id and are skipped at -1; for example third party 7 adds " and
        ' [id_tercero] =7".
        If bus_tercero.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_tercero] =" + CStr(bus_tercero.ValorSeleccionado)
        End If

        If bus_usuario.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_usuario] =" + CStr(bus_usuario.ValorSeleccionado)
        End If

        If bus_cargo_contacto.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_cargoContacto] =" + CStr(bus_cargo_contacto.ValorSeleccionado)
        End If


        If txt_telefono.Text <> "" Then
            str_filtro += " and [telefono] like '%" + txt_telefono.Text.Replace("'", "''") + "%'"
        End If
        If txt_Fax.Text <> "" Then
            str_filtro += " and [Fax] like '%" + txt_Fax.Text.Replace("'", "''") + "%'"
        End If
        If txt_Email.Text <> "" Then
            str_filtro += " and [Email] like '%" + txt_Email.Text.Replace("'", "''") + "%'"
        End If
        If txt_Direccion.Text <> "" Then
            str_filtro += " and [Direccion] like '%" + txt_Direccion.Text.Replace("'", "''") + "%'"
        End If
        If txt_telefonoMovil.Text <> "" Then
            str_filtro += " and [telefonoMovil] like '%" + txt_telefonoMovil.Text.Replace("'", "''") + "%'"
        End If

        If txt_contacto_cargo.Text <> "" Then
            str_filtro += " and [cargo] like '%" + txt_contacto_cargo.Text.Replace("'", "''") + "%'"
        End If


        ' The radio value goes in as a bare number, so "1" gives " and [accesoactivo] =1"; with no
        ' selection the condition is left out.
        If rbl_accesoActivo.SelectedValue <> "" Then
            str_filtro += " and [accesoactivo] =" + rbl_accesoActivo.SelectedValue
        End If

        Return str_filtro
    End Function


    'inserción de tooltips de ayuda

    Private Sub establecerToolTipAyuda()

        'Agregar el comportamiento para Texto
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto") + "')"
        ' The help text is placed inside a single-quoted script string, so the bubble shows on
        ' both click and focus; blur and key presses hide it again.
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto") + "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para Texto
        txt_contacto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto_codigo") + "')"
        txt_contacto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_contacto_codigo") + "')"
        txt_contacto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        ' Lookup controls take their help text through textoBocadillo instead of script
        ' attributes.
        bus_tercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_tercero")

        bus_usuario.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_usuario")

        bus_cargo_contacto.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_id_cargocontacto")


        'Agregar el comportamiento para Texto
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefono") + "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefono") + "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para Texto
        txt_Fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_fax") + "')"
        txt_Fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_fax") + "')"
        txt_Fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para Texto
        txt_Email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_email") + "')"
        txt_Email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_email") + "')"
        txt_Email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para Texto
        txt_Direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_direccion") + "')"
        txt_Direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_direccion") + "')"
        txt_Direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para Texto
        txt_telefonoMovil.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefonomovil") + "')"
        txt_telefonoMovil.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_telefonomovil") + "')"
        txt_telefonoMovil.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefonoMovil.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_contacto_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_cargo") + "')"
        txt_contacto_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_contacto_cargo") + "')"
        txt_contacto_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'Agregar el comportamiento para radiobuttonlist

        rbl_accesoActivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_tercero_accesoactivo") + "')"
        rbl_accesoActivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_tercero_accesoactivo") + "')"
        ' While the mouse is over the radio list, the document mousedown handler is removed so
        ' clicking an option does not close the bubble; leaving the list puts the hiding handler
        ' back.
        rbl_accesoActivo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_accesoActivo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Clears only the handlers that show the bubble; the onblur and onkeypress handlers stay,
    ''' which only hide it.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_contacto.Attributes("onclick") = ""
        txt_contacto.Attributes("onfocus") = ""

        txt_contacto_codigo.Attributes("onclick") = ""
        txt_contacto_codigo.Attributes("onfocus") = ""

        bus_tercero.textoBocadillo = ""

        bus_usuario.textoBocadillo = ""

        bus_cargo_contacto.textoBocadillo = ""

        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""

        txt_Fax.Attributes("onclick") = ""
        txt_Fax.Attributes("onfocus") = ""

        txt_Email.Attributes("onclick") = ""
        txt_Email.Attributes("onfocus") = ""

        txt_Direccion.Attributes("onclick") = ""
        txt_Direccion.Attributes("onfocus") = ""

        txt_telefonoMovil.Attributes("onclick") = ""
        txt_telefonoMovil.Attributes("onfocus") = ""

        txt_contacto_cargo.Attributes("onclick") = ""
        txt_contacto_cargo.Attributes("onfocus") = ""

        rbl_accesoActivo.Attributes("onclick") = ""
        rbl_accesoActivo.Attributes("onfocus") = ""
        rbl_accesoActivo.Attributes("onmouseover") = ""
        rbl_accesoActivo.Attributes("onmouseout") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Autofill happens only when the form can be edited, so picking a third party during a search
    ''' never fills fields.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar

        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then

            s_autocompletarDesdeTercero()

        End If

    End Sub

    ''' <summary>
    ''' Fills contact fields from the chosen third party. When that party has no contacts yet, name
    ''' and email are copied too; otherwise only address, fax and phone are, so existing name and
    ''' email stay.
    ''' </summary>
    Private Sub s_autocompletarDesdeTercero()

        If bus_tercero.ValorSeleccionado > 0 Then

            ' Counts the third party's existing contacts by filtering on its id; only whether any
            ' rows come back is used.
            Dim contactos As DataTable = ter_contacto.f_dttter_contactos("id_tercero=" + CStr(bus_tercero.ValorSeleccionado), "", "id", CStr(0))

            Dim tercero As New ter_tercero(bus_tercero.ValorSeleccionado, web.f_int_usuarioActual)

            If contactos.Rows.Count = 0 Then
                txt_Direccion.text = tercero.a_str_direccion
                txt_Fax.text = tercero.a_str_fax
                txt_telefono.text = tercero.a_str_telefono
                txt_contacto.text = tercero.a_str_contacto
                txt_Email.text = tercero.a_str_email

            Else
                txt_Direccion.Text = tercero.a_str_direccion
                txt_Fax.text = tercero.a_str_fax
                txt_telefono.text = tercero.a_str_telefono
            End If

        End If

    End Sub

    ''' <summary>
    ''' Makes the third-party lookup required in the "form" validation group and rebinds it; the
    ''' user lookup gets its disable flag set.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True
        bus_tercero.s_enlazar()
        bus_usuario.a_bol_deshabilitar = True

    End Sub
    ''' <summary>
    ''' Undoes s_controlesEdicion, so the third party is optional and the user lookup is no longer
    ''' flagged disabled in view and search states.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_tercero.a_bln_obligatorio = False
        bus_usuario.a_bol_deshabilitar = False
    End Sub
End Class
End Namespace
