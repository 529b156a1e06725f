' User control for one equ_opcionAtributo record (option text, code, linked attribute and order)
' that serves for viewing, creating, duplicating and searching. s_enlazar loads a record by id
' and, depending on whether it is editable and on the base-class permissions, sets the shared
' a_enu_estadoFormulario; s_cambiarEstadoControles then restyles the inputs and shows or hides the
' order range box for that state. The save button either writes the record through
' s_guardarFormulario and tells the grid to refresh, or, in search state, hands the grid a
' WHERE-style filter built by f_str_obtenerFiltro. A checkbox adds or removes client-side help
' bubbles on the inputs.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_seg_equ_opcionAtributo
    Inherits formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_opcionAtributo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_opcionAtributo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_opcionAtributo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_opcionAtributo_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_opcionAtributo_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_id_atributo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_atributo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_orden As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_orden_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_orden_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_orden As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_orden_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_orden As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_orden As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_orden_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Holds the result of f_bol_registroEditable for the record loaded in s_enlazar. It is a plain
    ''' field, so it is only meaningful within the request that called s_enlazar.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels are filled only on the first request; postbacks keep what the controls already hold.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' The save button has two roles decided by the form state; in any other state, such as
    ''' visualizandoRegistro, it does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Create and duplicate both go through s_guardarFormulario, which inserts when no record
        ' is selected and updates otherwise. An exception from the save skips the grid
        ' notification and the bar refresh.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.creandoRegistro) Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicandoRegistro) Then

            s_guardarFormulario()
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

            ' Refreshes the master page's upp_barra panel. If the master has no such control, the
            ' cast yields Nothing and Update throws.
            CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
            Exit Sub

        End If

        ' In search state the filter string travels as the command argument, for example "1=1 and
        ' [orden] >= 2".
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando) Then
            Me.OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If

    End Sub
    ''' <summary>
    ''' Toggling the help checkbox rewires the client handlers of every input at once.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub
    ''' <summary>
    ''' Captions come from res_metadata so they match the field names used elsewhere for
    ''' equ_opcionatributo.
    ''' </summary>
    Sub s_inicializarControles()

        lbl_opcionAtributo.Text = Resources.res_metadata.equ_opcionatributo_opcionatributo
        lbl_opcionAtributo_codigo.Text = Resources.res_metadata.equ_opcionatributo_opcionatributo_codigo
        lbl_id_atributo.Text = Resources.res_metadata.equ_opcionatributo_id_atributo
        lbl_orden.Text = Resources.res_metadata.equ_opcionatributo_orden
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub
    ''' <summary>
    ''' The base implementation runs first, then each state gives the inputs a class with its own
    ''' suffix (_blo for viewing, _bus for searching, none for create/duplicate) and shows the order
    ''' range box only while searching.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.visualizandoRegistro Then
            s_ocultarControlesBusqueda()
            txt_opcionAtributo.CssClass = "txt_formulario_blo"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario_blo"
            bus_atributo.CssClass = "_blo"
            txt_orden.CssClass = "txt_entero_blo"

        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Inputs are cleared before entering search so values from a viewed record do not
            ' become filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_opcionAtributo.CssClass = "txt_formulario_bus"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario_bus"
            bus_atributo.CssClass = "_bus"
            txt_orden.CssClass = "txt_entero_bus"

        End If
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.creandoRegistro) Or (Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicandoRegistro) Then
            s_ocultarControlesBusqueda()
            txt_opcionAtributo.CssClass = "txt_formulario"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario"
            bus_atributo.CssClass = ""
            txt_orden.CssClass = "txt_entero"

        End If
    End Sub
    ''' <summary>
    ''' Clears the four record inputs and the attribute picker. The upper-bound search box
    ''' txt_orden_bus is left as it is.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_opcionAtributo.Text = ""
        txt_opcionAtributo_codigo.Text = ""
        bus_atributo.s_limpiar()
        txt_orden.Text = ""
    End Sub
    ''' <summary>
    ''' Client focus goes to the option text box after the base focus handling.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(Me.txt_opcionAtributo.ClientID)
    End Sub
    ''' <summary>
    ''' An id of zero or less does nothing, so the form keeps its current values and state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim l_equ_opcionAtributo As New equ_opcionAtributo(p_int_idRegistro, web.f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_equ_opcionAtributo.f_str_getUid
            ' Editability is checked by the record's uid and table name, not by its id.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "equ_opcionAtributo")
            ' For read-only records the auxiliary values are loaded so the attribute can be shown
            ' as text (a_str_atributo_aux) instead of a selectable id.
            If Not m_bol_registroEditable Then
                l_equ_opcionAtributo.f_str_enlazarAuxiliares()
            End If

            txt_opcionAtributo.Text = l_equ_opcionAtributo.a_str_opcionAtributo
            txt_opcionAtributo_codigo.Text = l_equ_opcionAtributo.a_str_opcionAtributo_codigo
            If m_bol_registroEditable Then
                bus_atributo.ValorSeleccionado = l_equ_opcionAtributo.a_int_id_atributo
                bus_atributo.a_str_texto = ""
            Else
                bus_atributo.a_str_texto = l_equ_opcionAtributo.a_str_atributo_aux
            End If
            txt_orden.Text = CStr(l_equ_opcionAtributo.a_int_orden)

            ' Worked cases: editable and a_bln_puedeEditar gives creandoRegistro, which the save
            ' button treats as savable; editable without edit permission, or not editable, gives
            ' visualizandoRegistro.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.creandoRegistro
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.creandoRegistro
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.visualizandoRegistro
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.visualizandoRegistro
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the entity from the selected id, with 0 meaning a new record, overwrites its fields
    ''' from the inputs, then inserts or updates.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim l_equ_opcionAtributo As New equ_opcionAtributo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        Dim l_str_accionRegistro As String = ""

        l_equ_opcionAtributo.a_str_opcionAtributo = txt_opcionAtributo.Text
        l_equ_opcionAtributo.a_str_opcionAtributo_codigo = txt_opcionAtributo_codigo.Text
        ' -1 from the picker means nothing chosen; the entity then keeps the attribute id it was
        ' loaded with.
        If bus_atributo.ValorSeleccionado <> -1 Then
            l_equ_opcionAtributo.a_int_id_atributo = bus_atributo.ValorSeleccionado
        End If
        ' An empty order box stores 0. Text that is not a whole number makes CType throw before
        ' anything is written.
        If txt_orden.Text <> "" Then
            l_equ_opcionAtributo.a_int_orden = CType(txt_orden.Text, Integer)
        Else
            l_equ_opcionAtributo.a_int_orden = 0
        End If

        ' Both f_strInsertar and f_strActualizar return an empty string on success and an error
        ' text otherwise.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_accionRegistro = l_equ_opcionAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' When duplicating, the intermediate-table rows of a_int_idRegistroDuplicar are copied
            ' to the new id, and only if the insert succeeded.
            If l_str_accionRegistro = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicandoRegistro Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("equ_opcionAtributo", Me.a_int_idRegistroDuplicar, l_equ_opcionAtributo.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("equ_opcionAtributo"), web.f_str_licencia(True))
            End If
        Else
            l_str_accionRegistro = l_equ_opcionAtributo.f_strActualizar(Nothing)
        End If

        If l_str_accionRegistro <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_accionRegistro)
        Else
            ' After a first insert the entity id differs from the stored 0. Storing it makes the
            ' next save an update rather than a second insert, and the controls are restyled for
            ' the new id.
            If Me.a_int_idRegistroSeleccionado <> l_equ_opcionAtributo.a_int_id Then
                Me.a_int_idRegistroSeleccionado = l_equ_opcionAtributo.a_int_id
                s_cambiarEstadoControles()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Starts from "1=1" so each filled field can append " and ..." without special-casing the
    ''' first. Example: text a'b and order 2 to 5 gives "1=1 and [opcionAtributo] like '%a''b%' and
    ''' [orden] &gt;= 2 and [orden] &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"
        Dim l_int_orden As Integer

        If Me.txt_opcionAtributo.Text <> "" Then
            ' Single quotes are doubled so the typed text stays inside the quoted LIKE pattern.
            l_str_filtro += " and [opcionAtributo] like '%" + txt_opcionAtributo.Text.Replace("'", "''") + "%'"
        End If
        If Me.txt_opcionAtributo_codigo.Text <> "" Then
            l_str_filtro += " and [opcionAtributo_codigo] like '%" + txt_opcionAtributo_codigo.Text.Replace("'", "''") + "%'"
        End If
        If bus_atributo.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_atributo] =" & CStr(bus_atributo.ValorSeleccionado)
        End If
        ' txt_orden is the lower bound and txt_orden_bus the upper bound. Either one is skipped
        ' silently when it does not parse as an integer.
        If txt_orden.Text <> "" AndAlso Integer.TryParse(txt_orden.Text, l_int_orden) Then
            l_str_filtro += " and [orden] >= " + CStr(l_int_orden)
        End If
        If txt_orden_bus.Text <> "" AndAlso Integer.TryParse(txt_orden_bus.Text, l_int_orden) Then
            l_str_filtro += " and [orden] <= " + CStr(l_int_orden)
        End If
        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Click or focus shows the help text from res_campoAyuda in the bubble; blur or a keypress
    ''' hides tbl_bocadillo. The resource text is placed inside a single-quoted JavaScript string as
    ''' it is.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_opcionAtributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo & "')"
        txt_opcionAtributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo & "')"
        txt_opcionAtributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionAtributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionAtributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo_codigo & "')"
        txt_opcionAtributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo_codigo & "')"
        txt_opcionAtributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionAtributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The attribute picker takes its help text through its own property rather than through
        ' attributes.
        bus_atributo.textoBocadillo = Resources.res_campoAyuda.equ_opcionatributo_id_atributo
        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_orden & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub
    ''' <summary>
    ''' Only the show handlers are cleared; the blur and keypress handlers stay, and they only hide
    ''' the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_opcionAtributo.Attributes("onclick") = ""
        txt_opcionAtributo.Attributes("onfocus") = ""
        txt_opcionAtributo_codigo.Attributes("onclick") = ""
        txt_opcionAtributo_codigo.Attributes("onfocus") = ""
        bus_atributo.textoBocadillo = ""
        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""

    End Sub
    ''' <summary>
    ''' Shows the "from"/"to" captions and the upper-bound box so txt_orden acts as the start of an
    ''' order range.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True

    End Sub
    ''' <summary>
    ''' Outside search state only the single order box remains visible.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False

        txt_orden_bus.Visible = False
    End Sub

End Class
End Namespace
