' A user control for one dis_obra record with a work name, a code, start and end dates and a
' branch, used both to edit or duplicate a record and to build search criteria for a grid. The
' inherited a_enu_estadoFormulario drives s_cambiarEstadoControles, which restyles the inputs and
' shows or hides the upper-bound date pickers used only for searching. s_enlazar loads a record by
' id and chooses the state from editability and permissions. The save button either persists the
' record through s_guardarFormulario and raises OnActualizaGrilla with "guardarRegistro", or,
' while searching, raises it with the SQL filter built by f_str_obtenerFiltro.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

Namespace samm_componentes
Public Class controles_seg_dis_obra
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Label
    Protected WithEvents chb_ayudaCampo As CheckBox
    Protected WithEvents lbl_obra As Label
    Protected WithEvents txt_obra As TextBox
    Protected WithEvents rfv_obra As RequiredFieldValidator
    Protected WithEvents lbl_obra_codigo As Label
    Protected WithEvents txt_obra_codigo As TextBox
    Protected WithEvents lbl_fechaInicial_ff As Label
    Protected WithEvents lbl_fechaInicial_ff_busDesde As Label
    Protected WithEvents lbl_fechaInicial_ff_busA As Label
    Protected WithEvents fec_fechaInicial_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaInicial_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaFinal_ff As Label
    Protected WithEvents lbl_fechaFinal_ff_busDesde As Label
    Protected WithEvents lbl_fechaFinal_ff_busA As Label
    Protected WithEvents fec_fechaFinal_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaFinal_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_sucursal As Label
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only in s_enlazar for the loaded uid; when False the branch is shown as text rather than
    ''' selected, and the form is forced to the inicial state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels, the summary header and the branch option are set only on the first request.
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Both editing and duplicating save; if s_guardarFormulario throws, neither the grid event
        ' nor the refresh of the master page's "upp_barra" update panel runs. In any other state a
        ' click does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
            Call s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            ' While searching nothing is saved; the grid receives the filter string as the command
            ' argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the help bubble handlers on every field depending on the checkbox.
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Inicializar controles
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_obra.Text = Resources.res_metadata.dis_obra_obra
        lbl_obra_codigo.Text = Resources.res_metadata.dis_obra_obra_codigo
        lbl_fechaInicial_ff.Text = Resources.res_metadata.dis_obra_fechainicial_ff
        lbl_fechaFinal_ff.Text = Resources.res_metadata.dis_obra_fechafinal_ff
        lbl_id_sucursal.Text = Resources.res_metadata.dis_obra_id_sucursal
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' Set on the branch search control before any state change configures it.
        bus_sucursal.a_bol_recursivoTodoelArbol = False
    End Sub

    ''' <summary>
    ''' Cambia el aspecto de los controles dependiendo el estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first, then exactly one of the three state blocks below applies its
        ' styles; the branch control takes only a suffix ("_blo", "_bus" or empty) as its class.
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicial Then
            Call s_ocultarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_obra.CssClass = "txt_formulario_blo"
            txt_obra_codigo.CssClass = "txt_formulario_blo"
            fec_fechaInicial_ff.CssClass = "txt_fecha_blo"
            fec_fechaInicial_ff.CssClassHora = "txt_hora_blo"
            fec_fechaFinal_ff.CssClass = "txt_fecha_blo"
            fec_fechaFinal_ff.CssClassHora = "txt_hora_blo"
            bus_sucursal.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            ' Clearing first means the filter is built only from what the user types; the start
            ' date is made optional so an empty search passes validation.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_obra.CssClass = "txt_formulario_bus"
            txt_obra_codigo.CssClass = "txt_formulario_bus"
            fec_fechaInicial_ff.CssClass = "txt_fecha_bus"
            fec_fechaInicial_ff.CssClassHora = "txt_hora_bus"
            fec_fechaFinal_ff.CssClass = "txt_fecha_bus"
            fec_fechaFinal_ff.CssClassHora = "txt_hora_bus"
            bus_sucursal.CssClass = "_bus"
            fec_fechaInicial_ff.a_bln_obligatorio = False
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando Or _
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando Then
            ' The start date becomes mandatory in the "form" validation group, the same group
            ' s_controlesEdicion assigns to the branch.
            Call s_ocultarControlesBusqueda()
            Call s_controlesEdicion()
            txt_obra.CssClass = "txt_formulario"
            txt_obra_codigo.CssClass = "txt_formulario"
            fec_fechaInicial_ff.CssClass = "txt_fecha"
            fec_fechaInicial_ff.CssClassHora = "txt_hora"
            fec_fechaFinal_ff.CssClass = "txt_fecha"
            fec_fechaFinal_ff.CssClassHora = "txt_hora"
            bus_sucursal.CssClass = ""
            fec_fechaInicial_ff.a_bln_obligatorio = True
            fec_fechaInicial_ff.a_str_grupoValidacion = "form"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        ' Empty texts and a Nothing date make the matching filter and save conditions skip these
        ' fields.
        txt_obra.Text = ""
        txt_obra_codigo.Text = ""
        fec_fechaInicial_ff.FechaSeleccionada = Nothing
        fec_fechaFinal_ff.FechaSeleccionada = Nothing
        Call bus_sucursal.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Client focus goes to the work name box by its rendered ClientID.
        Me.SetFocus(txt_obra.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of 0 or less leaves fields, selected id and state untouched.
        If p_int_idRegistro > 0 Then
            Dim obj_registro As dis_obra = New dis_obra(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = obj_registro.f_str_getUid()
            ' Editability is decided from the record's uid and the table name "dis_obra".
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "dis_obra")

            ' Only a read-only record loads auxiliary data, which supplies a_str_sucursal_aux for
            ' showing the branch as plain text.
            If Not m_bol_registroEditable Then
                obj_registro.f_str_enlazarAuxiliares()
            End If
            txt_obra.Text = obj_registro.a_str_obra
            txt_obra_codigo.Text = obj_registro.a_str_obra_codigo
            fec_fechaInicial_ff.FechaSeleccionada = obj_registro.a_dat_fechaInicial_ff
            fec_fechaFinal_ff.FechaSeleccionada = obj_registro.a_dat_fechaFinal_ff

            ' An editable record selects the branch by id and clears its text; a read-only one
            ' only shows the name.
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = obj_registro.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
            Else
                bus_sucursal.a_str_texto = obj_registro.a_str_sucursal_aux
            End If

            ' The selected id is already positive here, so an editable record opens in editing
            ' only with edit permission; otherwise, and for any read-only record, the form stays
            ' in inicial.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicial
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicial
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' Id 0 means a new record; any other id loads the existing one, so fields skipped below
        ' keep their loaded values.
        Dim obj_registro = New dis_obra(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_error As String = ""

        obj_registro.a_str_obra = txt_obra.Text
        obj_registro.a_str_obra_codigo = txt_obra_codigo.Text
        ' Dates are copied only when the picker text is non-empty, and the branch only when its
        ' value is not -1.
        If fec_fechaInicial_ff.Texto <> "" Then obj_registro.a_dat_fechaInicial_ff = fec_fechaInicial_ff.FechaSeleccionada
        If fec_fechaFinal_ff.Texto <> "" Then obj_registro.a_dat_fechaFinal_ff = fec_fechaFinal_ff.FechaSeleccionada
        If bus_sucursal.ValorSeleccionado <> -1 Then obj_registro.a_int_id_sucursal = bus_sucursal.ValorSeleccionado

        If a_int_idRegistroSeleccionado = 0 Then
            ' Insert uses the current license and company.
            str_error = obj_registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            ' When duplicating, intermediate table rows are copied from a_int_idRegistroDuplicar
            ' to the new id, but only after the insert returned no error.
            If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplicando) AndAlso str_error = "" Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("dis_obra", Me.a_int_idRegistroDuplicar, obj_registro.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("dis_obra"), samm_web.web.f_str_licencia(True))
            End If
        Else
            str_error = obj_registro.f_strActualizar(Nothing)
        End If

        ' Any non-empty error string becomes an exception prefixed with the resource message; the
        ' caller does not catch it.
        If (str_error <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' After an insert the id changes, for example from 0 to 57, so later saves update
            ' record 57 instead of inserting again; the controls are then restyled for the
            ' unchanged state.
            If a_int_idRegistroSeleccionado <> obj_registro.a_int_id Then
                a_int_idRegistroSeleccionado = obj_registro.a_int_id
                Call s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets each criterion be appended with " and " whether or not earlier
        ' ones were added.
        Dim str_filtro As String = "1=1"

        If txt_obra.Text <> "" Then
            ' Text criteria are substring LIKE matches with single quotes doubled; typing ab'c
            ' gives "[obra] like '%ab''c%'".
            str_filtro = str_filtro & " and [obra] like '%" & Replace(txt_obra.Text, "'", "''") & "%'"
        End If
        If txt_obra_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [obra_codigo] like '%" & Replace(txt_obra_codigo.Text, "'", "''") & "%'"
        End If

        ' Each date field pairs the main picker as lower bound (>=) with the _bus picker as upper
        ' bound (<=); either bound may be given alone. Dates are written day first and read back
        ' with SQL Server style 103, which expects dd/mm/yyyy.
        If fec_fechaInicial_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaInicial_ff] >= convert(smalldatetime, '" + Format(fec_fechaInicial_ff.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaInicial_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaInicial_ff] <= convert(smalldatetime, '" + Format(fec_fechaInicial_ff_bus.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaFinal_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFinal_ff] >= convert(smalldatetime, '" + Format(fec_fechaFinal_ff.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaFinal_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFinal_ff] <= convert(smalldatetime, '" + Format(fec_fechaFinal_ff_bus.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        ' -1 means no branch chosen.
        If bus_sucursal.ValorSeleccionado <> -1 Then
            Dim obj_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' A branch with no recursive code matches by exact id; otherwise a prefix LIKE on
            ' ter_sucursal_codigorecursiva also matches every branch whose code starts with it, so
            ' code "01" matches "01" and "0105".
            If obj_sucursal.a_str_codigorecursiva.Equals("") = True Then
                str_filtro = str_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
            Else
                str_filtro = str_filtro & " and [ter_sucursal_codigorecursiva] like'" & obj_sucursal.a_str_codigorecursiva & "%'"
            End If
        End If
        Return str_filtro
    End Function

    ''' <summary>
    ''' Establece el mensaje de ayuda a var de un tooltip
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The help text is embedded in a single-quoted JavaScript argument; blur or a keypress
        ' hides the "tbl_bocadillo" bubble.
        txt_obra.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_obra_obra & "')"
        txt_obra.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_obra_obra & "')"
        txt_obra.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_obra.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_obra_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_obra_obra_codigo & "')"
        txt_obra_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.dis_obra_obra_codigo & "')"
        txt_obra_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_obra_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The date and branch controls take plain help text and handle the bubble themselves.
        fec_fechaInicial_ff.TextoBocadillo = Resources.res_campoAyuda.dis_obra_fechainicial_ff

        fec_fechaFinal_ff.TextoBocadillo = Resources.res_campoAyuda.dis_obra_fechafinal_ff

        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.dis_obra_id_sucursal
    End Sub

    ''' <summary>
    ''' Quita el mensaje de ayuda de un tooltip
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared; the onblur and onkeypress handlers remain and only
        ' hide the bubble.
        txt_obra.Attributes("onclick") = ""
        txt_obra.Attributes("onfocus") = ""

        txt_obra_codigo.Attributes("onclick") = ""
        txt_obra_codigo.Attributes("onfocus") = ""

        fec_fechaInicial_ff.TextoBocadillo = ""

        fec_fechaFinal_ff.TextoBocadillo = ""

        bus_sucursal.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Hace visibles los controles para búsquedas 
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' The "desde" and "a" captions are reset each time the range pickers are shown.
        lbl_fechaInicial_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaInicial_ff_busA.Text = Resources.res_controles.a
        lbl_fechaInicial_ff_busDesde.Visible = True
        lbl_fechaInicial_ff_busA.Visible = True
        fec_fechaInicial_ff_bus.Visible = True

        lbl_fechaFinal_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaFinal_ff_busA.Text = Resources.res_controles.a
        lbl_fechaFinal_ff_busDesde.Visible = True
        lbl_fechaFinal_ff_busA.Visible = True
        fec_fechaFinal_ff_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Oculta los controles únicamente utilizados para la búsqueda
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Hides the upper-bound pickers, so values left in them are not visible outside the search
        ' state.
        lbl_fechaInicial_ff_busDesde.Visible = False
        lbl_fechaInicial_ff_busA.Visible = False
        fec_fechaInicial_ff_bus.Visible = False

        lbl_fechaFinal_ff_busDesde.Visible = False
        lbl_fechaFinal_ff_busA.Visible = False
        fec_fechaFinal_ff_bus.Visible = False

    End Sub

    Private Sub s_controlesEdicion()
        ' In editing the branch joins the "form" group as mandatory and is then rebound through
        ' its own s_enlazar.
        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.a_bln_obligatorio = True
        bus_sucursal.s_enlazar()
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' Clears only the mandatory flag; the validation group set for editing is kept.
        bus_sucursal.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
