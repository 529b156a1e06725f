' Drives a user control that registers, copies or edits a document tied to a piece of equipment,
' with lookups for equipment, system, priority, supplier, contract and state. Page_Load registers
' client scripts and, on first load only, prepares the form and switches to edit controls when the
' query string carries a numeric src. The save button saves in the registering states, or only
' re-raises a grid refresh in the edit state. s_bus_equipo reacts to the chosen equipment: it
' fills dependent fields for new records, decides whether a system is mandatory and configures the
' requesters panel eqSols. The selected contract id survives postbacks in ViewState.
Imports fenvovel_logica
Imports capadatos
Imports website.fenvovel_web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpContext

Namespace fenvovel_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits website.fenvovel_web.formularioASCX

    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' Its inner dv_fecha element is given the fec_fecha_fhCopiaOcultar class by a startup script
    ''' registered in Page_Load on every request.
    ''' </summary>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents eqSols As Global.website.samm_componentes.controles_equ_equ_documentosCurso
    Protected WithEvents lbl_id_sistema As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sistema As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_telefono As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_fax As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_fax As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_fax As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_motivoServicio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_motivoServicio As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_diagnosticoInicial As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_diagnosticoInicial As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_duracionEstimada As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_duracionEstimada As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_duracionEstimada As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_duracionEstimada_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_reclamacionFabrica As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_reclamacionFabrica As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_reclamacionFabrica As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_contrato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_contrato As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents rfv_id_contrato As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_enTaller As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_enTaller As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_enTaller As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hyp_mensaje As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Guarda el identificador del contrato seleccionado
    ''' </summary>
    Private Property m_int_idContrato As Integer
        Get
            ' CType of a missing ViewState entry gives 0, so the property reads 0 until it is
            ' first set.
            Return CType(ViewState("m_int_idContrato"), Integer)
        End Get
        Set(value As Integer)
            ViewState("m_int_idContrato") = value
        End Set
    End Property

#Region "Eventos"

    ''' <summary>
    ''' Sent as the argument of the guardarRegistro command raised after a successful save.
    ''' </summary>
    Private a_str_argumento As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registered through ScriptManager on every request, including partial postbacks, so
        ' restaurar_enter is always handed the current client ID of the save button.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' Requires fec_fecha_fhCopia to contain an HtmlGenericControl with ID dv_fecha, whose
        ' client ID is written into the script.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "noVisibleFechaCopia", "document.getElementById('" & CType(fec_fecha_fhCopia.FindControl("dv_fecha"), HtmlControls.HtmlGenericControl).ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)

        ' Setup runs only on the first request; on postbacks the controls keep their state through
        ' ViewState.
        If Not IsPostBack Then
            ' The version string is appended as a query string, so the script URL changes whenever
            ' f_str_version changes and browsers fetch the new file.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version())

            s_estrategiaDocumento()
            s_inicializarControles()

            ' VB treats an empty string as equal to Nothing here, so both a missing and an empty
            ' src skip edit mode; src=15 enables the edit controls, src=abc does not.
            If Request.QueryString("src") <> Nothing Then
                If Miscelanea.EsNumero(Request.QueryString("src")) Then
                    s_controlesEdicion()
                End If
            End If

        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Both plain registration and copy registration save the form; the edit state only
        ' refreshes the grid further down.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.registrando Or Me.a_enu_estadoFormulario = enu_estadoFormulario.registrandoCopia Then
            s_guardarFormulario()

            ' An empty lbl_mensaje counts as success; any text left in it skips the grid
            ' notification and the panel refresh.
            If Me.lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                ' The master page must contain an UpdatePanel named upp_barra; it is refreshed
                ' explicitly within the same request.
                CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If

        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            ' In edit state nothing is saved here; the grid is told to reload with the filter
            ' built by f_str_obtenerFiltro.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggling the checkbox adds or removes the help tooltips on the form fields.
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        ' Passes True only when no record is selected (id 0), so dependent fields are filled for
        ' new records but left alone when one is being edited.
        s_bus_tercero(Me.a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' Sets up the controls that depend on the chosen equipment; p_bol_llenarControles allows
    ''' filling fields, which happens only while plainly registering, not when copying or editing.
    ''' </summary>
    Sub s_bus_equipo(ByVal p_bol_llenarControles As Boolean)
        'equipo
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim objEquipo = New fenvovel_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1)

            ' And evaluates both sides; fields are filled only when the caller allows it and the
            ' state is registrando.
            If p_bol_llenarControles And Me.a_enu_estadoFormulario = enu_estadoFormulario.registrando Then
                bus_prioridadDocumento.s_enlazar()
                ' The priority lookup is rebound first, then given the equipment id.
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado

                'termino general
                s_llenarcontroles(objEquipo)
                s_filtrarSistema(objEquipo)
                ' The limit date is derived from the priority, the start date and the equipment,
                ' and is computed only once a start date exists.
                If fec_fecha_fh.FechaSeleccionada <> Nothing Then fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, New fenvovel_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1))
            Else
                ' With src present, an unset system (-1) is defaulted to the equipment's own
                ' system; a system already chosen is kept.
                If Not Request.QueryString("src") = "" Then
                    If bus_sistema.ValorSeleccionado = -1 Then
                        bus_sistema.ValorSeleccionado = objEquipo.a_int_id_sistema
                    End If
                End If

                ' Outside the fill case the priority lookup is not tied to any equipment.
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If

            'revisando si el equipo necesita tener algun sistema asociado
            If fenvovel_datos.cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("active=1 AND id_sistema>0 AND [id_catalogo.equipo]=" & objEquipo.a_int_id_catalogo_equipo, "", "id_sistema", samm_web.web.f_str_empresaActual("cat_sistema")).Rows.Count > 0 Then
                bus_sistema.a_bln_obligatorio = True
                bus_sistema.a_str_grupoValidacion = "form"
                lbl_id_sistema.CssClass = "lblobligatorio"
                bus_sistema.s_enlazar()
            Else
                lbl_id_sistema.CssClass = "lbl"
                bus_sistema.a_bln_obligatorio = False
                bus_sistema.s_enlazar()
            End If

            'Carga los solicitantes
            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = Me.a_int_idRegistroSeleccionado
            eqSols.a_str_infoEquipo = ""

            ' Status text appears only when the status id is not 1 and the equipment id is not 0;
            ' for example status 3, owner 7 and buyer 12 give the status line, a <br/>, then the
            ' buyer's name.
            If objEquipo.a_int_id_estadoEquipo <> 1 And objEquipo.a_int_id <> 0 Then
                Dim objEstadoEquipo As New fenvovel_datos.equ_estadoEquipo(objEquipo.a_int_id_estadoEquipo, -1)

                eqSols.a_str_infoEquipo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "estado") & ": " & objEstadoEquipo.a_str_estadoEquipo

                If objEquipo.a_int_id_tercero_comprador <> objEquipo.a_int_id_tercero And objEquipo.a_int_id_tercero_comprador > 0 Then
                    eqSols.a_str_infoEquipo &= "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & (New fenvovel_datos.ter_tercero(objEquipo.a_int_id_tercero_comprador, samm_web.web.f_int_usuarioActual)).a_str_tercero
                End If
            ElseIf objEquipo.a_int_id_tercero_comprador <> objEquipo.a_int_id_tercero And objEquipo.a_int_id_tercero_comprador > 0 Then
                eqSols.a_str_infoEquipo &= samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & (New fenvovel_datos.ter_tercero(objEquipo.a_int_id_tercero_comprador, samm_web.web.f_int_usuarioActual)).a_str_tercero
            Else
                ' No status line and no distinct buyer leave the info text empty.
                eqSols.a_str_infoEquipo = String.Empty
            End If

            ' Binding runs after every eqSols property is set so the panel uses the final values.
            eqSols.s_enlazar()
        Else
            ' With no equipment selected (value 0 or less) the requesters panel is hidden and
            ' nothing else changes.
            eqSols.Visible = False
        End If
    End Sub

#End Region

End Class
End Namespace
