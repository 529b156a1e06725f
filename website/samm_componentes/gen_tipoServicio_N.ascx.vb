' Edits and searches service-type records through four inputs: name, code, a warranty yes/no list
' and warranty days. On first load it sets the captions and, if an id is in the query string,
' loads that record and picks a form state from edit rights and permissions. The inherited form
' state then decides what the save button does: it either saves and tells the parent grid, or
' sends the parent a WHERE-style filter built from the inputs. s_cambiarEstadoControles restyles
' the inputs for each state and shows the "to" days box only while searching.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web

Namespace samm_componentes
Partial Class controles_seg_gen_tipoServicio_N
    Inherits samm_web.formularioASCX

#Region "Datos de proceso"
    'Para habilitar o no los controles del formulario
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Gestion de formulario: Enlazar, validaciones "
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and any loaded record are set only on the first request, so values the user typed
        ' survive postbacks.
        If Not IsPostBack Then
            Call s_inicializarControles()
            ' A non-empty id loads that record and sets the form state; without one the form keeps
            ' whatever state the base class gives it.
            If Request.QueryString("id") <> "" Then Call s_enlazar(CInt(Request.QueryString("id")))
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the saving and searching states act here, so a click in the read-only state does
        ' nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.guardando Then
            Call s_guardarFormulario()
            ' The "guardarRegistro" command lets the parent refresh its grid after a save; if
            ' s_guardarFormulario throws, this line is never reached.
            Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' In search mode nothing is saved; the filter built from the inputs goes to the parent
            ' as the command argument.
            Call OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        Me.lbl_tipoServicio.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio
        Me.lbl_tipoServicio_codigo.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio_codigo
        Me.lbl_tieneGarantia.Text = Resources.res_metadata.gen_tiposervicio_tienegarantia
        Me.lbl_diasGarantia.Text = Resources.res_metadata.gen_tiposervicio_diasgarantia
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Runs the base class logic first, then applies the styles and search controls for the current
    ''' state. The three states are checked one after another, so only the branch matching the state
    ''' runs.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' Read-only state: the "_blo" classes are applied and the range controls stay hidden.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.editandoExistente Then 'Estan bloqueados los controles
            Call s_ocultarControlesBusqueda()
            Me.txt_tipoServicio.CssClass = "txt_formulario_blo"
            Me.txt_tipoServicio_codigo.CssClass = "txt_formulario_blo"
            Me.rbl_tieneGarantia.CssClass = "rbl_blo"
            Me.txt_diasGarantia.CssClass = "txt_entero_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscando Then  'Controles de búsqueda
            ' Entering search mode clears the inputs, so a loaded record's values don't turn into
            ' search criteria.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Me.txt_tipoServicio.CssClass = "txt_formulario_bus"
            Me.txt_tipoServicio_codigo.CssClass = "txt_formulario_bus"
            Me.rbl_tieneGarantia.CssClass = "rbl_bus"
            Me.txt_diasGarantia.CssClass = "txt_entero_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.guardando Then  'Formulario vacio
            Call s_ocultarControlesBusqueda()
            Me.txt_tipoServicio.CssClass = "txt_formulario"
            Me.txt_tipoServicio_codigo.CssClass = "txt_formulario"
            Me.rbl_tieneGarantia.CssClass = "rbl"
            Me.txt_diasGarantia.CssClass = "txt_entero"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_tipoServicio.Text = ""
        Me.txt_tipoServicio_codigo.Text = ""
        ' Setting the selected value to Nothing leaves neither option chosen, which
        ' f_str_obtenerFiltro treats as "any warranty".
        Me.rbl_tieneGarantia.SelectedValue = Nothing
        Me.txt_diasGarantia.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(Me.txt_tipoServicio.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less do nothing. For a positive id it loads the record, keeps its id and uid,
    ''' fills the inputs and chooses between the saving and read-only states.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim obj_tipoServicio As New gen_tipoServicio(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = obj_tipoServicio.f_str_getUid
            ' Whether the record may be changed is decided by its uid and table name, not by the
            ' id.
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gen_tipoServicio")
            If Me.m_bol_registroEditable = False Then obj_tipoServicio.f_str_enlazarAuxiliares()
            Me.txt_tipoServicio.Text = obj_tipoServicio.a_str_tipoServicio
            Me.txt_tipoServicio_codigo.Text = obj_tipoServicio.a_str_tipoServicio_codigo
            ' The radio list works with "1"/"0", and s_guardarFormulario turns these back into a
            ' Boolean with CBool.
            If obj_tipoServicio.a_bol_tieneGarantia = True Then
                Me.rbl_tieneGarantia.SelectedValue = "1"
            Else
                Me.rbl_tieneGarantia.SelectedValue = "0"
            End If
            Me.txt_diasGarantia.Text = CType(obj_tipoServicio.a_int_diasGarantia, String)

            ' An editable record opens for saving only if the user has the matching create or edit
            ' permission; otherwise it opens read-only.
            If Me.m_bol_registroEditable = True Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.guardando
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar = True Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.guardando
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.editandoExistente
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.editandoExistente
            End If
        End If
    End Sub

#End Region

#Region "Guardar"
    ''' <summary>
    ''' Uses id 0 to mean a new record (insert) and any other id to mean an update. A non-empty
    ''' result string from the data layer is an error message and is raised as an exception.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim obj_tipoServicio As New gen_tipoServicio(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        obj_tipoServicio.a_str_tipoServicio = Me.txt_tipoServicio.Text
        obj_tipoServicio.a_str_tipoServicio_codigo = Me.txt_tipoServicio_codigo.Text
        ' When no warranty option is chosen, the object's warranty flag is left as it was loaded.
        If Me.rbl_tieneGarantia.SelectedValue <> Nothing Then obj_tipoServicio.a_bol_tieneGarantia = CBool(Me.rbl_tieneGarantia.SelectedValue)
        ' An empty days box likewise leaves the loaded value unchanged.
        If Me.txt_diasGarantia.Text <> "" Then obj_tipoServicio.a_int_diasGarantia = CInt(Me.txt_diasGarantia.Text)

        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_resultado = obj_tipoServicio.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            str_resultado = obj_tipoServicio.f_strActualizar(Nothing)
        End If

        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        Else
            ' Stores the id from the object, which after an insert is the new record's id.
            Me.a_int_idRegistroSeleccionado = obj_tipoServicio.a_int_id
            ' With an "nx" parameter the page is a popup opened from another form. For id 42 and
            ' nx "X", the script calls
            ' window.opener.capturarNuevoID('42','s_busquedaAvanzada_X()') and then closes the
            ' window.
            If Request.QueryString("nx") <> "" Then
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(Me.a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
        ' Restyles the inputs once the id is updated; this runs only when the save did not throw.
        Call s_cambiarEstadoControles()
    End Sub

#End Region

#Region "Búsqueda"
    ''' <summary>
    ''' Starts from "1=1" so each criterion can be appended as " and …". For example, name O'Brien
    ''' with days 10 to 30 gives: 1=1 and [tipoServicio] like '%O''Brien%' and [diasGarantia] &gt;=
    ''' 10 and [diasGarantia] &lt;= 30.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"
        Dim int_diasDesde As Integer
        Dim int_diasHasta As Integer

        If Me.txt_tipoServicio.Text <> "" Then
            str_filtro = str_filtro & " and [tipoServicio] like '%" & Me.txt_tipoServicio.Text.Replace("'", "''") & "%'"
        End If
        If Me.txt_tipoServicio_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [tipoServicio_codigo] like '%" & Me.txt_tipoServicio_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' An empty selected value means neither option is chosen, so the warranty flag is not
        ' filtered.
        If Me.rbl_tieneGarantia.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [tieneGarantia] = " & Me.rbl_tieneGarantia.SelectedValue
        End If
        ' In search mode the main days box is the lower bound. Text that does not parse as an
        ' integer is skipped rather than failing.
        If Me.txt_diasGarantia.Text <> "" AndAlso Integer.TryParse(Me.txt_diasGarantia.Text, int_diasDesde) Then
            str_filtro = str_filtro & " and [diasGarantia] >= " & CStr(int_diasDesde)
        End If
        ' The extra days box, shown only while searching, is the upper bound; either bound can be
        ' used alone.
        If Me.txt_diasGarantia_bus.Text <> "" AndAlso Integer.TryParse(Me.txt_diasGarantia_bus.Text, int_diasHasta) Then
            str_filtro = str_filtro & " and [diasGarantia] <= " & CStr(int_diasHasta)
        End If

        Return str_filtro
    End Function
#End Region

#Region "Bocadillos"
    ''' <summary>
    ''' Each input shows its help text from res_campoAyuda on click or focus and hides the bubble on
    ''' blur or keypress. For the radio list, mouseover clears document.onmousedown and mouseout
    ''' sets it back to ocultar_bocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_tipoServicio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tiposervicio & "')"
        Me.txt_tipoServicio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tiposervicio & "')"
        Me.txt_tipoServicio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tipoServicio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_tipoServicio_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tiposervicio_codigo & "')"
        Me.txt_tipoServicio_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tiposervicio_codigo & "')"
        Me.txt_tipoServicio_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_tipoServicio_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.rbl_tieneGarantia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tienegarantia & "')"
        Me.rbl_tieneGarantia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_tienegarantia & "')"
        Me.rbl_tieneGarantia.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_tieneGarantia.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        Me.txt_diasGarantia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_diasgarantia & "')"
        Me.txt_diasGarantia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_tiposervicio_diasgarantia & "')"
        Me.txt_diasGarantia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_diasGarantia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Clears only the click and focus handlers, so the blur, keypress and mouse handlers set by
    ''' establecerToolTipAyuda stay on the controls.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_tipoServicio.Attributes("onclick") = ""
        Me.txt_tipoServicio.Attributes("onfocus") = ""

        Me.txt_tipoServicio_codigo.Attributes("onclick") = ""
        Me.txt_tipoServicio_codigo.Attributes("onfocus") = ""

        Me.rbl_tieneGarantia.Attributes("onclick") = ""
        Me.rbl_tieneGarantia.Attributes("onfocus") = ""

        Me.txt_diasGarantia.Attributes("onclick") = ""
        Me.txt_diasGarantia.Attributes("onfocus") = ""
    End Sub

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Shows the "from"/"to" captions and the upper-bound days box that together make a days range
    ''' in search mode.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        Me.lbl_diasGarantia_busDesde.Text = Resources.res_controles.desde
        Me.lbl_diasGarantia_busA.Text = Resources.res_controles.a
        Me.lbl_diasGarantia_busDesde.Visible = True
        Me.lbl_diasGarantia_busA.Visible = True
        Me.txt_diasGarantia_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the range controls in the saving and read-only states, where the days box holds a
    ''' single value.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        Me.lbl_diasGarantia_busDesde.Visible = False
        Me.lbl_diasGarantia_busA.Visible = False
        Me.txt_diasGarantia_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
