' Edits, displays and searches a single gui_funcionalidad record through text boxes, two lookup
' selectors and two yes/no radio lists, driven by the inherited form state a_enu_estadoFormulario.
' s_enlazar loads a record by id, fills the controls and picks the state; s_cambiarEstadoControles
' then shows, hides and restyles controls for that state. The save button either writes the record
' back and asks the grid to refresh (Insertar or Duplicar), or sends a SQL filter built by
' f_str_obtenerFiltro to the grid (Busqueda). The Insertar state serves both new and existing
' records; s_guardarFormulario tells them apart only by whether a_int_idRegistroSeleccionado is
' zero. A check box adds or removes client-side help balloons on every field.
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gui_funcionalidad
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from f_bol_registroEditable for the record's uid. It decides whether
    ''' the lookups get real ids or only display text, and whether the form may enter the Insertar
    ''' state. Nothing here stores it between requests.
    ''' </summary>
    Private m_bol_registroEditable As Boolean


#Region "Propiedades"

#End Region

#Region "Page Load"

    ''' <summary>
    ''' Label texts are assigned only on the first request. On postbacks the controls are expected
    ''' to keep those texts themselves, so this must not be moved into the postback branch for no
    ''' reason.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            Call s_inicializarControles()


        End If

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' The save button does two jobs depending on the form state. In Consulta or any other state it
    ''' does nothing. If s_guardarFormulario throws, neither the grid event nor the panel update
    ''' below runs, so the grid only refreshes after a successful save.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
            Call s_guardarFormulario()

            'SE DISPARA EL EVENTO PARA ACTUALIZAR LA GRILLA
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel with id upp_barra; FindControl would
            ' otherwise return Nothing and the Update call would fail.
            DirectCast(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()


        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' In search mode nothing is saved. The WHERE fragment from f_str_obtenerFiltro travels
            ' as the command argument of "ActualizaGrilla" for the grid's handler to apply.
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        ' Checked adds the help attributes and balloon texts; unchecked removes the click and
        ' focus triggers again.
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Métodos"

    '''-------------------------------------------------------------------------------------
    ''' <summary>
    '''   Método que inicializa los idiomas de los controles de la página</summary>   
    '''-------------------------------------------------------------------------------------

    Sub s_inicializarControles()

        ' Label captions come from the strongly typed res_metadata resources, so they follow the
        ' current UI culture.
        lbl_funcionalidad.Text = website.Resources.res_metadata.gui_funcionalidad_funcionalidad
        lbl_funcionalidad_codigo.Text = website.Resources.res_metadata.gui_funcionalidad_funcionalidad_codigo
        lbl_id_funcionalidad.Text = website.Resources.res_metadata.gui_funcionalidad_id_funcionalidad
        lbl_id_tipoFuncionalidad.Text = website.Resources.res_metadata.gui_funcionalidad_id_tipofuncionalidad
        lbl_urlImagen.Text = website.Resources.res_metadata.gui_funcionalidad_urlimagen
        lbl_urlFormulario.Text = website.Resources.res_metadata.gui_funcionalidad_urlformulario
        lbl_targetUrl.Text = website.Resources.res_metadata.gui_funcionalidad_targeturl
        lbl_url.Text = website.Resources.res_metadata.gui_funcionalidad_url
        lbl_toolTip.Text = website.Resources.res_metadata.gui_funcionalidad_tooltip
        lbl_esMenu.Text = website.Resources.res_metadata.gui_funcionalidad_esmenu
        lbl_nombreControl.Text = website.Resources.res_metadata.gui_funcionalidad_nombrecontrol
        lbl_nombreComando.Text = website.Resources.res_metadata.gui_funcionalidad_nombrecomando
        lbl_orden.Text = website.Resources.res_metadata.gui_funcionalidad_orden
        ' The esMVC caption is looked up at run time by resource file name "res_metadata" and key,
        ' not through a generated property like the labels above.
        lbl_esMVC.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "gui_funcionalidad_esmvc")
        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios
    End Sub


    ''' <summary>
    ''' Runs the base class changes first, then applies one of three independent blocks chosen by
    ''' the current state. CSS classes follow a suffix convention: "_blo" gives the read-only look
    ''' in Consulta, "_bus" the search look, and no suffix the editable look. Any other state keeps
    ''' only what the base class did.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then

            ' Consulta hides the second order box used for ranges and drops the mandatory flag on
            ' the type lookup, so a read-only view never fails validation.
            Call s_ocultarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_funcionalidad.CssClass = "txt_formulario_blo"
            txt_funcionalidad_codigo.CssClass = "txt_formulario_blo"
            bus_funcionalidad.CssClass = "_blo"
            bus_tipoFuncionalidad.CssClass = "_blo"
            txt_urlImagen.CssClass = "txt_formulario_blo"
            txt_urlFormulario.CssClass = "txt_formulario_blo"
            txt_targetUrl.CssClass = "txt_formulario_blo"
            txt_url.CssClass = "txt_formulario_blo"
            txt_toolTip.CssClass = "txt_formulario_blo"
            rbl_esMenu.CssClass = "rbl_blo"
            txt_nombreControl.CssClass = "txt_formulario_blo"
            txt_nombreComando.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then

            ' Search starts from empty fields so that f_str_obtenerFiltro only picks up criteria
            ' the user types afterwards.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_funcionalidad.CssClass = "txt_formulario_bus"
            txt_funcionalidad_codigo.CssClass = "txt_formulario_bus"
            bus_funcionalidad.CssClass = "_bus"
            bus_tipoFuncionalidad.CssClass = "_bus"
            txt_urlImagen.CssClass = "txt_formulario_bus"
            txt_urlFormulario.CssClass = "txt_formulario_bus"
            txt_targetUrl.CssClass = "txt_formulario_bus"
            txt_url.CssClass = "txt_formulario_bus"
            txt_toolTip.CssClass = "txt_formulario_bus"
            rbl_esMenu.CssClass = "rbl_bus"
            txt_nombreControl.CssClass = "txt_formulario_bus"
            txt_nombreComando.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then

            ' Editing hides the range controls and makes the type lookup mandatory before the
            ' fields get their editable styles.
            Call s_ocultarControlesBusqueda()
            Call s_controlesEdicion()
            txt_funcionalidad.CssClass = "txt_formulario"
            txt_funcionalidad_codigo.CssClass = "txt_formulario"
            bus_funcionalidad.CssClass = ""
            bus_tipoFuncionalidad.CssClass = ""
            txt_urlImagen.CssClass = "txt_formulario"
            txt_urlFormulario.CssClass = "txt_formulario"
            txt_targetUrl.CssClass = "txt_formulario"
            txt_url.CssClass = "txt_formulario"
            txt_toolTip.CssClass = "txt_formulario"
            rbl_esMenu.CssClass = "rbl"
            txt_nombreControl.CssClass = "txt_formulario"
            txt_nombreComando.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
        End If

    End Sub

    ''' <summary>
    ''' Empties every input. The lookups use their own s_limpiar, and the radio lists lose their
    ''' selection so the filter and save code see an empty SelectedValue. txt_url and txt_toolTip
    ''' are custom controls written through Texto rather than Text.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_funcionalidad.Text = ""
        txt_funcionalidad_codigo.Text = ""
        bus_funcionalidad.s_limpiar()
        bus_tipoFuncionalidad.s_limpiar()
        txt_urlImagen.Text = ""
        txt_urlFormulario.Text = ""
        txt_targetUrl.Text = ""
        txt_url.Texto = ""
        txt_toolTip.Texto = ""
        rbl_esMenu.SelectedValue = Nothing
        rdl_esmvc.SelectedValue = Nothing
        txt_nombreControl.Text = ""
        txt_nombreComando.Text = ""
        txt_orden.Text = ""
    End Sub

    Public Overrides Sub Focus()

        MyBase.Focus()
        ' After the base focus logic, client focus is placed on the first field,
        ' txt_funcionalidad, by its client id.
        Me.SetFocus(txt_funcionalidad.ClientID)

    End Sub

    ''' <summary>
    ''' An id of zero or less does nothing, leaving controls and state untouched. Otherwise it
    ''' builds the data object for that id and the current user, records the id and uid on the form,
    ''' then asks whether the record is editable. The form is filled from the object's fields, and
    ''' the state is set last.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then

            Dim obj_samm_datos As New capadatos.samm_datos.gui_funcionalidad(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = obj_samm_datos.f_str_getUid()
            Me.m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gui_funcionalidad")


            ' For a read-only record the auxiliary display texts are loaded, because the lookups
            ' below show only text instead of a selectable id.
            If Not Me.m_bol_registroEditable Then

                obj_samm_datos.f_str_enlazarAuxiliares()

            End If

            txt_funcionalidad.Text = obj_samm_datos.a_str_funcionalidad
            txt_funcionalidad_codigo.Text = obj_samm_datos.a_str_funcionalidad_codigo

            If Me.m_bol_registroEditable Then

                ' Editable records give the lookup the stored id and clear its text, so the
                ' control shows its own entry for that id.
                bus_funcionalidad.ValorSeleccionado = obj_samm_datos.a_int_id_funcionalidad
                bus_funcionalidad.a_str_texto = ""
            Else
                bus_funcionalidad.a_str_texto = obj_samm_datos.a_str_funcionalidad_aux

            End If

            If Me.m_bol_registroEditable Then

                bus_tipoFuncionalidad.ValorSeleccionado = obj_samm_datos.a_int_id_tipoFuncionalidad
                bus_tipoFuncionalidad.a_str_texto = ""
            Else
                bus_tipoFuncionalidad.a_str_texto = obj_samm_datos.a_str_tipoFuncionalidad_aux

            End If

            txt_urlImagen.Text = obj_samm_datos.a_str_urlImagen
            txt_urlFormulario.Text = obj_samm_datos.a_str_urlFormulario
            txt_targetUrl.Text = obj_samm_datos.a_str_targetUrl
            txt_url.Texto = obj_samm_datos.a_str_url
            txt_toolTip.Texto = obj_samm_datos.a_str_toolTip

            ' The Boolean is stored as "1" or "0", so the radio list items must use exactly these
            ' values. f_str_obtenerFiltro and s_guardarFormulario rely on the same values.
            If obj_samm_datos.a_bol_esMenu Then
                rbl_esMenu.SelectedValue = "1"
            Else
                rbl_esMenu.SelectedValue = "0"
            End If

            txt_nombreControl.Text = obj_samm_datos.a_str_nombreControl
            txt_nombreComando.Text = obj_samm_datos.a_str_nombreComando
            ' The Integer order is assigned to Text through an implicit conversion to String.
            txt_orden.Text = obj_samm_datos.a_int_orden
            If obj_samm_datos.a_bol_esMvc Then
                rdl_esmvc.SelectedValue = "1"
            Else
                rdl_esmvc.SelectedValue = "0"
            End If


            ' a_int_idRegistroSeleccionado was just set to the positive id, so for an editable
            ' record the result depends on a_bln_puedeEditar. True gives Insertar, the state this
            ' control also uses for editing an existing record; false gives Consulta. Non-editable
            ' records always end in Consulta.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                End If
            Else

                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta

            End If


        End If

    End Sub

    ''' <summary>
    ''' Copies every control value into a data object built for the current id (0 for a new record),
    ''' then inserts or updates it. It throws on a reported error, and finally adopts the id the
    ''' object ends up with.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim obj_samm_datos As New capadatos.samm_datos.gui_funcionalidad(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim strError As String = ""

        obj_samm_datos.a_str_funcionalidad = txt_funcionalidad.Text
        obj_samm_datos.a_str_funcionalidad_codigo = txt_funcionalidad_codigo.Text
        ' A lookup value of -1 means nothing is selected. The object's value is then left as it
        ' came from the constructor rather than overwritten.
        If bus_funcionalidad.ValorSeleccionado <> -1 Then

            obj_samm_datos.a_int_id_funcionalidad = bus_funcionalidad.ValorSeleccionado

        End If
        If bus_tipoFuncionalidad.ValorSeleccionado <> -1 Then

            obj_samm_datos.a_int_id_tipoFuncionalidad = bus_tipoFuncionalidad.ValorSeleccionado

        End If
        obj_samm_datos.a_str_urlImagen = txt_urlImagen.Text
        obj_samm_datos.a_str_urlFormulario = txt_urlFormulario.Text
        obj_samm_datos.a_str_targetUrl = txt_targetUrl.Text
        obj_samm_datos.a_str_url = txt_url.Texto
        obj_samm_datos.a_str_toolTip = txt_toolTip.Texto
        ' In Visual Basic, comparing a String with Nothing treats Nothing as "", so an unselected
        ' list is skipped. "1" or "0" converts implicitly to True or False.
        If rbl_esMenu.SelectedValue <> Nothing Then

            obj_samm_datos.a_bol_esMenu = rbl_esMenu.SelectedValue

        End If
        obj_samm_datos.a_str_nombreControl = txt_nombreControl.Text
        obj_samm_datos.a_str_nombreComando = txt_nombreComando.Text
        ' An empty order keeps the object's value. Other text is converted implicitly to Integer,
        ' and non-numeric text throws before anything is saved.
        If txt_orden.Text <> "" Then
            obj_samm_datos.a_int_orden = txt_orden.Text
        End If
        If rdl_esmvc.SelectedValue <> Nothing Then

            obj_samm_datos.a_bol_esMvc = rdl_esmvc.SelectedValue

        End If

        ' A zero id means a new record: it is inserted with the licence and the current company;
        ' otherwise the existing record is updated. When duplicating, the source record
        ' a_int_idRegistroDuplicar and the new id obj_samm_datos.a_int_id are passed on so related
        ' intermediate rows go to the copy.
        If Me.a_int_idRegistroSeleccionado = 0 Then

            strError = obj_samm_datos.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar Then
                Call samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_funcionalidad", Me.a_int_idRegistroDuplicar, obj_samm_datos.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("gui_funcionalidad"), samm_web.web.f_str_licencia(True))
            End If

        Else
            strError = obj_samm_datos.f_strActualizar(Nothing)
        End If

        ' An empty string means success. Any other text becomes an exception prefixed with the
        ' localized errorGuardar message, which stops the caller before the grid refresh.
        If strError <> "" Then Throw New Exception(website.Resources.res_mensajes.errorGuardar & strError)

        ' After a first insert the object carries the new id, for example 0 becomes 57. The form
        ' adopts it and restyles, so the next save goes through f_strActualizar instead of
        ' inserting again. After an update both ids match and nothing changes.
        If Me.a_int_idRegistroSeleccionado <> obj_samm_datos.a_int_id Then

            Me.a_int_idRegistroSeleccionado = obj_samm_datos.a_int_id
            Call Me.s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Builds a SQL WHERE fragment starting from "1=1" so every condition can be appended uniformly
    ''' with " and ". Text fields become LIKE '%...%' with single quotes doubled, lookups become
    ''' exact id matches, and the radio values are appended unquoted. For example, funcionalidad
    ''' "men" with orden 2 and orden_bus 5 gives "1=1 and [funcionalidad] like '%men%' and [orden]
    ''' &gt;= 2 and [orden] &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_resultado As String = "1=1"

        If txt_funcionalidad.Text <> "" Then
            ' Doubling quotes keeps a value such as O'Brien inside the literal as '%O''Brien%'.
            str_resultado += " and [funcionalidad] like '%" & Replace(txt_funcionalidad.Text, "'", "''") & "%'"
        End If
        If txt_funcionalidad_codigo.Text <> "" Then
            str_resultado += " and [funcionalidad_codigo] like '%" & Replace(txt_funcionalidad_codigo.Text, "'", "''") & "%'"
        End If
        If bus_funcionalidad.ValorSeleccionado <> -1 Then
            str_resultado += " and [id_funcionalidad] =" & bus_funcionalidad.ValorSeleccionado
        End If
        If bus_tipoFuncionalidad.ValorSeleccionado <> -1 Then
            str_resultado += " and [id_tipoFuncionalidad] =" & bus_tipoFuncionalidad.ValorSeleccionado
        End If
        If txt_urlImagen.Text <> "" Then
            str_resultado += " and [urlImagen] like '%" & Replace(txt_urlImagen.Text, "'", "''") & "%'"
        End If
        If txt_urlFormulario.Text <> "" Then
            str_resultado += " and [urlFormulario] like '%" & Replace(txt_urlFormulario.Text, "'", "''") & "%'"
        End If
        If txt_targetUrl.Text <> "" Then
            str_resultado += " and [targetUrl] like '%" & Replace(txt_targetUrl.Text, "'", "''") & "%'"
        End If
        If txt_url.Texto <> "" Then
            str_resultado += " and [url] like '%" & Replace(txt_url.Texto, "'", "''") & "%'"
        End If
        If txt_toolTip.Texto <> "" Then
            str_resultado += " and [toolTip] like '%" & Replace(txt_toolTip.Texto, "'", "''") & "%'"
        End If
        If rbl_esMenu.SelectedValue <> "" Then
            str_resultado += " and [esMenu] = " & rbl_esMenu.SelectedValue
        End If
        If txt_nombreControl.Text <> "" Then
            str_resultado += " and [nombreControl] like '%" & Replace(txt_nombreControl.Text, "'", "''") & "%'"
        End If
        If txt_nombreComando.Text <> "" Then
            str_resultado += " and [nombreComando] like '%" & Replace(txt_nombreComando.Text, "'", "''") & "%'"
        End If
        ' txt_orden is the lower bound and txt_orden_bus, visible only in search mode, the upper
        ' bound; either may be empty for an open range. CInt throws on non-numeric text.
        If txt_orden.Text <> "" Then
            str_resultado += " and [orden] >= " & CInt(txt_orden.Text)
        End If
        If txt_orden_bus.Text <> "" Then
            str_resultado += " and [orden] <= " & CInt(txt_orden_bus.Text)
        End If
        If rdl_esmvc.SelectedValue <> "" Then
            str_resultado += " and [esMvc] = " & rdl_esmvc.SelectedValue
        End If


        Return str_resultado

    End Function


    ''' <summary>
    ''' Plain text boxes get onclick and onfocus handlers that call s_mostrarBocadillo with the
    ''' field's help text, plus onblur and onkeypress handlers that hide the tbl_bocadillo element.
    ''' Lookups and the custom url and tooltip boxes instead receive the text through their own
    ''' textoBocadillo or TextoBocadillo property. The help text is embedded inside a single-quoted
    ''' JavaScript string literal.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_funcionalidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_funcionalidad & "')"
        txt_funcionalidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_funcionalidad & "')"
        txt_funcionalidad.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_funcionalidad.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_funcionalidad_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_funcionalidad_codigo & "')"
        txt_funcionalidad_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_funcionalidad_codigo & "')"
        txt_funcionalidad_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_funcionalidad_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        bus_funcionalidad.textoBocadillo = website.Resources.res_campoAyuda.gui_funcionalidad_id_funcionalidad

        bus_tipoFuncionalidad.textoBocadillo = website.Resources.res_campoAyuda.gui_funcionalidad_id_tipofuncionalidad

        txt_urlImagen.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_urlimagen & "')"
        txt_urlImagen.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_urlimagen & "')"
        txt_urlImagen.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_urlImagen.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_urlFormulario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_urlformulario & "')"
        txt_urlFormulario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_urlformulario & "')"
        txt_urlFormulario.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_urlFormulario.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_targetUrl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_targeturl & "')"
        txt_targetUrl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_targeturl & "')"
        txt_targetUrl.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_targetUrl.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_url.TextoBocadillo = website.Resources.res_campoAyuda.gui_funcionalidad_url

        txt_toolTip.TextoBocadillo = website.Resources.res_campoAyuda.gui_funcionalidad_tooltip

        rbl_esMenu.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_esmenu & "')"
        rbl_esMenu.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_esmenu & "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared, and
        ' ocultar_bocadillo is restored when the pointer leaves. A mouse-down inside the list
        ' therefore does not run that hiding handler.
        rbl_esMenu.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esMenu.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        txt_nombreControl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_nombrecontrol & "')"
        txt_nombreControl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_nombrecontrol & "')"
        txt_nombreControl.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_nombreControl.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_nombreComando.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_nombrecomando & "')"
        txt_nombreComando.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_nombrecomando & "')"
        txt_nombreComando.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_nombreComando.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.gui_funcionalidad_orden & "')"
        txt_orden.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_orden.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        rdl_esmvc.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_logica.Aplicacion.f_str_textoRecurso("res_campoAyuda", "gui_funcionalidad_esmvc") & "')"
        rdl_esmvc.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_logica.Aplicacion.f_str_textoRecurso("res_campoAyuda", "gui_funcionalidad_esmvc") & "')"
        rdl_esmvc.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rdl_esmvc.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

    End Sub

    ''' <summary>
    ''' Clears only the show triggers and the balloon texts. The onblur, onkeypress and mouse
    ''' handlers added above stay, so they still only hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_funcionalidad.Attributes("onclick") = ""
        txt_funcionalidad.Attributes("onfocus") = ""
        txt_funcionalidad_codigo.Attributes("onclick") = ""
        txt_funcionalidad_codigo.Attributes("onfocus") = ""
        bus_funcionalidad.textoBocadillo = ""
        bus_tipoFuncionalidad.textoBocadillo = ""
        txt_urlImagen.Attributes("onclick") = ""
        txt_urlImagen.Attributes("onfocus") = ""
        txt_urlFormulario.Attributes("onclick") = ""
        txt_urlFormulario.Attributes("onfocus") = ""
        txt_targetUrl.Attributes("onclick") = ""
        txt_targetUrl.Attributes("onfocus") = ""
        txt_url.TextoBocadillo = ""
        txt_toolTip.TextoBocadillo = ""
        rbl_esMenu.Attributes("onclick") = ""
        rbl_esMenu.Attributes("onfocus") = ""
        txt_nombreControl.Attributes("onclick") = ""
        txt_nombreControl.Attributes("onfocus") = ""
        txt_nombreComando.Attributes("onclick") = ""
        txt_nombreComando.Attributes("onfocus") = ""
        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""
        rdl_esmvc.Attributes("onclick") = ""
        rdl_esmvc.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Search mode shows the "desde" and "a" labels and the second order box, turning txt_orden and
    ''' txt_orden_bus into the lower and upper bounds used by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        Me.lbl_orden_busDesde.Text = website.Resources.res_controles.desde
        Me.lbl_orden_busA.Text = website.Resources.res_controles.a
        Me.lbl_orden_busDesde.Visible = True
        Me.lbl_orden_busA.Visible = True
        Me.txt_orden_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Outside search mode only the first order box is visible, used as the single order value.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        Me.lbl_orden_busDesde.Visible = False
        Me.lbl_orden_busA.Visible = False
        Me.txt_orden_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Only the type lookup becomes mandatory, in validation group "form". It is rebound through
    ''' s_enlazar so its list is loaded for editing; bus_funcionalidad stays optional.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_tipoFuncionalidad.a_str_grupoValidacion = "form"
        bus_tipoFuncionalidad.a_bln_obligatorio = True
        bus_tipoFuncionalidad.s_enlazar()
    End Sub

    Private Sub s_quitarPropiedadesEdicion()

        ' Only the mandatory flag is reset; the validation group set in s_controlesEdicion stays.
        bus_tipoFuncionalidad.a_bln_obligatorio = False
    End Sub

#End Region


End Class
End Namespace
