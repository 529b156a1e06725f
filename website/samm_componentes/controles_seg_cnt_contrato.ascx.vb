Namespace samm_componentes
''' <summary>
''' Sección principal de cnt_contrato.aspx (controles/formsV|formsH/cnt_contrato.ascx): crea, busca y edita el contrato, como
''' los formularios de las demás tablas; la página abre sus pestañas sobre el contrato que este formulario guarda.
''' </summary>
Public Class controles_seg_cnt_contrato
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Label
    Protected WithEvents chb_ayudaCampo As CheckBox
    Protected WithEvents lbl_contrato As Label
    Protected WithEvents txt_contrato As TextBox
    Protected WithEvents rfv_contrato As RequiredFieldValidator
    Protected WithEvents lbl_contrato_codigo As Label
    Protected WithEvents txt_contrato_codigo As TextBox
    Protected WithEvents lbl_numero As Label
    Protected WithEvents txt_numero As TextBox
    Protected WithEvents lbl_id_tercero As Label
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_tipoContrato As Label
    Protected WithEvents bus_tipoContrato As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_subtipoDocumento As Label
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_fechaInicio_ff As Label
    Protected WithEvents lbl_fechaInicio_ff_busDesde As Label
    Protected WithEvents lbl_fechaInicio_ff_busA As Label
    Protected WithEvents fec_fechaInicio_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaInicio_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaFin_ff As Label
    Protected WithEvents lbl_fechaFin_ff_busDesde As Label
    Protected WithEvents lbl_fechaFin_ff_busA As Label
    Protected WithEvents fec_fechaFin_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaFin_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_periodoContrato As Label
    Protected WithEvents bus_periodoContrato As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_condiciones As Label
    Protected WithEvents txt_condiciones As TextBox
    Protected WithEvents lbl_diahabil As Label
    Protected WithEvents txt_diahabil As TextBox
    Protected WithEvents lbl_diascumplimiento As Label
    Protected WithEvents txt_diascumplimiento As TextBox
    Protected WithEvents lbl_presupuesto As Label
    Protected WithEvents txt_presupuesto As TextBox
    Protected WithEvents lbl_totalcontrato As Label
    Protected WithEvents txt_totalcontrato As TextBox
    Protected WithEvents lbl_id_tipoServicio As Label
    Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_tercero_servicio As Label
    Protected WithEvents bus_tercero_servicio As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_departamentoSolicitud As Label
    Protected WithEvents bus_departamentoSolicitud As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_usuario_coordinador As Label
    Protected WithEvents bus_usuario_coordinador As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            Call s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_contrato.Text = Resources.res_metadata.cnt_contrato_contrato
        lbl_contrato_codigo.Text = Resources.res_metadata.cnt_contrato_contrato_codigo
        lbl_numero.Text = Resources.res_metadata.cnt_contrato_numero
        lbl_id_tercero.Text = Resources.res_metadata.cnt_contrato_id_tercero
        lbl_id_tipoContrato.Text = Resources.res_metadata.cnt_contrato_id_tipocontrato
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.cnt_contrato_id_subtipodocumento
        lbl_fechaInicio_ff.Text = Resources.res_metadata.cnt_contrato_fechainicio_ff
        lbl_fechaFin_ff.Text = Resources.res_metadata.cnt_contrato_fechafin_ff
        lbl_id_periodoContrato.Text = Resources.res_metadata.cnt_contrato_id_periodocontrato
        lbl_condiciones.Text = Resources.res_metadata.cnt_contrato_condiciones
        lbl_diahabil.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_diahabil")
        lbl_diascumplimiento.Text = Resources.res_metadata.cnt_contrato_diascumplimiento
        lbl_presupuesto.Text = Resources.res_metadata.cnt_contrato_presupuesto
        lbl_totalcontrato.Text = Resources.res_metadata.cnt_contrato_totalcontrato
        lbl_id_tipoServicio.Text = Resources.res_metadata.cnt_contrato_id_tiposervicio
        lbl_id_tercero_servicio.Text = Resources.res_metadata.cnt_contrato_id_tercero_servicio
        lbl_id_departamentoSolicitud.Text = Resources.res_metadata.cnt_contrato_id_departamentosolicitud
        lbl_id_usuario_coordinador.Text = Resources.res_metadata.cnt_contrato_id_usuario_coordinador
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ' En Init: la página llena el formulario (y enlaza sus búsquedas) en su Load, antes del Load de este control.
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Las mismas búsquedas que la pestaña Configuración del contrato (cnt_inc_configuracion); el cliente y el tercero de
        ' servicio como los ofrecen los documentos y el equipo.
        bus_tercero.a_str_filtros = "esCliente=1"
        bus_tercero_servicio.a_str_filtros = "esProveedor=1"
        bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_datos.cnt_subtipoDocumento.enu_cnt_subtipoDocumento.Contrato
        bus_usuario_coordinador.a_str_campo = "nombre"
        bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where active=1 and esCoordinador=1) and habilitado = 1"
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.Eliminar Then
            Call s_ocultarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            Call s_cambiarEstilos("txt_formulario_blo", "txt_fecha_blo", "txt_hora_blo", "_blo")
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            Call s_cambiarEstilos("txt_formulario_bus", "txt_fecha_bus", "txt_hora_bus", "_bus")
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            Call s_ocultarControlesBusqueda()
            Call s_controlesEdicion()
            Call s_cambiarEstilos("txt_formulario", "txt_fecha", "txt_hora", "")
        End If
    End Sub

    Private Sub s_cambiarEstilos(ByVal p_str_texto As String, ByVal p_str_fecha As String, ByVal p_str_hora As String, ByVal p_str_busqueda As String)
        For Each txt As TextBox In New TextBox() {txt_contrato, txt_contrato_codigo, txt_numero, txt_condiciones, txt_diahabil, txt_diascumplimiento, txt_presupuesto, txt_totalcontrato}
            txt.CssClass = p_str_texto
        Next
        For Each fec As samm_controles.controles_general_fechaAvanzada In New samm_controles.controles_general_fechaAvanzada() {fec_fechaInicio_ff, fec_fechaFin_ff}
            fec.CssClass = p_str_fecha
            fec.CssClassHora = p_str_hora
        Next
        For Each bus As samm_controles.controles_busquedaAvanzada In f_busV_busquedas()
            bus.CssClass = p_str_busqueda
        Next
    End Sub

    Private Function f_busV_busquedas() As samm_controles.controles_busquedaAvanzada()
        Return New samm_controles.controles_busquedaAvanzada() {bus_tercero, bus_tipoContrato, bus_subtipoDocumento, bus_periodoContrato, bus_tipoServicio, bus_tercero_servicio, bus_departamentoSolicitud, bus_usuario_coordinador}
    End Function

    Public Overrides Sub s_limpiarControles()
        txt_contrato.Text = ""
        txt_contrato_codigo.Text = ""
        txt_numero.Text = ""
        txt_condiciones.Text = ""
        txt_diahabil.Text = ""
        txt_diascumplimiento.Text = ""
        txt_presupuesto.Text = ""
        txt_totalcontrato.Text = ""
        fec_fechaInicio_ff.FechaSeleccionada = Nothing
        fec_fechaFin_ff.FechaSeleccionada = Nothing
        For Each bus As samm_controles.controles_busquedaAvanzada In f_busV_busquedas()
            bus.s_limpiar()
        Next
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_contrato.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of 0 or below leave the form and its state unchanged.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim obj_registro As New samm_datos.cnt_contrato(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = obj_registro.f_str_getUid()
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cnt_contrato")

            txt_contrato.Text = obj_registro.a_str_contrato
            txt_contrato_codigo.Text = obj_registro.a_str_contrato_codigo
            txt_numero.Text = obj_registro.a_str_numero
            txt_condiciones.Text = obj_registro.a_str_condiciones
            txt_diahabil.Text = obj_registro.a_str_diahabil
            txt_diascumplimiento.Text = obj_registro.a_str_diascumplimiento
            txt_presupuesto.Text = obj_registro.a_str_presupuesto
            txt_totalcontrato.Text = obj_registro.a_str_totalcontrato
            fec_fechaInicio_ff.FechaSeleccionada = obj_registro.a_dat_fechaInicio_ff
            fec_fechaFin_ff.FechaSeleccionada = obj_registro.a_dat_fechaFin_ff
            bus_tercero.ValorSeleccionado = obj_registro.a_int_id_tercero
            bus_tipoContrato.ValorSeleccionado = obj_registro.a_int_id_tipoContrato
            bus_subtipoDocumento.ValorSeleccionado = obj_registro.a_int_id_subtipoDocumento
            bus_periodoContrato.ValorSeleccionado = obj_registro.a_int_id_periodoContrato
            bus_tipoServicio.ValorSeleccionado = obj_registro.a_int_id_tipoServicio
            bus_tercero_servicio.ValorSeleccionado = obj_registro.a_int_id_tercero_servicio
            bus_departamentoSolicitud.ValorSeleccionado = obj_registro.a_int_id_departamentoSolicitud
            bus_usuario_coordinador.ValorSeleccionado = obj_registro.a_int_id_usuario_coordinador

            If m_bol_registroEditable AndAlso a_bln_puedeEditar Then
                a_enu_estadoFormulario = enu_estadoFormulario.Editar
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Eliminar
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        Dim obj_registro As New samm_datos.cnt_contrato(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim str_error As String = ""

        obj_registro.a_str_contrato = txt_contrato.Text
        obj_registro.a_str_contrato_codigo = txt_contrato_codigo.Text
        obj_registro.a_str_numero = txt_numero.Text
        obj_registro.a_str_condiciones = txt_condiciones.Text
        obj_registro.a_str_diahabil = txt_diahabil.Text
        obj_registro.a_str_diascumplimiento = txt_diascumplimiento.Text
        obj_registro.a_str_presupuesto = txt_presupuesto.Text
        obj_registro.a_str_totalcontrato = txt_totalcontrato.Text
        ' An empty date field or a search value of -1 leaves that property of the record as it was loaded.
        If fec_fechaInicio_ff.Texto <> "" Then obj_registro.a_dat_fechaInicio_ff = fec_fechaInicio_ff.FechaSeleccionada
        If fec_fechaFin_ff.Texto <> "" Then obj_registro.a_dat_fechaFin_ff = fec_fechaFin_ff.FechaSeleccionada
        If bus_tercero.ValorSeleccionado <> -1 Then obj_registro.a_int_id_tercero = bus_tercero.ValorSeleccionado
        If bus_tipoContrato.ValorSeleccionado <> -1 Then obj_registro.a_int_id_tipoContrato = bus_tipoContrato.ValorSeleccionado
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then obj_registro.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        If bus_periodoContrato.ValorSeleccionado <> -1 Then obj_registro.a_int_id_periodoContrato = bus_periodoContrato.ValorSeleccionado
        If bus_tipoServicio.ValorSeleccionado <> -1 Then obj_registro.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        If bus_tercero_servicio.ValorSeleccionado <> -1 Then obj_registro.a_int_id_tercero_servicio = bus_tercero_servicio.ValorSeleccionado
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then obj_registro.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        If bus_usuario_coordinador.ValorSeleccionado <> -1 Then obj_registro.a_int_id_usuario_coordinador = bus_usuario_coordinador.ValorSeleccionado

        If a_int_idRegistroSeleccionado = 0 Then
            str_error = obj_registro.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cnt_contrato", a_int_idRegistroDuplicar, obj_registro.a_int_id, f_int_usuarioActual, f_str_empresaActual("cnt_contrato"), f_str_licencia(True))
            End If
        Else
            str_error = obj_registro.f_strActualizar(Nothing)
        End If

        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' After an insert the new id is kept, so the next save updates this contract and the page opens its tabs on it.
        If a_int_idRegistroSeleccionado <> obj_registro.a_int_id Then
            a_int_idRegistroSeleccionado = obj_registro.a_int_id
            Call s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each filled field adds its own " and ..."; texts match by part, searches by id, and the
    ''' dates from the main field ("desde") to the _bus one ("a"), day first for convert style 103.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"
        For Each par As KeyValuePair(Of String, TextBox) In New Dictionary(Of String, TextBox) From {{"contrato", txt_contrato}, {"contrato_codigo", txt_contrato_codigo}, {"numero", txt_numero},
                {"condiciones", txt_condiciones}, {"diahabil", txt_diahabil}, {"diascumplimiento", txt_diascumplimiento}, {"presupuesto", txt_presupuesto}, {"totalcontrato", txt_totalcontrato}}
            If par.Value.Text <> "" Then str_filtro = str_filtro & " and [" & par.Key & "] like '%" & Replace(par.Value.Text, "'", "''") & "%'"
        Next
        For Each par As KeyValuePair(Of String, samm_controles.controles_busquedaAvanzada) In New Dictionary(Of String, samm_controles.controles_busquedaAvanzada) From {
                {"id_tercero", bus_tercero}, {"id_tipoContrato", bus_tipoContrato}, {"id_subtipoDocumento", bus_subtipoDocumento}, {"id_periodocontrato", bus_periodoContrato},
                {"id_tipoServicio", bus_tipoServicio}, {"id_tercero_servicio", bus_tercero_servicio}, {"id_departamentoSolicitud", bus_departamentoSolicitud}, {"id_usuario_coordinador", bus_usuario_coordinador}}
            If par.Value.ValorSeleccionado <> -1 Then str_filtro = str_filtro & " and [" & par.Key & "] =" & par.Value.ValorSeleccionado
        Next
        If fec_fechaInicio_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaInicio_ff] >= convert(smalldatetime, '" + Format(fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaInicio_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaInicio_ff] <= convert(smalldatetime, '" + Format(fec_fechaInicio_ff_bus.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaFin_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFin_ff] >= convert(smalldatetime, '" + Format(fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        If fec_fechaFin_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFin_ff] <= convert(smalldatetime, '" + Format(fec_fechaFin_ff_bus.FechaSeleccionada, "dd/MM/yyyy") + "',103)"
        End If
        Return str_filtro
    End Function

#Region "Funciones privadas"
    Private Sub establecerToolTipAyuda()
        s_ayudaTexto(txt_contrato, Resources.res_campoAyuda.cnt_contrato_contrato)
        s_ayudaTexto(txt_contrato_codigo, Resources.res_campoAyuda.cnt_contrato_contrato_codigo)
        s_ayudaTexto(txt_numero, Resources.res_campoAyuda.cnt_contrato_numero)
        s_ayudaTexto(txt_condiciones, Resources.res_campoAyuda.cnt_contrato_condiciones)
        s_ayudaTexto(txt_diahabil, Resources.res_campoAyuda.cnt_contrato_diahabil)
        s_ayudaTexto(txt_diascumplimiento, Resources.res_campoAyuda.cnt_contrato_diascumplimiento)
        s_ayudaTexto(txt_presupuesto, Resources.res_campoAyuda.cnt_contrato_presupuesto)
        s_ayudaTexto(txt_totalcontrato, Resources.res_campoAyuda.cnt_contrato_totalcontrato)
        fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.cnt_contrato_fechainicio_ff
        fec_fechaFin_ff.TextoBocadillo = Resources.res_campoAyuda.cnt_contrato_fechafin_ff
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_tercero
        bus_tipoContrato.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_tipocontrato
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_subtipodocumento
        bus_periodoContrato.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_periodocontrato
        bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_tiposervicio
        bus_tercero_servicio.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_tercero_servicio
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_departamentosolicitud
        bus_usuario_coordinador.textoBocadillo = Resources.res_campoAyuda.cnt_contrato_id_usuario_coordinador
    End Sub

    Private Sub s_ayudaTexto(ByVal p_txt As TextBox, ByVal p_str_ayuda As String)
        p_txt.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & p_str_ayuda & "')"
        p_txt.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & p_str_ayuda & "')"
        p_txt.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        p_txt.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the handlers that show the bubble are cleared; onblur and onkeypress only hide it.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        For Each txt As TextBox In New TextBox() {txt_contrato, txt_contrato_codigo, txt_numero, txt_condiciones, txt_diahabil, txt_diascumplimiento, txt_presupuesto, txt_totalcontrato}
            txt.Attributes("onclick") = ""
            txt.Attributes("onfocus") = ""
        Next
        fec_fechaInicio_ff.TextoBocadillo = ""
        fec_fechaFin_ff.TextoBocadillo = ""
        For Each bus As samm_controles.controles_busquedaAvanzada In f_busV_busquedas()
            bus.textoBocadillo = ""
        Next
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        lbl_fechaFin_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaFin_ff_busA.Text = Resources.res_controles.a
        s_verControlesBusqueda(True)
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        s_verControlesBusqueda(False)
    End Sub

    Private Sub s_verControlesBusqueda(ByVal p_bol_ver As Boolean)
        lbl_fechaInicio_ff_busDesde.Visible = p_bol_ver
        lbl_fechaInicio_ff_busA.Visible = p_bol_ver
        fec_fechaInicio_ff_bus.Visible = p_bol_ver
        lbl_fechaFin_ff_busDesde.Visible = p_bol_ver
        lbl_fechaFin_ff_busA.Visible = p_bol_ver
        fec_fechaFin_ff_bus.Visible = p_bol_ver
    End Sub

    ''' <summary>
    ''' The client and both dates are required while creating or editing: the contract's tabs and popups read them (branches
    ''' and equipment of the client, visits and renewal between the dates). The searches are bound with their options here.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_tercero.a_bln_obligatorio = True
        fec_fechaInicio_ff.a_bln_obligatorio = True
        fec_fechaFin_ff.a_bln_obligatorio = True
        For Each bus As samm_controles.controles_busquedaAvanzada In f_busV_busquedas()
            bus.s_enlazar()
        Next
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        bus_tercero.a_bln_obligatorio = False
        fec_fechaInicio_ff.a_bln_obligatorio = False
        fec_fechaFin_ff.a_bln_obligatorio = False
    End Sub
#End Region

End Class
End Namespace
