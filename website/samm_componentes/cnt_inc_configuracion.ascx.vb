' A user control that edits the configuration fields of a contract record (subtype, initial state,
' service type, requesting department, coordinator and linked opportunity subtype) through lookup
' controls, and saves them back to a cnt_contrato record. s_enlazar loads the record and fills the
' lookups. The accept button runs s_guardar, which copies the lookup selections into a freshly
' loaded record and then inserts or updates it. The selected record id is kept in ViewState so
' that it survives postbacks between binding and saving. On every load, Page_Load also sets which
' labels and lookups are shown as required.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
Partial Class controles_cnt_inc_configuracion
    Inherits Componente

    ''' <summary>
    ''' The record id shared by s_enlazar and s_guardar. If it was never set, the ViewState entry is
    ''' Nothing and the Integer conversion yields 0, so a later save inserts a new record.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' The id is always stored, but labels, filters and values are bound only when the id is
    ''' 0 (new record) or greater.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idContrato As Integer)
        a_int_idRegistroSeleccionado = p_int_idContrato

        ' For negative ids, s_inicializarControles is skipped here too, so only the id change
        ' remains.
        If p_int_idContrato >= 0 Then

            Dim t_drw_contrato As New samm_datos.cnt_contrato(p_int_idContrato, web.f_int_usuarioActual)

            'CABECERATOS
            lbl_id_subtipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_subtipodocumento")
            lbl_id_estadoTipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_estadotipodocumento")
            lbl_id_tipoServicio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_tiposervicio")
            lbl_id_departamentoSolicitud.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_departamentosolicitud")
            lbl_id_usuario_coordinador.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contrato_id_usuario_coordinador")

            lbl_subtipoDocumentoSolicitud.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "enlazar_ot_a_sol")

            ' Concatenating the enum with & gives its numeric value, so the lookup is filtered to
            ' rows of that document type.
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_datos.cnt_subtipoDocumento.enu_cnt_subtipoDocumento.Contrato
            bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_datos.cnt_estadoTipoDocumento.enu_cnt_estadoTipoDocumento.Contrato
            bus_subtipoDocumentoSolicitud.a_str_filtros = "active = 1 and id_tipoDocumento = " & samm_datos.cnt_estadoTipoDocumento.enu_cnt_estadoTipoDocumento.Oportunidad

            bus_usuario_coordinador.a_str_campo = "nombre"
            ' Coordinators are limited to enabled users whose position is active and flagged as
            ' coordinator. The lookup shows the nombre field.
            bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where active=1 and esCoordinador=1) and habilitado = 1"

            ' Each lookup gets both the stored id and its display text from the record before the
            ' s_enlazar calls below bind the controls.
            bus_subtipoDocumento.ValorSeleccionado = t_drw_contrato.a_int_id_subtipoDocumento
            bus_subtipoDocumento.a_str_texto = t_drw_contrato.a_str_subtipoDocumento_aux
            bus_estadoTipoDocumento.ValorSeleccionado = t_drw_contrato.a_int_id_estadoTipoDocumento_inicial
            bus_estadoTipoDocumento.a_str_texto = t_drw_contrato.a_str_estadoTipoDocumento_inicial_aux
            bus_tipoServicio.ValorSeleccionado = t_drw_contrato.a_int_id_tipoServicio
            bus_tipoServicio.a_str_texto = t_drw_contrato.a_str_tipoServicio_aux
            bus_departamentoSolicitud.ValorSeleccionado = t_drw_contrato.a_int_id_departamentoSolicitud
            bus_departamentoSolicitud.a_str_texto = t_drw_contrato.a_str_departamentoSolicitud_aux
            bus_usuario_coordinador.ValorSeleccionado = t_drw_contrato.a_int_id_usuario_coordinador
            bus_usuario_coordinador.a_str_texto = t_drw_contrato.a_str_usuario_coordinador_aux
            bus_subtipoDocumentoSolicitud.ValorSeleccionado = t_drw_contrato.a_int_id_subtipoDocumento_solicitud
            bus_subtipoDocumentoSolicitud.a_str_texto = t_drw_contrato.a_str_subtipoDocumento_solicitud_aux

            bus_tipoServicio.s_enlazar()
            bus_subtipoDocumento.s_enlazar()
            bus_estadoTipoDocumento.s_enlazar()
            bus_departamentoSolicitud.s_enlazar()
            bus_usuario_coordinador.s_enlazar()
            bus_subtipoDocumentoSolicitud.s_enlazar()

            'Si es un registro nuevo y hay una preferencia con un valor por defecto
            If bus_subtipoDocumento.ValorSeleccionado <= 0 Then
                Dim t_str_valorPreferenciaDefecto = web.f_str_leerPreferencia(enu_preferencias.SammId_subtipoDocumentoContrato.ToString())
                If t_str_valorPreferenciaDefecto <> "" Then
                    bus_subtipoDocumento.ValorSeleccionado = CInt(t_str_valorPreferenciaDefecto)
                End If
            End If

            s_inicializarControles()
        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

    Private Sub s_guardar()
        ' The record is reloaded from the stored id, so fields not edited here keep their stored
        ' values.
        Dim drContrato As New samm_datos.cnt_contrato(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim t_str_resultadoAccionBD As String = ""

        ' A lookup value of -1 leaves the loaded field untouched. For example, if the coordinator
        ' lookup returns -1, the record keeps its existing coordinator when it is saved.
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then drContrato.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then drContrato.a_int_id_estadoTipoDocumento_inicial = bus_estadoTipoDocumento.ValorSeleccionado
        If bus_tipoServicio.ValorSeleccionado <> -1 Then drContrato.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then drContrato.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        If bus_usuario_coordinador.ValorSeleccionado <> -1 Then drContrato.a_int_id_usuario_coordinador = bus_usuario_coordinador.ValorSeleccionado
        If bus_subtipoDocumentoSolicitud.ValorSeleccionado <> -1 Then drContrato.a_int_id_subtipoDocumento_solicitud = bus_subtipoDocumentoSolicitud.ValorSeleccionado

        ' Id 0 means a new record, which is inserted with the current license and company. Any
        ' other id updates the existing record.
        If a_int_idRegistroSeleccionado = 0 Then
            t_str_resultadoAccionBD = drContrato.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            t_str_resultadoAccionBD = drContrato.f_strActualizar(Nothing)
        End If

        ' An empty result string means success. Any other text is an error message, and throwing
        ' here leaves the stored id unchanged.
        If t_str_resultadoAccionBD <> "" Then Throw New Exception(res_mensajes.errorGuardar & t_str_resultadoAccionBD)

        ' After an insert, the record's new id is stored, so the next click updates that record
        ' instead of inserting a duplicate. For example, id 0 becomes, say, 57, and the next save
        ' takes the update branch.
        If a_int_idRegistroSeleccionado <> drContrato.a_int_id Then
            a_int_idRegistroSeleccionado = drContrato.a_int_id
        End If
    End Sub

    Private t_obj1 As Control
    Private t_obj2 As Control

    ''' <summary>
    ''' Runs on every request, including postbacks, so the required-field styling and flags are
    ''' reapplied each time the page loads.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()
        camposRequeridosObligatorios()
    End Sub

    Private Sub s_inicializarControles()

    End Sub

    ''' <summary>
    ''' Reads a table with columna and requerido fields and, for five of the lookups, sets the label
    ''' style and the lookup's required flag from the matching row. Each of these column names must
    ''' have a row in the table; otherwise Rows(0) throws.
    ''' </summary>
    Public Sub camposRequeridosObligatorios()
        Dim t_dt_tabla As Data.DataTable = camposRequeridos.f_dtt_document(2)

        ' Only the first matching row counts. A requerido value of True gives the lblobligatorio
        ' style and a required lookup; any other value gives the plain lbl style.
        If New Data.DataView(t_dt_tabla, "columna = 'id_subtipoDocumento'", "", Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If
        If New Data.DataView(t_dt_tabla, "columna = 'id_estadoTipoDocumento'", "", Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_estadoTipoDocumento.CssClass = "lblobligatorio"
            bus_estadoTipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_estadoTipoDocumento.CssClass = "lbl"
            bus_estadoTipoDocumento.a_bln_obligatorio = False
        End If
        If New Data.DataView(t_dt_tabla, "columna = 'id_tipoServicio'", "", Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_tipoServicio.CssClass = "lblobligatorio"
            bus_tipoServicio.a_bln_obligatorio = True
        Else
            lbl_id_tipoServicio.CssClass = "lbl"
            bus_tipoServicio.a_bln_obligatorio = False
        End If
        If New Data.DataView(t_dt_tabla, "columna = 'id_usuario_coordinador'", "", Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_usuario_coordinador.CssClass = "lblobligatorio"
            bus_usuario_coordinador.a_bln_obligatorio = True
        Else
            lbl_id_usuario_coordinador.CssClass = "lbl"
            bus_usuario_coordinador.a_bln_obligatorio = False
        End If
        If New Data.DataView(t_dt_tabla, "columna = 'id_departamentoSolicitud'", "", Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_departamentoSolicitud.CssClass = "lblobligatorio"
            bus_departamentoSolicitud.a_bln_obligatorio = True
        Else
            lbl_id_departamentoSolicitud.CssClass = "lbl"
            bus_departamentoSolicitud.a_bln_obligatorio = False
        End If
    End Sub

End Class
End Namespace
