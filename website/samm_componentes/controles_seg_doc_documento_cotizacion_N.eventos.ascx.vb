' Handles the events of the new-quotation user control: it reacts to selections in the priority,
' equipment, branch, contact and currency lookups, keeps the filters of the client, branch,
' equipment and contact lookups in step with each other, and prefills the form from a source
' document or from URL values. The source document, client and equipment ids live in ViewState
' properties that Page_Init fills on the first request. Page_Load then registers the document
' scripts on every request and, on the first request only, builds the client-side priority
' strategy array, applies the commercial-user filters and runs s_controlesEdicion. Most selection
' handlers fill controls only for a new record (a_int_idRegistroSeleccionado = 0) whose form state
' is still inicial, so values already chosen on an existing quotation are not overwritten.
Imports samm_logica.Documento
Imports samm_web.web
Imports capadatos.samm_datos
Imports samm_logica.Aplicacion
Imports samm_logica.enu_preferencias
Imports website.samm_web
Imports System.Math


Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion_N
    Inherits website.samm_web.formularioASCX


#Region "Base"

    ''' <summary>
    ''' Sets the limit date to the start date plus the chosen priority's response hours. A start
    ''' date of 1900-01-01 or Date.MinValue counts as empty, and then the current time is used
    ''' instead, so a start of 10:00 with a 24-hour priority gives 10:00 the next day.
    ''' </summary>
    Protected Sub bus_prioridadDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_prioridadDocumento.seleccionar
        fec_fechaLimite_fh.FechaSeleccionada = f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, CDate(IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Date.MinValue, fec_fecha_fh.FechaSeleccionada, Now)))
    End Sub

    ''' <summary>
    ''' Loads the priority record for the current user and adds its a_int_tiempoRespuesta as hours,
    ''' so an 8-hour priority on a 09:00 start returns 17:00 the same day.
    ''' </summary>
    Private Function f_dat_fechaLimite(p_int_idPrioridad As Integer, p_dat_fecha As Date) As Date
        Dim prioridad As New capadatos.samm_datos.doc_prioridadDocumento(p_int_idPrioridad, web.f_int_usuarioActual)
        Return p_dat_fecha.AddHours(prioridad.a_int_tiempoRespuesta)
    End Function

    Protected Sub rbl_esAIU_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_esAIU.SelectedIndexChanged
        rbl_esAIUSeleccionar()
    End Sub

    ''' <summary>
    ''' Public so that code which sets rbl_esAIU directly can sync the rows. Only the value "0"
    ''' hides the six AIU percentage and value rows; every other value, including no selection,
    ''' shows them.
    ''' </summary>
    Public Sub rbl_esAIUSeleccionar()
        If rbl_esAIU.SelectedValue = "0" Then
            tr_porcentajeA.Visible = False
            tr_porcentajeI.Visible = False
            tr_porcentajeU.Visible = False
            tr_valorA.Visible = False
            tr_valorI.Visible = False
            tr_valorU.Visible = False
        Else
            tr_porcentajeA.Visible = True
            tr_porcentajeI.Visible = True
            tr_porcentajeU.Visible = True
            tr_valorA.Visible = True
            tr_valorI.Visible = True
            tr_valorU.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Fills from an equipment record. Branch and client are set only while their lookups are still
    ''' unset (-1), so a client or branch chosen earlier survives. The contact text and the provider
    ''' lookup are always overwritten, the provider with the value
    ''' samm_logica.Equipo.f_int_terceroServicio returns.
    ''' </summary>
    Public Sub s_llenarcontroles(p_obj As equ_equipo)
        With p_obj
            If bus_sucursal.ValorSeleccionado = -1 Then bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
            If bus_tercero_cliente.ValorSeleccionado = -1 Then bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            txt_contacto.Text = .a_str_nombreContacto
            bus_tercero_proveedor.ValorSeleccionado = samm_logica.Equipo.f_int_terceroServicio(p_obj)

        End With
    End Sub

    ''' <summary>
    ''' Overwrites contact name and email with the contact's values, even when those are empty.
    ''' </summary>
    Public Sub s_llenarcontroles(p_obj As ter_contacto)
        With p_obj
            txt_contacto.Text = .a_str_contacto
            txt_email.Text = .a_str_Email
        End With
    End Sub


    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        ' Passes True only for a new record, so editing an existing quotation never refills
        ' controls from the equipment.
        s_bus_equipo(Me.a_int_idRegistroSeleccionado = 0)

    End Sub
    Protected Sub busContactos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busContactos.seleccionar
        ' The contact lookup's value is a comma-separated string whose first part is the contact
        ' id, so "12,3" loads contact 12. Controls are filled only for a new record still in the
        ' inicial state.
        If busContactos.ValorSeleccionado <> "" Then
            If Me.a_int_idRegistroSeleccionado = 0 And Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial Then

                Dim contacto As ter_contacto = New ter_contacto(CInt(busContactos.ValorSeleccionado.Split(","c)(0)), -1)

                s_llenarcontroles(contacto)

            End If
        End If
    End Sub

    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        ' Same rule as the equipment handler: branch-driven filling happens only for a new record.
        s_bus_sucursal(Me.a_int_idRegistroSeleccionado = 0)
    End Sub

    ''' <summary>
    ''' Drives the equipment side panel eqSols, and when asked also the priority, contact and limit
    ''' date. With no equipment selected (0 or less) the panel is hidden and nothing else changes.
    ''' </summary>
    Public Sub s_bus_equipo(p_bol_llenarControles As Boolean)
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim _equ_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, -1)
            ' Filling needs both the caller's flag and the inicial form state. In every other case
            ' the priority lookup's equipment link is cleared to 0.
            If p_bol_llenarControles And Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(_equ_equipo)
                ' The limit date here comes from samm_logica.Documento.f_dat_fechaLimite, which
                ' also receives the equipment, not from this control's private f_dat_fechaLimite.
                ' It is recomputed only when a start date is set.
                If Me.fec_fecha_fh.FechaSeleccionada <> Date.MinValue Then
                    fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, New equ_equipo(bus_equipo.ValorSeleccionado, -1))
                End If

            Else
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If
            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = Me.a_int_idRegistroSeleccionado
            ' The info text is reset first, so text from a previous equipment selection never
            ' stays behind.
            eqSols.a_str_infoEquipo = ""

            ' For a loaded equipment (id not 0) whose state id is anything other than 1, the text
            ' starts with the state label and state name.
            If _equ_equipo.a_int_id_estadoEquipo <> 1 And _equ_equipo.a_int_id <> 0 Then
                With _equ_equipo
                    Dim estado As New equ_estadoEquipo(.a_int_id_estadoEquipo, -1)
                    eqSols.a_str_infoEquipo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "estado") & ": " & estado.a_str_estadoEquipo
                    ' A buyer line is appended, after a <br/>, only when a buyer is set (> 0) and
                    ' differs from the owning client.
                    If (.a_int_id_tercero_comprador <> .a_int_id_tercero And .a_int_id_tercero_comprador > 0) Then
                        eqSols.a_str_infoEquipo &= "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & New ter_tercero(_equ_equipo.a_int_id_tercero_comprador, web.f_int_usuarioActual).a_str_tercero
                    End If
                End With
            Else
                ' In the other case the same buyer line may stand alone, without a leading break;
                ' with no distinct buyer the text stays empty.
                If _equ_equipo.a_int_id_tercero_comprador <> _equ_equipo.a_int_id_tercero And _equ_equipo.a_int_id_tercero_comprador > 0 Then
                    eqSols.a_str_infoEquipo &= samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_detallealquiler_id_tercero") & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_tercero_comprador") & ": " & New ter_tercero(_equ_equipo.a_int_id_tercero_comprador, web.f_int_usuarioActual).a_str_tercero
                Else
                    eqSols.a_str_infoEquipo = String.Empty
                End If

            End If
            ' Bound only after every panel property has been set, so the panel renders the current
            ' equipment and document.
            eqSols.s_enlazar()
        Else
            eqSols.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Cascades a branch selection: it shows the blocked-branch label, narrows the equipment and
    ''' contact lookups, and may preselect a contact. Nothing happens when no branch is selected.
    ''' </summary>
    Public Sub s_bus_sucursal(p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)

            ' Any branch state id above 1 shows the blocked label followed by that state's name.
            If sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If

            ' With a client chosen, equipment is filtered by client and branch, so client 5 and
            ' branch 9 give "id_tercero=5 and id_sucursal=9" and the parameters
            ' "&ter=5&suc=9&sol=1". Without a client, only the branch filters, and the parameters
            ' take the branch's own client.
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado & " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                bus_equipo.a_str_filtroTemporal = "id_sucursal=" & bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_parametros = "&ter=" & sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If

            ' Rebinds equipment after its filter and parameters change so the list matches the new
            ' branch.
            bus_equipo.s_enlazar()

            ' For a new record this overwrites the client lookup with the branch's client.
            If p_bol_llenarControles And Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial Then s_llenarcontroles(sucursal)

            ' Reads the contacts linked to the branch. When none exist, the contact lookup keeps
            ' its previous filter and selection.
            Dim dttcontactos As DataTable = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", web.f_str_empresaActual("ter_contacto"))
            If dttcontactos.Rows.Count > 0 Then

                ' Builds the filter from the id_contacto column of those rows, placed inside an
                ' "id in (...)" list.
                busContactos.a_str_filtroTemporal = "id in (" & samm_logica.Miscelanea.f_str_campoToComas(dttcontactos, "id_contacto", ",") & ")"
                If Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial And Me.a_int_idRegistroSeleccionado = 0 Then
                    ' Only a new record in the inicial state gets the first linked contact
                    ' preselected.
                    busContactos.ValorSeleccionado = CStr(dttcontactos.Rows(0).Item("id_contacto"))
                End If
                busContactos.s_enlazar()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlike the equipment overload, this one always overwrites the client lookup. The
    ''' blocked-label rule is the same as in s_bus_sucursal.
    ''' </summary>
    Public Sub s_llenarcontroles(p_obj As ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            If .a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If

        End With


    End Sub


    ''' <summary>
    ''' Limits what a commercial user may pick, based on the general parameter CotClientesAsociados.
    ''' </summary>
    Private Sub inicializarControles_Comercial()
        Dim tercero As New samm_logica.Tercero
        Dim str_hijos As String = ""
        Dim param As String = samm_logica.Aplicacion.f_str_parametroGeneral("CotClientesAsociados", "documentos", web.f_str_empresaActual("gen_config"))

        ' The advisor lookup always starts limited to users whose position is commercial; the
        ' branch below may narrow it further.
        bus_usuario_asesor.a_str_filtros = "seg_cargo_esComercial=1"

        ' The restrictions apply only when the parameter is "1" and the current role is not 1.
        If param = "1" And Not web.f_str_rolActual = 1 Then

            If samm_logica.Tercero.f_bol_escomercial(web.f_int_usuarioActual, web.f_str_empresaActual("seg_usuario")) Then

                ' Commercial users who are also administrative keep unfiltered client, branch and
                ' equipment lookups and only get the advisor restriction below.
                If Not samm_logica.Tercero.f_bol_esAdministrativo(web.f_int_usuarioActual, web.f_str_empresaActual("seg_usuario")) Then
                    If samm_logica.Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual, "id") <> "" Then
                        bus_tercero_cliente.a_str_filtros = samm_logica.Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual, "id")
                        ' The branch filter puts the associated-client clause in parentheses and
                        ' then appends the text returned by f_str_filtroXSucursalesAsociadas.
                        bus_sucursal.a_str_filtros = "(" & samm_logica.Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual, "id_tercero") & ")" & samm_logica.Sucursal.f_str_filtroXSucursalesAsociadas(web.f_int_usuarioActual, web.f_str_empresaActual("ter_sucursal"))
                        bus_equipo.a_str_filtros = samm_logica.Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual, "id_tercero")
                    Else
                        ' With no associated clients, all three lookups are filtered to id=-1
                        ' rather than left unfiltered.
                        bus_tercero_cliente.a_str_filtros = "id=-1"
                        bus_sucursal.a_str_filtros = "id=-1"
                        bus_equipo.a_str_filtros = "id=-1"
                    End If
                End If


                ' The advisor list is narrowed to the user's commercial subordinates, or to the
                ' user alone when there are none.
                str_hijos = samm_logica.Tercero.f_str_filtroUsuariosHijos(web.f_int_usuarioActual, web.f_str_empresaActual("seg_usuario"), "HijosComerciales")

                If str_hijos <> "" Then
                    bus_usuario_asesor.a_str_filtros = "id in(" & str_hijos & ")"
                Else
                    bus_usuario_asesor.a_str_filtros = "id=" & web.f_int_usuarioActual
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' The close date is always shown for a new form. In the inicial or resultadoAsociado state it
    ''' is shown only when a real date is set (not 1900-01-01 or MinValue), and it is hidden in
    ''' every other case.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        ElseIf Me.fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And Me.fec_fechaCierre_ff.FechaSeleccionada <> Date.MinValue And (Me.a_enu_estadoFormulario = enu_estadoFormulario.inicial Or Me.a_enu_estadoFormulario = enu_estadoFormulario.resultadoAsociado) Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            lbl_fechaCierre_ff.Visible = False
            fec_fechaCierre_ff.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Gives the priority lookup the client ids of the start and limit date and time textboxes, so
    ''' its script can write the limit date into them.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        Me.bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        Me.bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        Me.bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        Me.bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' a_bol_postBack is True exactly when the lookup's inner drpListado dropdown is not
        ' visible.
        Me.bus_prioridadDocumento.a_bol_postBack = Not (CType(CType(bus_prioridadDocumento.FindControl("drpListado"), System.Web.UI.Control), System.Web.UI.WebControls.DropDownList)).Visible
    End Sub

    ''' <summary>
    ''' The edit and print links carry p_str_id in their query strings; the new link always opens
    ''' the generic new-quotation form.
    ''' </summary>
    Public Sub s_mostrarLinks(p_str_id As String)
        Me.lnk_nuevo.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=doc_documento_cotizacion"
        Me.lnk_editar.NavigateUrl = "../../forms/doc/doc_documento_cotizacion.aspx?id=" & p_str_id
        Me.lnk_imprimir.NavigateUrl = "../../forms/rep/rep_indicador.aspx?r=4&acep=1&t=doc_documento_cotizacion&key=rfi&id=" & p_str_id


        Me.lnk_nuevo.Visible = True
        Me.lnk_editar.Visible = True
        Me.lnk_imprimir.Visible = True
    End Sub

    ''' <summary>
    ''' Reads the user's default-subtype preference for the given document type. An empty
    ''' preference, or a type not listed, yields -1. A non-numeric preference makes Integer.Parse
    ''' throw.
    ''' </summary>
    Public Function f_int_subtipoPredeterminado(p_int_tipoDocumento As Integer) As Integer
        Dim id As String = "-1"
        Select Case p_int_tipoDocumento
            Case enu_doc_tiposDocumento.cotizacion
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_cotizacion_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_cotizacion_subtipoPredeterminado.ToString), "-1")
            Case enu_doc_tiposDocumento.cotizacioncc
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_cotizacioncc_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_cotizacioncc_subtipoPredeterminado.ToString), -1)
            Case enu_doc_tiposDocumento.pedidoventa
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_pedidoventa_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_pedidoventa_subtipoPredeterminado.ToString), "-1")
            Case enu_doc_tiposDocumento.oportunidadnegocio
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_oportunidadNegocio_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_oportunidadNegocio_subtipoPredeterminado.ToString), "-1")
            Case enu_doc_tiposDocumento.factura
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_factura_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_factura_subtipoPredeterminado.ToString), "-1")
            Case enu_doc_tiposDocumento.facturadecompras
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_facturadecompras_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_facturadecompras_subtipoPredeterminado.ToString), "-1")
            Case enu_doc_tiposDocumento.Email
                id = IIf(web.f_str_leerPreferencia(enu_preferencias.doc_email_subtipoPredeterminado.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.doc_email_subtipoPredeterminado.ToString), "-1")
        End Select
        Return Integer.Parse(id)
    End Function

    ''' <summary>
    ''' Publishes the quotation priorities to the browser as the array "estrategia". Each element is
    ''' "id|strategy", with the strategy JavaScript-string-encoded.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim estrategias As String = ""


        For Each row As DataRow In doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_doc_tiposDocumento.cotizacion, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual).Rows
            ' Every element is prefixed with a comma, so rows (3, X) and (5, Y) build
            ' ",'3|X','5|Y'"; the first comma is removed below, giving ['3|X','5|Y'].
            estrategias &= ",'" & row("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(row("estrategiaPrioridad"))) & "'"
        Next
        ' With no priority rows no script is registered at all.
        If estrategias <> "" Then
            estrategias = "[" & estrategias.Remove(0, 1) & "]"
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & estrategias & ";", True)
        End If

    End Sub


    ''' <summary>
    ''' Syncs the exchange-rate textbox with the selected currency and then asks the browser to show
    ''' it.
    ''' </summary>
    Protected Sub bus_moneda_valor_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim str = txt_cot_trm.Text
        Dim id_moneda As Integer = bus_moneda.ValorSeleccionado
        Dim obj_moneda As New capadatos.samm_datos.gen_moneda(id_moneda, samm_web.web.f_int_usuarioActual)


        ' An empty textbox is treated as "0".
        If str = "" Then str = "0"

        Dim dbl_trm As Double
        ' Text that is not numeric, or not equal to the currency's rate, is replaced by the rate.
        ' For example, "3900" against a rate of 4000 becomes "4000", so afterwards the textbox
        ' always holds the rate.
        If str = "" OrElse str = "null" OrElse Not Double.TryParse(str, dbl_trm) OrElse obj_moneda.a_dbl_cambio <> dbl_trm Then
            txt_cot_trm.Text = Convert.ToDouble(obj_moneda.a_dbl_cambio).ToString
        End If

        ' Registered through ScriptManager, so TRMmostrarN runs after partial (UpdatePanel)
        ' postbacks as well as full ones.
        System.Web.UI.ScriptManager.RegisterStartupScript(
                    Me.Page, Me.GetType(),
                    "TRMmostrarN",
                    "TRMmostrarN();",
                    True)
    End Sub


#End Region


#Region "Eventos de la pagina"
    ''' <summary>
    ''' Documento origen de la cotizacion ("src"); se guarda en el ViewState y vale 0 sin origen.
    ''' </summary>
    Public Property a_int_idDocumentoGen As Integer
        Get
            Return ViewState("a_int_idDocumentoGen")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumentoGen") = value
        End Set
    End Property

    ''' <summary>
    ''' Cliente recibido por la URL ("id_tercero" o el dueño de "id_equipo"); 0 sin cliente.
    ''' </summary>
    Public Property a_int_idTercero As Integer
        Get
            Return ViewState("a_int_idTercero")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idTercero") = value
        End Set
    End Property

    ''' <summary>
    ''' Equipo recibido por la URL ("id_equipo"); 0 sin equipo.
    ''' </summary>
    Public Property a_int_idEquipo As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Los parametros de la URL se leen en Init, antes de que Load prepare el formulario.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Reading the URL only on the first request stops postbacks from resetting the ViewState
        ' ids.
        If Not IsPostBack Then
            s_parametrosURL()
        End If
    End Sub

    ''' <summary>
    ''' Registra los scripts de documentos en cada carga (cada envío recarga entera la ventana formNuevo) y en la primera
    ''' prepara el formulario de creacion.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The application version goes into the script URL's query string, so the URL changes
        ' whenever the version does.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version)
        If Not IsPostBack Then
            s_estrategiaDocumento()
            inicializarControles_Comercial()
            s_controlesEdicion()
        End If
        ' Runs on every request, postbacks included.
        ScriptManager.RegisterStartupScript(Page, Me.GetType(), "TRMmostrar", "TRMmostrar();", True)
    End Sub

    ''' <summary>
    ''' Adds or removes the field help tooltips as the checkbox changes.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Precarga"
    ''' <summary>
    ''' Precarga la cotizacion nueva desde el documento origen ("src"): equipo, cliente, sucursal y
    ''' contacto, la prioridad con el mismo codigo y los subtipos que permite el flujo.
    ''' </summary>
    Public Sub s_precargarInfo()
        ' Copies equipment and contact data according to the source document's type. Only a
        ' request (solicitud) also copies the phone, and other types copy nothing in this step.
        Dim a_doc_doc As New doc_documento(a_int_idDocumentoGen, web.f_int_usuarioActual)
        Select Case a_doc_doc.a_int_id_tipodocumento
            Case samm_logica.enu_tipoDocumento.solicitud
                Dim a_doc_ss As New doc_documento_solicitud(a_doc_doc.a_int_id, web.f_int_usuarioActual)
                bus_equipo.ValorSeleccionado = a_doc_ss.a_int_id_equipo
                ' Source values override the textboxes only when they are non-empty; empty ones
                ' keep the current text.
                txt_contacto.Text = IIf(a_doc_ss.a_str_solicitante <> "", a_doc_ss.a_str_solicitante, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_ss.a_str_cargo <> "", a_doc_ss.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_ss.a_str_email <> "", a_doc_ss.a_str_email, txt_email.Text)
                txt_telefono.Text = IIf(a_doc_ss.a_str_telefono <> "", a_doc_ss.a_str_telefono, txt_telefono.Text)
            Case samm_logica.enu_tipoDocumento.OrdenTrabajo
                Dim a_doc_ot As New doc_documento_ot(a_doc_doc.a_int_id, web.f_int_usuarioActual)
                bus_equipo.ValorSeleccionado = a_doc_ot.a_int_id_equipo
                txt_contacto.Text = IIf(a_doc_ot.a_str_contacto <> "", a_doc_ot.a_str_contacto, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_ot.a_str_cargo <> "", a_doc_ot.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_ot.a_str_email <> "", a_doc_ot.a_str_email, txt_email.Text)
            Case samm_logica.enu_tipoDocumento.Cotizacion
                Dim a_doc_cot As New doc_documento_cotizacion(a_doc_doc.a_int_id, web.f_int_usuarioActual)
                bus_equipo.ValorSeleccionado = a_doc_cot.a_int_id_equipo
                txt_contacto.Text = IIf(a_doc_cot.a_str_contacto <> "", a_doc_cot.a_str_contacto, txt_contacto.Text)
                txt_cargo.Text = IIf(a_doc_cot.a_str_cargo <> "", a_doc_cot.a_str_cargo, txt_cargo.Text)
                txt_email.Text = IIf(a_doc_cot.a_str_email <> "", a_doc_cot.a_str_email, txt_email.Text)
        End Select
        ' El cliente y el equipo se procesan con los datos ya elegidos, sin llenar de nuevo el formulario
        If bus_tercero_cliente.ValorSeleccionado > 0 Then s_bus_tercero(False)
        If bus_equipo.ValorSeleccionado > 0 Then
            ' Called with False, so the equipment panel updates without resetting the priority or
            ' refilling the contact and limit date.
            s_bus_equipo(False)
            bus_equipo.s_enlazar()
        End If
        ' La prioridad se busca por su codigo entre las de cotizacion
        Dim a_dt_prioridadOrigen As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & Replace(New doc_prioridadDocumento(a_doc_doc.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo, "'", "''") & "' and id_tipodocumento=" & CInt(samm_logica.enu_tipoDocumento.Cotizacion), "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))
        If a_dt_prioridadOrigen.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = a_dt_prioridadOrigen.Rows(0).Item("id")
            ' Calls the handler directly with no sender, which recomputes the limit date from the
            ' matched priority.
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If
        ' Con un solo destino en el flujo se preselecciona; con varios se limita la busqueda a ellos
        Dim a_dt_stDoc_destino As DataTable = doc_flujoDocumento.f_dttdoc_flujoDocumentos("doc_subtipodocumento_destino_id_tipodocumento=" & CInt(samm_logica.enu_tipoDocumento.Cotizacion) & " AND id_subtipoDocumento_origen=" & a_doc_doc.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & a_doc_doc.a_int_id_estadoTipoDocumento, "", "id_subtipodocumento_destino as id_destino", web.f_str_empresaActual("doc_flujodocumento"))
        If a_dt_stDoc_destino.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id in (" & samm_logica.Miscelanea.f_str_campoToComas(a_dt_stDoc_destino, "id_destino", ",") & ")"
            If a_dt_stDoc_destino.Rows.Count = 1 Then
                bus_subtipoDocumento.ValorSeleccionado = a_dt_stDoc_destino.Rows(0).Item("id_destino")
            ElseIf Request.QueryString("st") <> "" Then
                bus_subtipoDocumento.ValorSeleccionado = Request.QueryString("st")
            End If
        Else
            ' With no flow rows, the subtype filter is left as it was and the user's default
            ' quotation subtype is preselected.
            bus_subtipoDocumento.ValorSeleccionado = f_int_subtipoPredeterminado(samm_logica.enu_tipoDocumento.Cotizacion)
        End If
    End Sub

    ''' <summary>
    ''' Precarga el cliente y el equipo recibidos por la URL ("id_tercero", "id_equipo") y llena
    ''' con ellos los controles de la cotizacion nueva.
    ''' </summary>
    Public Sub s_precargarInfoFormN()
        ' The client is processed before the equipment. Equipment filling then leaves the client
        ' and branch as they are, because it sets them only while unset, so the URL client wins.
        If a_int_idTercero > 0 Then
            bus_tercero_cliente.ValorSeleccionado = a_int_idTercero
            s_bus_tercero(True)
            bus_tercero_cliente.s_enlazar()
        End If
        If a_int_idEquipo > 0 Then
            bus_equipo.ValorSeleccionado = a_int_idEquipo
            s_bus_equipo(True)
            bus_equipo.s_enlazar()
        End If
        ' The branch lookup is bound at the end even when neither URL value was given.
        bus_sucursal.s_enlazar()
    End Sub
#End Region
End Class
End Namespace
