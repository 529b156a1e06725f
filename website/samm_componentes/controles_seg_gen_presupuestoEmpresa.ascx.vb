' Edits the budget records of one company through a grid and a form inside the same user control.
' The host calls s_enlazar with a company id, which is kept in ViewState and used to filter the
' grid. Selecting a grid row loads the record into the form through s_enlazarFormulario. The form
' state a_enu_estadoFormulario decides what the save button does: in insert or duplicate it checks
' for overlapping periods and writes the record, and in advanced search it builds a WHERE filter.
' Deletion is confirmed through the page popup, whose accept event deactivates the record.
Imports System.Globalization
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gen_presupuestoEmpresa
    Inherits samm_web.formularioASCX

#Region "Eventos de controles"

    ''' <summary>
    ''' In insert or duplicate state the grid is refreshed only when s_guardarFormulario left
    ''' lbl_mensaje empty, so a rejected period keeps the user's input on screen. In advanced search
    ''' the filter travels as the command argument. In any other state, such as consulta, the click
    ''' does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplica Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            End If
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscaAvanzado Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            ' Help balloons are switched on or off only when the checkbox changes.
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Each state gets its own CSS suffix: "_blo" for read-only consulta, "_bus" for search and
    ''' none for editing. Only the search state shows the upper-bound "to" controls; the other two
    ''' states hide them.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            txt_presupuestoEmpresa.CssClass = "txt_formulario_blo"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario_blo"
            bus_empresa.CssClass = "_blo"
            fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
            fec_fechaFin_ff.CssClass = "txt_fecha_blo"
            fec_fechaFin_ff.CssClassHora = "txt_hora_blo"
            txt_Valor.CssClass = "txt_precio_blo"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscaAvanzado Then
            ' Fields are cleared before entering search, so that values from a loaded record do
            ' not become search criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_presupuestoEmpresa.CssClass = "txt_formulario_bus"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario_bus"
            bus_empresa.CssClass = "_bus"
            fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
            fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
            fec_fechaFin_ff.CssClass = "txt_fecha_bus"
            fec_fechaFin_ff.CssClassHora = "txt_hora_bus"
            txt_Valor.CssClass = "txt_precio_bus"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplica Then
            s_ocultarControlesBusqueda()
            txt_presupuestoEmpresa.CssClass = "txt_formulario"
            txt_presupuestoEmpresa_codigo.CssClass = "txt_formulario"
            bus_empresa.CssClass = ""
            fec_fechaInicio_ff.CssClass = "txt_fecha"
            fec_fechaInicio_ff.CssClassHora = "txt_hora"
            fec_fechaFin_ff.CssClass = "txt_fecha"
            fec_fechaFin_ff.CssClassHora = "txt_hora"
            txt_Valor.CssClass = "txt_precio"
        End If
    End Sub

    ''' <summary>
    ''' Only the main fields are reset; the upper-bound search controls (fec_fechaInicio_ff_bus,
    ''' fec_fechaFin_ff_bus, txt_Valor_bus) keep their values.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_presupuestoEmpresa.Text = ""
        txt_presupuestoEmpresa_codigo.Text = ""
        bus_empresa.s_limpiar()
        fec_fechaInicio_ff.FechaSeleccionada = Nothing
        fec_fechaFin_ff.FechaSeleccionada = Nothing
        txt_Valor.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the name field after the base focusing.
        Me.SetFocus(txt_presupuestoEmpresa.ClientID)
    End Sub

    ''' <summary>
    ''' The save-button permission is read before the company changes. It uses the "gen_empresa"
    ''' rights: "crear" when the selected record id is 0, "editar" otherwise.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim seg As samm_logica.Seguridad = New samm_logica.Seguridad()
        seg.s_setPermisos(CInt(web.f_str_rolActual))
        If a_int_idRegistroSeleccionado = 0 Then
            imbGuardar.Enabled = seg.f_bln_tienePermiso("gen_empresa", "crear")
        Else
            imbGuardar.Enabled = seg.f_bln_tienePermiso("gen_empresa", "editar")
        End If
        seg = Nothing

        ' The company id must be stored before s_enlazarGrilla runs, because the grid filter reads
        ' it.
        a_int_idEmpresaSeleccionada = p_int_idRegistro
        s_enlazarGrilla(Nothing, Nothing)
        s_limpiarControles()
        ' With no valid company (0 or negative), the form goes to its initial state and New stays
        ' disabled.
        If p_int_idRegistro > 0 Then
            imbNuevo.Enabled = True
        Else
            s_estadoInicial()
            imbNuevo.Enabled = False
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' The data object is built from the selected id, where 0 means a new record, and the
        ' current user. Blank date or value fields below leave the object's own values untouched.
        Dim p_gen_presupuestoEmpresa As capadatos.samm_datos.gen_presupuestoEmpresa = New capadatos.samm_datos.gen_presupuestoEmpresa(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim v_str_error As String = ""

        p_gen_presupuestoEmpresa.a_str_presupuestoEmpresa = txt_presupuestoEmpresa.Text
        p_gen_presupuestoEmpresa.a_str_presupuestoEmpresa_codigo = txt_presupuestoEmpresa_codigo.Text
        p_gen_presupuestoEmpresa.a_int_id_empresa = a_int_idEmpresaSeleccionada
        ' The date controls are tested by their text, so an empty picker does not assign a date.
        If fec_fechaInicio_ff.Texto <> "" Then
            p_gen_presupuestoEmpresa.a_dat_fechaInicio_ff = fec_fechaInicio_ff.FechaSeleccionada
        End If
        If fec_fechaFin_ff.Texto <> "" Then
            p_gen_presupuestoEmpresa.a_dat_fechaFin_ff = fec_fechaFin_ff.FechaSeleccionada
        End If
        If txt_Valor.Text <> "" Then
            ' CDbl parses with the current culture, matching the decimal separator allowed by
            ' ftb_Valor.
            p_gen_presupuestoEmpresa.a_dbl_Valor = CDbl(txt_Valor.Text)
        End If

        If a_int_idRegistroSeleccionado = 0 Then 'Estamos creando un nuevo registro
            ' Both branches run the overlap check before writing. On failure the method returns
            ' quietly with the message already in lbl_mensaje, which imbGuardar_Click uses to skip
            ' the grid refresh.
            If Not f_bol_verificarCrucePeriodos(p_gen_presupuestoEmpresa) Then
                Return
            End If
            v_str_error = p_gen_presupuestoEmpresa.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            ' Links in intermediate tables are copied from a_int_idRegistroDuplicar to the new id
            ' only when the insert itself succeeded.
            If v_str_error = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.duplica Then
                'Si hay tablas intermedias se vinculan al nuevo registro
                v_str_error = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_presupuestoEmpresa", a_int_idRegistroDuplicar, p_gen_presupuestoEmpresa.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("gen_presupuestoEmpresa"), web.f_str_licencia(True))
            End If
        Else 'Estamos actualizando un registro existente
            If Not f_bol_verificarCrucePeriodos(p_gen_presupuestoEmpresa) Then
                Return
            End If
            v_str_error = p_gen_presupuestoEmpresa.f_strActualizar(Nothing)
        End If

        'Después de ejecutar la consulta comprobamos que no hubiera error
        If v_str_error <> "" Then
            ' A failed write surfaces as an exception rather than a label message, with the
            ' resource text prefixed to the data-layer error.
            Throw New System.Exception(Resources.res_mensajes.errorGuardar + v_str_error)
        Else
            ' When the object's id no longer matches the selected id, as after an insert that
            ' assigned an id, the new id becomes the selection and the control styles are
            ' recomputed. An update leaves both ids equal.
            If a_int_idRegistroSeleccionado <> p_gen_presupuestoEmpresa.a_int_id Then
                a_int_idRegistroSeleccionado = p_gen_presupuestoEmpresa.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets each condition be appended with " and " whether or not earlier
        ' ones were added. Main fields give lower bounds and the _bus fields give upper bounds.
        Dim v_str_where As String = "1=1"
        If txt_presupuestoEmpresa.Text <> "" Then
            ' Single quotes are doubled for the SQL literal, so typing abc's becomes like
            ' '%abc''s%'.
            v_str_where = v_str_where & " and [presupuestoEmpresa] like '%" & Replace(txt_presupuestoEmpresa.Text, "'", "''") & "%'"
        End If
        If txt_presupuestoEmpresa_codigo.Text <> "" Then
            v_str_where = v_str_where & " and [presupuestoEmpresa_codigo] like '%" & Replace(txt_presupuestoEmpresa_codigo.Text, "'", "''") & "%'"
        End If
        ' A value of -1 is treated as no company chosen in the search box.
        If bus_empresa.ValorSeleccionado <> -1 Then
            v_str_where = v_str_where & " and [id_empresa] =" & bus_empresa.ValorSeleccionado
        End If
        If fec_fechaInicio_ff.Texto <> "" Then
            ' Dates are written as dd/MM/yyyy and converted with SQL Server style 103, which reads
            ' that same day-month-year order, so the result does not depend on the server's date
            ' settings.
            v_str_where = v_str_where & " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaInicio_ff_bus.Texto <> "" Then
            v_str_where = v_str_where & " and [fechaInicio_ff] <= convert(smalldatetime, '" & Format(fec_fechaInicio_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaFin_ff.Texto <> "" Then
            v_str_where = v_str_where & " and [fechaFin_ff] >= convert(smalldatetime, '" & Format(fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaFin_ff_bus.Texto <> "" Then
            v_str_where = v_str_where & " and [fechaFin_ff] <= convert(smalldatetime, '" & Format(fec_fechaFin_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        ' Non-numeric text is skipped silently. The number is written with the invariant culture,
        ' so 1500,5 typed in a comma culture is parsed as 1500.5 and reaches SQL as "1500.5".
        If txt_Valor.Text <> "" AndAlso IsNumeric(txt_Valor.Text) Then
            v_str_where = v_str_where & " and [Valor] >= " & CDbl(txt_Valor.Text).ToString(CultureInfo.InvariantCulture)
        End If
        If txt_Valor_bus.Text <> "" AndAlso IsNumeric(txt_Valor_bus.Text) Then
            v_str_where = v_str_where & " and [Valor] <= " & CDbl(txt_Valor_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        Return v_str_where
    End Function


    ''' <summary>
    ''' Plain text boxes show the resource help text on click or focus and hide the balloon on blur
    ''' or keypress. The company search and date controls take the text through their own balloon
    ''' properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_presupuestoEmpresa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa & "')"
        txt_presupuestoEmpresa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa & "')"
        txt_presupuestoEmpresa.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa_codigo & "')"
        txt_presupuestoEmpresa_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_presupuestoempresa_codigo & "')"
        txt_presupuestoEmpresa_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_presupuestoEmpresa_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_empresa.textoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_id_empresa
        fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_fechainicio_ff
        fec_fechaFin_ff.TextoBocadillo = Resources.res_campoAyuda.gen_presupuestoempresa_fechafin_ff
        txt_Valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_valor & "')"
        txt_Valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_presupuestoempresa_valor & "')"
        txt_Valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' For cultures that use a comma, the onkeypress handler set in s_inicializarControles is
        ' kept alongside.
        txt_Valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_Valor.ValidChars = ",", " pulsaNumero(event,this.id);", "")
    End Sub

    ''' <summary>
    ''' Only the show handlers are cleared. The blur and keypress handlers stay, so the pulsaNumero
    ''' filter on txt_Valor remains active in comma cultures.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_presupuestoEmpresa.Attributes("onclick") = ""
        txt_presupuestoEmpresa.Attributes("onfocus") = ""
        txt_presupuestoEmpresa_codigo.Attributes("onclick") = ""
        txt_presupuestoEmpresa_codigo.Attributes("onfocus") = ""
        bus_empresa.textoBocadillo = ""
        fec_fechaInicio_ff.TextoBocadillo = ""
        fec_fechaFin_ff.TextoBocadillo = ""
        txt_Valor.Attributes("onclick") = ""
        txt_Valor.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' The "from" and "to" labels are refilled with localized text each time the search controls
    ''' are shown.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        lbl_fechaInicio_ff_busDesde.Visible = True
        lbl_fechaInicio_ff_busA.Visible = True
        fec_fechaInicio_ff_bus.Visible = True
        lbl_fechaFin_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaFin_ff_busA.Text = Resources.res_controles.a
        lbl_fechaFin_ff_busDesde.Visible = True
        lbl_fechaFin_ff_busA.Visible = True
        fec_fechaFin_ff_bus.Visible = True
        lbl_Valor_busDesde.Text = Resources.res_controles.desde
        lbl_Valor_busA.Text = Resources.res_controles.a
        lbl_Valor_busDesde.Visible = True
        lbl_Valor_busA.Visible = True
        txt_Valor_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Visible = False
        lbl_fechaInicio_ff_busA.Visible = False
        fec_fechaInicio_ff_bus.Visible = False
        lbl_fechaFin_ff_busDesde.Visible = False
        lbl_fechaFin_ff_busA.Visible = False
        fec_fechaFin_ff_bus.Visible = False
        lbl_Valor_busDesde.Visible = False
        lbl_Valor_busA.Visible = False
        txt_Valor_bus.Visible = False
    End Sub

#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Set by s_enlazarFormulario. It is a plain field, so its value is not kept across postbacks.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Kept in ViewState so the company survives postbacks. Before the first assignment
    ''' CInt(Nothing) yields 0, so the grid filters on id_empresa=0 until s_enlazar runs.
    ''' </summary>
    Public Property a_int_idEmpresaSeleccionada() As Integer
        Get
            Return CInt(ViewState("a_int_idEmpresaSeleccionada"))
        End Get
        Set(value As Integer)
            ViewState("a_int_idEmpresaSeleccionada") = value
        End Set
    End Property

#End Region

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs on every request, so permissions, labels and the decimal-separator rules are
        ' reapplied each time.
        s_inicializarControles()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On the first load nothing is selected yet, so Delete and New start disabled.
        If Not IsPostBack Then
            s_enlazarGrilla(sender, Nothing)
            imbEliminar.Enabled = False
            imbNuevo.Enabled = False
        End If
        ' Event handlers are not persisted between requests, so the popup's accept event is
        ' reattached on every load.
        AddHandler CType(Me.Page, website.samm_web.FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub

    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As EventArgs)
        s_eliminar()
    End Sub

    Protected Sub btnNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Only the selection and state change here; the fields keep their current contents.
        a_int_idRegistroSeleccionado = 0
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta
    End Sub

    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' The delete runs only after the popup's accept event reaches bti_confirmar_Click. Nothing
        ' happens without a selected record id above 0.
        If a_int_idRegistroSeleccionado > 0 Then
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_str_parametro = "eliminarTAB|" + Resources.res_mensajes.confirmarEliminacion
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_bol_mostrarSAMM = True
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_str_titulo = "Eliminar contacto"
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_bol_visible = True
        End If
    End Sub

    ''' <summary>
    ''' Sorting and paging reset the selection to the initial state, since the row index would no
    ''' longer point at the same record.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_presupuesto.Ordenar
        s_estadoInicial()
    End Sub
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_presupuesto.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' The grid passes the record id as the CommandArgument.
    ''' </summary>
    Protected Sub grd_presupuesto_Seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles grd_presupuesto.Seleccionar
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        imbEliminar.Enabled = True
        s_enlazarFormulario(a_int_idRegistroSeleccionado)
    End Sub

    ''' <summary>
    ''' Raised by the save button. s_enlazarGrilla builds its own company filter and does not read
    ''' e.
    ''' </summary>
    Protected Sub gen_presupuesto_ActualizaGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ActualizaGrilla
        s_enlazarGrilla(sender, e)
    End Sub

    Public Sub s_enlazarFormulario(ByVal p_int_idPresupuesto As Integer)
        ' The record is loaded by id, and its uid decides through f_bol_registroEditable whether
        ' the record may be edited.
        Dim v_gen_presupuestoEmpresa As New capadatos.samm_datos.gen_presupuestoEmpresa(p_int_idPresupuesto, web.f_int_usuarioActual)
        a_int_idRegistroSeleccionado = p_int_idPresupuesto
        a_str_uid = v_gen_presupuestoEmpresa.f_str_getUid
        m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_presupuestoEmpresa")
        ' For a record that cannot be edited, auxiliary display values are loaded, so the company
        ' appears as plain text instead of as a selected value.
        If Not m_bol_registroEditable Then
            v_gen_presupuestoEmpresa.f_str_enlazarAuxiliares()
        End If
        txt_presupuestoEmpresa.Text = v_gen_presupuestoEmpresa.a_str_presupuestoEmpresa
        txt_presupuestoEmpresa_codigo.Text = v_gen_presupuestoEmpresa.a_str_presupuestoEmpresa_codigo
        If m_bol_registroEditable Then
            bus_empresa.ValorSeleccionado = v_gen_presupuestoEmpresa.a_int_id_empresa
            bus_empresa.a_str_texto = ""
        Else
            bus_empresa.a_str_texto = v_gen_presupuestoEmpresa.a_str_empresa_aux
        End If
        fec_fechaInicio_ff.FechaSeleccionada = v_gen_presupuestoEmpresa.a_dat_fechaInicio_ff
        fec_fechaFin_ff.FechaSeleccionada = v_gen_presupuestoEmpresa.a_dat_fechaFin_ff
        ' The value is shown as currency in the current culture.
        txt_Valor.Text = String.Format("{0:C}", v_gen_presupuestoEmpresa.a_dbl_Valor)

        ' An editable record goes to inserta when the user has the matching create or edit right;
        ' s_guardarFormulario then inserts or updates based on the id. Otherwise the form becomes
        ' read-only consulta.
        If m_bol_registroEditable Then
            If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta
            ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inserta
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta
            End If
        Else
            a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta
        End If
    End Sub

    Public Sub s_inicializarControles()
        'Establece las propiedades de cada control
        'Seguridad del formulario
        Dim seg As samm_logica.Seguridad = New samm_logica.Seguridad()
        ' Rights come from the current role and the "gen_presupuestoEmpresa.aspx" entry. They
        ' control button visibility and a_bln_puedeCrear and a_bln_puedeEditar, which
        ' s_enlazarFormulario uses.
        seg.s_setPermisos(CInt(web.f_str_rolActual))
        imbEliminar.Visible = seg.f_bln_tienePermiso("gen_presupuestoEmpresa.aspx", "editar")
        imbNuevo.Visible = seg.f_bln_tienePermiso("gen_presupuestoEmpresa.aspx", "crear")
        a_bln_puedeCrear = seg.f_bln_tienePermiso("gen_presupuestoEmpresa.aspx", "crear")
        a_bln_puedeEditar = seg.f_bln_tienePermiso("gen_presupuestoEmpresa.aspx", "editar")
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscaAvanzado
        lbl_presupuestoEmpresa.Text = Resources.res_metadata.gen_presupuestoempresa_presupuestoempresa
        lbl_presupuestoEmpresa_codigo.Text = Resources.res_metadata.gen_presupuestoempresa_presupuestoempresa_codigo
        lbl_id_empresa.Text = Resources.res_metadata.gen_presupuestoempresa_id_empresa
        lbl_fechaInicio_ff.Text = Resources.res_metadata.gen_presupuestoempresa_fechainicio_ff
        lbl_fechaFin_ff.Text = Resources.res_metadata.gen_presupuestoempresa_fechafin_ff
        lbl_Valor.Text = Resources.res_metadata.gen_presupuestoempresa_valor
        ' The only extra character allowed in the value field is the culture's currency decimal
        ' separator. Comma cultures also get the pulsaNumero keypress handler, which
        ' establecerToolTipAyuda keeps.
        ftb_Valor.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_Valor.ValidChars = "," Then
            txt_Valor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The grid always shows only the selected company's budgets.
        Dim v_str_where As String = "id_empresa=" & a_int_idEmpresaSeleccionada
        ' Rows are sorted newest first by modification date. The top clause is joined with the
        ' configured grid columns. The current company is passed only when the table is marked
        ' multi-company.
        Dim v_dtb_datos As DataTable = capadatos.samm_datos.gen_presupuestoEmpresa.f_dttgen_presupuestoEmpresas(v_str_where, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(v_str_where, grd_presupuesto.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("gen_presupuestoEmpresa", False, False, False), CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_presupuestoEmpresa"), web.f_str_empresaActual, ""), String))
        grd_presupuesto.s_enlazar(v_dtb_datos, False)

        ' An empty result hides the grid instead of showing an empty table.
        If v_dtb_datos.Rows.Count > 0 Then
            grd_presupuesto.Visible = True
        Else
            grd_presupuesto.Visible = False
        End If

    End Sub

    Public Sub s_estadoInicial()
        ' -1 means nothing selected, unlike 0, which s_guardarFormulario treats as a new record.
        a_int_idRegistroSeleccionado = -1
        grd_presupuesto.a_int_indiceSeleccionado = -1
        grd_presupuesto.a_int_valorSeleccionado = -1
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta
        imbEliminar.Enabled = False
        imbNuevo.Enabled = True
        lbl_mensaje.Text = ""
    End Sub

    Private Function f_bol_verificarCrucePeriodos(ByVal p_genPresupuesto As capadatos.samm_datos.gen_presupuestoEmpresa) As Boolean
        ' An equal start and end also counts as crossed, so every period lasts at least one day.
        If fec_fechaInicio_ff.FechaSeleccionada >= fec_fechaFin_ff.FechaSeleccionada Then
            lbl_mensaje.Text = Resources.res_mensajes.rangosCruzados
            Return False
        Else
            ' The names are swapped: v_str_fechaFin_ff holds the new start and
            ' v_str_fechaInicio_ff holds the new end.
            Dim v_str_fechaFin_ff As String = "convert(smalldatetime, '" & Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
            Dim v_str_fechaInicio_ff As String = "convert(smalldatetime, '" & Format(fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"

            ' The company is loaded only to pass its code as the company argument of the query.
            Dim v_gen_empresa As capadatos.samm_datos.gen_empresa = New capadatos.samm_datos.gen_empresa(a_int_idEmpresaSeleccionada, web.f_int_usuarioActual)

            ' Another record of the same company conflicts if it strictly contains the new start,
            ' strictly contains the new end, or lies entirely inside the new range. For an
            ' existing period from day 1 to day 10 and a new one from day 10 to day 20, none of
            ' the three tests holds, so periods that only touch are accepted.
            Dim v_dta_datos As DataTable = capadatos.samm_datos.gen_presupuestoEmpresa.f_dttgen_presupuestoEmpresas("id<>" & a_int_idRegistroSeleccionado & " and id_empresa=" & a_int_idEmpresaSeleccionada & " and ((fechaFin_ff>" & v_str_fechaFin_ff & " and fechaInicio_ff<" & v_str_fechaFin_ff & ")" &
                            " or(fechaFin_ff>" & v_str_fechaInicio_ff & " and fechaInicio_ff<" & v_str_fechaInicio_ff & ")" &
                            " or (fechaInicio_ff>=" & v_str_fechaFin_ff & " and fechaFin_ff<=" & v_str_fechaInicio_ff & "))", "", "id", v_gen_empresa.a_str_codigo)
            If v_dta_datos.Rows.Count > 0 Then
                lbl_mensaje.Text = Resources.res_mensajes.rangosCruzados
                Return False
            Else
                ' On success the message is cleared, which lets imbGuardar_Click refresh the grid.
                lbl_mensaje.Text = ""
                Return True
            End If
        End If
    End Function

    Private Sub s_eliminar()
        Dim v_str_error As String = ""
        ' The record is deactivated rather than removed: only its id and active flag are set
        ' before f_strActivar runs.
        Dim v_ObAplicaciones As capadatos.samm_datos.gen_presupuestoEmpresa = New capadatos.samm_datos.gen_presupuestoEmpresa(web.f_int_usuarioActual)
        v_ObAplicaciones.a_int_id = a_int_idRegistroSeleccionado
        v_ObAplicaciones.a_bol_active = False
        v_str_error = v_ObAplicaciones.f_strActivar(Nothing)

        If v_str_error <> "" Then
            Throw New System.Exception(v_str_error)
        End If
        ' After deactivation the form returns to search, the grid is rebound without the record,
        ' and the selection is cleared.
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscaAvanzado
        s_enlazarGrilla(Nothing, Nothing)

        s_estadoInicial()

    End Sub

End Class
End Namespace
