' An ASCX form control that shows, edits, saves and searches warehouse ("bodega") records through
' capadatos.samm_datos.gen_bodega. s_enlazar loads a record by id into the fields and picks the
' form state from the record's editability and the user's permissions. The save button then
' branches on that state. In new or duplicate mode, s_guardarFormulario inserts or updates and the
' grid is told to refresh. In search mode, f_str_obtenerFiltro turns the fields into a filter
' string that is passed to the grid instead. The inherited a_int_idRegistroSeleccionado and
' a_enu_estadoFormulario carry the record and mode between these calls.
Imports System.Data.Common
Imports System.Web.UI
Imports capadatos
Imports samm_logica
Namespace samm_componentes
Public Class controles_seg_gen_bodega
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_bodega As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_bodega As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_bodega As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_bodega_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_bodega_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_salidaEnRojo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_salidaEnRojo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_salidasEnRojo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_sucursal As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' ValorSeleccionado is used as the branch id: it is set to 0 when cleared, filtered on only
    ''' when positive, and stored as 0 when negative.
    ''' </summary>
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_localizacion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_localizacion As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only in s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid;
    ''' when False, auxiliaries are bound and the form is forced to read-only.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and the branch lookup are filled only on the first request, so postbacks keep
        ' what the user entered instead of resetting it.
        If Not IsPostBack() Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Both new and duplicate modes save; read-only mode falls through both branches and the
        ' click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.modoInsercionDuplicar Then
            s_guardarFormulario()
            ' Reached only if s_guardarFormulario did not throw, so a failed save never refreshes
            ' the grid.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel with the id "upp_barra", or this cast of
            ' the lookup result fails.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.modoBusqueda Then
            ' In search mode nothing is saved; the built filter travels as the command argument to
            ' whoever handles OnActualizaGrilla.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Adds or removes the client-side help bubbles on every field according to the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    ''' <summary>
    ''' Fills captions from the "res_metadata" and "res_mensajes" resource files and binds the
    ''' branch lookup's options.
    ''' </summary>
    Public Sub s_inicializarControles()

        'Colocar los Labels
        lbl_bodega.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
        lbl_bodega_codigo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega_codigo")
        vlsFormulario.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_salidaEnRojo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_salidasenrojo")
        lbl_localizacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_usalocalizacion")
        lbl_sucursal.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_id_sucursal")

        'metodo que llena los controles del select
        Me.bus_sucursal.s_enlazar()

    End Sub

    ''' <summary>
    ''' Runs the base state change first, then restyles each field by mode: the "_blo" classes for
    ''' read-only, "_bus" for search, and plain classes for new or duplicate; any other state leaves
    ''' the classes as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.modoLectura Then
            s_ocultarControlesBusqueda()

            txt_bodega.CssClass = "txt_formulario_blo"
            txt_bodega_codigo.CssClass = "txt_formulario_blo"
            rbl_salidaEnRojo.CssClass = "rbl_blo"
            rbl_localizacion.CssClass = "rbl_blo"
            bus_sucursal.CssClass = "_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.modoBusqueda Then
            ' The fields are cleared before entering search mode because f_str_obtenerFiltro adds
            ' a clause for every non-empty field, so values left from a loaded record would become
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_bodega.CssClass = "txt_formulario_bus"
            txt_bodega_codigo.CssClass = "txt_formulario_bus"
            rbl_salidaEnRojo.CssClass = "rbl_bus"
            rbl_localizacion.CssClass = "rbl_bus"
            bus_sucursal.CssClass = "_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.modoInsercionDuplicar Then
            s_ocultarControlesBusqueda()

            txt_bodega.CssClass = "txt_formulario"
            txt_bodega_codigo.CssClass = "txt_formulario"
            rbl_salidaEnRojo.CssClass = "rbl"
            rbl_localizacion.CssClass = "rbl"
            bus_sucursal.CssClass = ""
        End If

    End Sub
    ''' <summary>
    ''' Every value set here is one that f_str_obtenerFiltro skips: empty text, no radio selection
    ''' and branch 0.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_bodega.Text = ""
        txt_bodega_codigo.Text = ""
        rbl_salidaEnRojo.SelectedValue = Nothing
        rbl_localizacion.SelectedValue = Nothing
        bus_sucursal.ValorSeleccionado = 0
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_bodega.ClientID)
    End Sub
    ''' <summary>
    ''' Ids of 0 or less are ignored, leaving the fields and form state untouched.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim l_obj_gen_bodega As New capadatos.samm_datos.gen_bodega(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_obj_gen_bodega.f_str_getUid

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_bodega")
            If m_bol_registroEditable = False Then
                ' Auxiliary data is bound only for records that cannot be edited.
                l_obj_gen_bodega.f_str_enlazarAuxiliares()
            End If

            txt_bodega.Text = l_obj_gen_bodega.a_str_bodega
            txt_bodega_codigo.Text = l_obj_gen_bodega.a_str_bodega_codigo
            ' The radio lists must contain items valued "1" and "0", since the stored booleans are
            ' mapped onto those values.
            If l_obj_gen_bodega.a_bol_salidasEnRojo = True Then
                rbl_salidaEnRojo.SelectedValue = "1"
            Else
                rbl_salidaEnRojo.SelectedValue = "0"
            End If
            If l_obj_gen_bodega.a_bol_usaLocalizacion = True Then
                rbl_localizacion.SelectedValue = "1"
            Else
                rbl_localizacion.SelectedValue = "0"
            End If
            bus_sucursal.ValorSeleccionado = l_obj_gen_bodega.a_int_id_sucursal

            ' Here a_int_idRegistroSeleccionado equals the positive p_int_idRegistro, so the
            ' outcome turns on a_bln_puedeEditar. For example, with record 5, editable but no edit
            ' permission, the state becomes modoLectura; with permission it becomes nuevo, which
            ' the save button treats as savable.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                        a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.modoLectura
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.modoLectura
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the data object from the selected id, where 0 means a new record, and copies the
    ''' fields into it.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim l_obj_gen_bodega As New capadatos.samm_datos.gen_bodega(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim l_str_estado As String = ""

        l_obj_gen_bodega.a_str_bodega = txt_bodega.Text
        l_obj_gen_bodega.a_str_bodega_codigo = txt_bodega_codigo.Text
        ' An empty selection leaves the object's flag as constructed; otherwise VB converts "1" to
        ' True and "0" to False.
        If rbl_localizacion.SelectedValue <> "" Then
            l_obj_gen_bodega.a_bol_usaLocalizacion = rbl_localizacion.SelectedValue
        End If
        If rbl_salidaEnRojo.SelectedValue <> "" Then
            l_obj_gen_bodega.a_bol_salidasEnRojo = rbl_salidaEnRojo.SelectedValue
        End If
        ' Negative lookup values are stored as 0.
        l_obj_gen_bodega.a_int_id_sucursal = IIf(bus_sucursal.ValorSeleccionado < 0, 0, bus_sucursal.ValorSeleccionado)

        ' Id 0 inserts under the current license and company; any other id updates the existing
        ' row.
        If a_int_idRegistroSeleccionado = 0 Then
            l_str_estado = l_obj_gen_bodega.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            ' Only after a successful insert (empty status) in duplicate mode are the
            ' intermediate-table rows of a_int_idRegistroDuplicar copied to the new id.
            If l_str_estado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.modoInsercionDuplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_bodega", a_int_idRegistroDuplicar, l_obj_gen_bodega.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("gen_bodega"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_estado = l_obj_gen_bodega.f_strActualizar(Nothing)
        End If

        'si existe un error se lanza una excepcion
        If l_str_estado <> "" Then
            ' A non-empty status is the error text. It is appended to the resource message and
            ' thrown, which stops imbGuardar_Click before the grid refresh.
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_estado)
        Else
            ' When the data object's id differs from the form's, the form adopts it and restyles.
            ' A second save then goes through f_strActualizar instead of inserting again.
            If a_int_idRegistroSeleccionado <> l_obj_gen_bodega.a_int_id Then
                a_int_idRegistroSeleccionado = l_obj_gen_bodega.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts from "1=1" so every criterion can be appended as " and ...". For example, bodega
    ''' "Norte", red exits "1" and branch 3 give "1=1 and [bodega] like '%Norte%' and
    ''' [salidasEnRojo] = 1 and [id_sucursal] = 3". Text criteria double single quotes so a value
    ''' like Main's stays inside the literal as 'Main''s'.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String

        l_str_filtro = "1=1"
        If txt_bodega.Text <> "" Then
            l_str_filtro &= " and [bodega] like '%" & Replace(txt_bodega.Text, "'", "''") & "%'"
        End If
        If txt_bodega_codigo.Text <> "" Then
            l_str_filtro &= " and [bodega_codigo] like '%" & Replace(txt_bodega_codigo.Text, "'", "''") & "%'"
        End If
        If rbl_salidaEnRojo.SelectedValue <> "" Then
            l_str_filtro &= " and [salidasEnRojo] = " & rbl_salidaEnRojo.SelectedValue
        End If
        If rbl_localizacion.SelectedValue <> "" Then
            l_str_filtro &= " and [usaLocalizacion] = " & rbl_localizacion.SelectedValue
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_sucursal] = " & bus_sucursal.ValorSeleccionado
        End If
        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Text boxes show the bubble on click or focus and call ocultar('tbl_bocadillo') on blur or
    ''' keypress. The radio lists instead clear document.onmousedown while the pointer is over them
    ''' and set it back to ocultar_bocadillo when it leaves. Each help text is placed inside a
    ''' single-quoted JavaScript string.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_bodega.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega") & "')"
        txt_bodega.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega") & "')"
        txt_bodega.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bodega.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_bodega_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega_codigo") & "')"
        txt_bodega_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_bodega_codigo") & "')"
        txt_bodega_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_bodega_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_salidaEnRojo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_salidasEnRojo") & "')"
        rbl_salidaEnRojo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_salidasEnRojo") & "')"
        rbl_salidaEnRojo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_salidaEnRojo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_localizacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_usalocalizacion") & "')"
        rbl_localizacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_bodega_usalocalizacion") & "')"
        rbl_localizacion.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_localizacion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_sucursal.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoayuda", "gen_bodega_id_sucursal")
    End Sub
    ''' <summary>
    ''' Only the onclick and onfocus handlers are blanked, so the onblur, onkeypress and mouse
    ''' handlers set by establecerToolTipAyuda remain on the fields.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_bodega.Attributes("onclick") = ""
        txt_bodega.Attributes("onfocus") = ""

        txt_bodega_codigo.Attributes("onclick") = ""
        txt_bodega_codigo.Attributes("onfocus") = ""

        rbl_salidaEnRojo.Attributes("onclick") = ""
        rbl_salidaEnRojo.Attributes("onfocus") = ""

        rbl_localizacion.Attributes("onclick") = ""
        rbl_localizacion.Attributes("onfocus") = ""

        bus_sucursal.textoBocadillo = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub
End Class
End Namespace
