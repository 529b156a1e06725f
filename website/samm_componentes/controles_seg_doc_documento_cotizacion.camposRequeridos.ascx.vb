' Drives the quotation document form: it configures the search controls for client, branch,
' equipment, contact and advisor, marks fields as required, shows or hides the closing date, and
' refreshes the exchange rate from the chosen currency. Selecting a branch in s_bus_sucursal sets
' the filter strings and URL parameters of bus_equipo and busContactos, then binds them, so those
' filters must be set before the binding calls. inicializarControles_Comercial narrows the same
' searches by the current user's role and associated clients. camposRequeridosObligatoriosCoti
' reads a per-column configuration table and switches each label's CSS class and its validator or
' obligatory flag together. All methods share the form's controls and its a_enu_estadoFormulario
' state.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_cotizacion
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Currency search, its label and the exchange-rate text box; camposRequeridosObligatoriosCoti
    ''' toggles whether they are required, and bus_moneda_valor_Click reads and rewrites them.
    ''' </summary>
    Protected WithEvents lbl_id_moneda As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_moneda As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents txt_cot_trm As Global.System.Web.UI.WebControls.TextBox

    ''' <summary>
    ''' Reacts to a branch selection: it flags blocked branches, filters equipment and contacts by
    ''' client and branch, and then binds both searches. When no branch is chosen, contacts fall
    ''' back to a client-only filter. p_bol_llenarControles lets the caller also copy the branch's
    ''' client into the client search.
    ''' </summary>
    Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
        If Me.bus_sucursal.ValorSeleccionado > 0 Then
            ' Loads the selected branch; its client id and state are used below for the blocked
            ' label and for the equipment and contact parameters.
            Dim sucursal As New ter_sucursal(Me.bus_sucursal.ValorSeleccionado, -1)
            ' A state id above 1 counts as blocked, and the label shows the resource text followed
            ' by that state's name; otherwise the label is hidden.
            If sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") + New ter_estadoTercero(sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            ' With a client chosen, equipment is filtered by both client and branch. For example,
            ' client 12 and branch 7 give "id_tercero=12 and id_sucursal=7" and the parameters
            ' "&ter=12&suc=7&sol=1".
            If Me.bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado & " and id_sucursal=" & Me.bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_filtros = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado & " and id_sucursal=" & Me.bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & Me.bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & Me.bus_sucursal.ValorSeleccionado
            Else
                ' Without a client, equipment is filtered by branch only, but the URL parameters
                ' still carry a client id, taken from the branch's own tercero.
                bus_equipo.a_str_filtroTemporal = "id_sucursal=" & Me.bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_filtros = "id_sucursal=" & Me.bus_sucursal.ValorSeleccionado
                bus_equipo.a_str_parametros = "&ter=" & sucursal.a_int_id_tercero & "&suc=" & Me.bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & sucursal.a_int_id_tercero & "&suc=" & Me.bus_sucursal.ValorSeleccionado
            End If
            ' Rebinding is needed so the equipment list uses the filters just set.
            bus_equipo.s_enlazar()
            ' The client field is copied from the branch only when the caller asks for it and the
            ' form state is 0.
            If p_bol_llenarControles And Me.a_enu_estadoFormulario = 0 Then
                Me.s_llenarcontroles(sucursal)
            End If
            ' Reads the branch's active contact links, returning only id_contacto, to restrict the
            ' contact search to those contacts.
            Dim dtbContactosSucursal As DataTable = ter_contacto_sucursal.f_dttter_contacto_sucursales("active=1 and id_sucursal=" & Me.bus_sucursal.ValorSeleccionado, "", "id_contacto", web.f_str_empresaActual("ter_contacto"))
            If dtbContactosSucursal.Rows.Count > 0 Then
                ' Builds an "id in (...)" temporary filter from the id_contacto column. If the
                ' branch has no active contacts, the earlier contact filter is left unchanged.
                busContactos.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(dtbContactosSucursal, "id_contacto", ",") & ") "
                ' The first contact is preselected only when the form state is 0 and no record is
                ' selected, so an existing record's contact is not overwritten.
                If Me.a_enu_estadoFormulario = 0 And Me.a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = dtbContactosSucursal.Rows(0)("id_contacto")
                End If
            End If

        Else
            ' With no branch, contacts are filtered by client id alone; if no client is chosen
            ' either, the filter becomes "id_tercero=0".
            s_filtroContacto("id_tercero=" & bus_tercero_cliente.ValorSeleccionado)
        End If
        ' Binds the contact search whichever branch of the If ran, so it always reflects the
        ' latest filter.
        busContactos.s_enlazar()
    End Sub
    ''' <summary>
    ''' Copies the branch's client into the client search and updates the blocked-branch label using
    ''' the same rule as s_bus_sucursal: a state id above 1 means blocked.
    ''' </summary>
    Sub s_llenarcontroles(ByVal p_obj As ter_sucursal)
        Dim l_obj As ter_sucursal

        l_obj = p_obj

        bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero

        If l_obj.a_int_id_estadoTercero > 1 Then
            lbl_sucursalBloqueado.Visible = True
            lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") + New ter_estadoTercero(l_obj.a_int_id_estadoTercero, -1).a_str_estadoTercero
        Else
            lbl_sucursalBloqueado.Visible = False
        End If
        l_obj = Nothing
    End Sub

    ''' <summary>
    ''' Inicializa los controles
    ''' </summary>
    Private Sub inicializarControles_Comercial()
        Dim l_cls_tercero As New Tercero
        Dim filtroUsuariosHijos As String = ""
        Dim parametroCliennetesAsociados As String = Aplicacion.f_str_parametroGeneral("CotClientesAsociados", "documentos", web.f_str_empresaActual("gen_config"))

        Me.bus_usuario_asesor.a_str_filtros = "seg_cargo_esComercial=1 and habilitado=1 "
        Me.bus_tercero_cliente.a_str_filtros = ""

        ' Only commercial users enter here. Administrative commercial users keep the unfiltered
        ' client, branch and equipment searches, but still get the advisor restriction below.
        If parametroCliennetesAsociados = "1" And web.f_str_rolActual() <> 1 Then
            If Tercero.f_bol_escomercial(web.f_int_usuarioActual(), web.f_str_empresaActual("seg_usuario")) Then
                If Not Tercero.f_bol_esAdministrativo(web.f_int_usuarioActual(), web.f_str_empresaActual("seg_usuario")) Then

                    ' The associated-clients filter is built on "id" for clients and on
                    ' "id_tercero" for branches and equipment, so each search filters on its own
                    ' client column.
                    If Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual(), "id") <> "" Then

                        Me.bus_tercero_cliente.a_str_filtros = "(" + Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual(), "id") + ")"

                        ' Combines the associated-client condition, the associated-branch
                        ' condition and this form's branch filter on "id"; equipment uses the
                        ' branch filter on "id_sucursal" instead.
                        Me.bus_sucursal.a_str_filtros = "(" + Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual(), "id_tercero") + ")" & Sucursal.f_str_filtroXSucursalesAsociadas(web.f_int_usuarioActual(), web.f_str_empresaActual("ter_sucursal")) + " and " & Me.f_str_filtroSucursal("id")
                        Me.bus_equipo.a_str_filtros = Tercero.f_str_filtroXClientesAsociados1(web.f_int_usuarioActual(), "id_tercero") & " and " & Me.f_str_filtroSucursal("id_sucursal")
                    Else
                        ' A user with no associated clients gets "id=-1" on all three searches
                        ' instead of an empty filter, which would leave them unrestricted.
                        Me.bus_tercero_cliente.a_str_filtros = "id=-1"
                        Me.bus_sucursal.a_str_filtros = "id=-1"
                        Me.bus_equipo.a_str_filtros = "id=-1"

                    End If

                End If

                ' An advisor can pick among their commercial subordinates. With no subordinates,
                ' the list is limited to the user themself, and in both cases to enabled users
                ' only.
                filtroUsuariosHijos = Tercero.f_str_filtroUsuariosHijos(web.f_int_usuarioActual(), web.f_str_empresaActual("seg_usuario"), "HijosComerciales")
                If filtroUsuariosHijos <> "" Then
                    Me.bus_usuario_asesor.a_str_filtros = "id in(" + filtroUsuariosHijos + ") and habilitado=1"
                Else
                    Me.bus_usuario_asesor.a_str_filtros = "id=" & web.f_int_usuarioActual() & " and habilitado=1"
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Decides whether the closing-date field is shown. It is always shown while adding. While
    ''' editing or consulting, it is shown only when a real date is stored, and it is hidden in
    ''' every other state.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        Dim dttFechaActual As DateTime

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Adicionando Then
            Me.lbl_fechaCierre_ff.Visible = True
            Me.fec_fechaCierre_ff.Visible = True
        Else
            ' A stored 01/01/1900 and DateTime.MinValue are both treated as no date; for example,
            ' a record saved with 01/01/1900 hides the field when consulted.
            If Me.fec_fechaCierre_ff.FechaSeleccionada = "01/01/1900" Or Me.fec_fechaCierre_ff.FechaSeleccionada = DateTime.MinValue Then
                dttFechaActual = Date.MinValue
            Else
                dttFechaActual = Me.fec_fechaCierre_ff.FechaSeleccionada
            End If
            If dttFechaActual <> Date.MinValue _
                And (Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editando _
                        Or Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consultando) Then
                Me.lbl_fechaCierre_ff.Visible = True
                Me.fec_fechaCierre_ff.Visible = True
            Else
                Me.lbl_fechaCierre_ff.Visible = False
                Me.fec_fechaCierre_ff.Visible = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Gives the priority search the client-side IDs of the date and time boxes for the document
    ''' date and the deadline, so it can write a calculated deadline into the page.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora

        ' Postback on the priority control is enabled only when its inner drpListado control is
        ' not visible.
        bus_prioridadDocumento.a_bol_postBack = Not (Me.bus_prioridadDocumento.FindControl("drpListado")).Visible

    End Sub

    ''' <summary>
    ''' Emits a JavaScript array "estrategia" that pairs each priority id with its strategy name,
    ''' for the priorities of document type 4.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim dtt_estrategiaDocumento As DataTable
        Dim str_estrategiaDocumentoArray As String = ""

        ' The subquery resolves each priority's id_estrategiaPrioridad to its strategy name, so
        ' one query yields both id and name.
        dtt_estrategiaDocumento = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & 4, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual())
        For Each row As DataRow In dtt_estrategiaDocumento.Rows()
            ' Each entry is "id|name" in single quotes, with the name JavaScript-encoded so quotes
            ' in it cannot break the literal.
            str_estrategiaDocumentoArray += ",'" & row("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(row("estrategiaPrioridad"))) & "'"
        Next
        If str_estrategiaDocumentoArray <> "" Then
            ' Drops the leading comma and wraps the list in brackets. For example, ",'3|A','5|B'"
            ' becomes "['3|A','5|B']". When there are no rows, no script is registered.
            str_estrategiaDocumentoArray = "[" + str_estrategiaDocumentoArray.Remove(0, 1) + "]"
            Me.Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " + str_estrategiaDocumentoArray + ";", True)
        End If
    End Sub
    ''' <summary>
    ''' Sets busContactos' temporary filter and binds it. An empty argument builds a default filter
    ''' for the authenticated third party; any other string is used as given.
    ''' </summary>
    Private Sub s_filtroContacto(Optional ByVal p_str_filtro As String = "")
        If p_str_filtro = "" Then
            Dim id_tercero As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
            ' SQL evaluates AND before OR, so the filter reads: (client-or-provider profile, or no
            ' user, and this third party) OR (profile other than 3 with a user, and this third
            ' party). Both alternatives stay limited to the same id_tercero.
            busContactos.a_str_filtroTemporal = "((" & _
                "seg_usuario_id_perfil in (select id from [seg_perfil] where paraCliente=1 or paraProveedor=1)" & _
                "or id_usuario=0) and id_tercero=" & id_tercero _
                & ") OR (seg_usuario_id_perfil<>3 and id_usuario>0) and id_tercero=" & id_tercero
        Else
            busContactos.a_str_filtroTemporal = p_str_filtro
        End If
        busContactos.s_enlazar()
    End Sub
    ''' <summary>
    ''' Reads the required-field configuration for quotations and, for each listed column, switches
    ''' the label between "lblobligatorio" and "lbl" and turns its validator or obligatory flag on
    ''' or off to match. Every queried column name must have at least one row in the table, or
    ''' Rows(0) raises an exception.
    ''' </summary>
    Public Sub camposRequeridosObligatoriosCoti()
        Dim dt_requeridos As DataTable = camposRequeridosCoti.f_dtt_document(2)

        ' Each check filters the configuration rows by the value in "columna" and uses only the
        ' first match's "requerido" flag.
        If New System.Data.DataView(dt_requeridos, "columna = 'id_subtipoDocumento'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_subtipoDocumento.CssClass = "lblobligatorio"
            bus_subtipoDocumento.a_bln_obligatorio = True
        Else
            lbl_id_subtipoDocumento.CssClass = "lbl"
            bus_subtipoDocumento.a_bln_obligatorio = False
        End If

        ' The telefono entry is evaluated here and again further down; the later block sets the
        ' same label again and also sets rfv_telefono.
        If New System.Data.DataView(dt_requeridos, "columna = 'telefono'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_telefono.CssClass = "lblobligatorio"
            rfv_version.Enabled = True
        Else
            lbl_telefono.CssClass = "lbl"
            rfv_version.Enabled = False
        End If


        If New System.Data.DataView(dt_requeridos, "columna = 'version'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_version.CssClass = "lblobligatorio"
            rfv_version.Enabled = True
        Else
            lbl_version.CssClass = "lbl"
            rfv_version.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'fecha_fh'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fecha_fh.CssClass = "lblobligatorio"
            fec_fecha_fh.a_bln_obligatorio = True
        Else
            lbl_fecha_fh.CssClass = "lbl"
            fec_fecha_fh.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'fechaLimite_fh'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If


        If New System.Data.DataView(dt_requeridos, "columna = 'id_prioridadDocumento'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_prioridadDocumento.CssClass = "lblobligatorio"
            bus_prioridadDocumento.a_bln_obligatorio = True
        Else
            lbl_id_prioridadDocumento.CssClass = "lbl"
            bus_prioridadDocumento.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'id_usuario_asignado'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_usuarioAsignado.CssClass = "lblobligatorio"
            bus_usuarioAsignado.a_bln_obligatorio = True
        Else
            lbl_usuarioAsignado.CssClass = "lbl"
            bus_usuarioAsignado.a_bln_obligatorio = False
        End If

        ' fechaLimite_fh is checked a second time with the same outcome, so the result matches the
        ' earlier block.
        If New System.Data.DataView(dt_requeridos, "columna = 'fechaLimite_fh'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_fechaLimite_fh.CssClass = "lblobligatorio"
            fec_fechaLimite_fh.a_bln_obligatorio = True
        Else
            lbl_fechaLimite_fh.CssClass = "lbl"
            fec_fechaLimite_fh.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'id_tercero_cliente'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_tercero_cliente.CssClass = "lblobligatorio"
            bus_tercero_cliente.a_bln_obligatorio = True
        Else
            lbl_id_tercero_cliente.CssClass = "lbl"
            bus_tercero_cliente.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'id_sucursal'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_sucursal.CssClass = "lblobligatorio"
            bus_sucursal.a_bln_obligatorio = True
        Else
            lbl_id_sucursal.CssClass = "lbl"
            bus_sucursal.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'id_equipo'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_equipo.CssClass = "lblobligatorio"
            bus_equipo.a_bln_obligatorio = True
        Else
            lbl_id_equipo.CssClass = "lbl"
            bus_equipo.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'id_usuario_asesor'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_usuario_asesor.CssClass = "lblobligatorio"
            bus_usuario_asesor.a_bln_obligatorio = True
        Else
            lbl_id_usuario_asesor.CssClass = "lbl"
            bus_usuario_asesor.a_bln_obligatorio = False
        End If

        ' The column name here is written "documento.cotizacion", with a dot, and must match the
        ' configuration table exactly.
        If New System.Data.DataView(dt_requeridos, "columna = 'documento.cotizacion'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_documento_cotizacion.CssClass = "lblobligatorio"
            rfv_documento_cotizacion.Enabled = True
        Else
            lbl_documento_cotizacion.CssClass = "lbl"
            rfv_documento_cotizacion.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'contacto'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_contacto.CssClass = "lblobligatorio"
            rfv_contacto.Enabled = True
        Else
            lbl_contacto.CssClass = "lbl"
            rfv_contacto.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'cargo'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_cargo.CssClass = "lblobligatorio"
            rfv_cargo.Enabled = True
        Else
            lbl_cargo.CssClass = "lbl"
            rfv_cargo.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'email'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_email.CssClass = "lblobligatorio"
            rfv_email.Enabled = True
        Else
            lbl_email.CssClass = "lbl"
            rfv_email.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'telefono'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_telefono.CssClass = "lblobligatorio"
            rfv_telefono.Enabled = True
        Else
            lbl_telefono.CssClass = "lbl"
            rfv_telefono.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'validez'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_validez.CssClass = "lblobligatorio"
            rfv_validez.Enabled = True
        Else
            lbl_validez.CssClass = "lbl"
            rfv_validez.Enabled = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'encabezado'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_encabezado.CssClass = "lblobligatorio"
            txt_encabezado.a_bln_obligatorio = True
        Else
            lbl_encabezado.CssClass = "lbl"
            txt_encabezado.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'condiciones'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_condiciones.CssClass = "lblobligatorio"
            txt_condiciones.a_bln_obligatorio = True
        Else
            lbl_condiciones.CssClass = "lbl"
            txt_condiciones.a_bln_obligatorio = False
        End If

        If New System.Data.DataView(dt_requeridos, "columna = 'notas'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_notas.CssClass = "lblobligatorio"
            txt_notas.a_bln_obligatorio = True
        Else
            lbl_notas.CssClass = "lbl"
            txt_notas.a_bln_obligatorio = False
        End If

        ' For documento_codigo, the validator's Visible property is set, where the other blocks
        ' set Enabled.
        If New System.Data.DataView(dt_requeridos, "columna = 'documento_codigo'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_documento_codigo.CssClass = "lblobligatorio"
            rfv_documento_codigo.Visible = True
        Else
            lbl_documento_codigo.CssClass = "lbl"
            rfv_documento_codigo.Visible = False
        End If


        If New System.Data.DataView(dt_requeridos, "columna = 'esAIU'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_esAIU.CssClass = "lblobligatorio"
            rfv_esAIU.Enabled = True
        Else
            lbl_esAIU.CssClass = "lbl"
            rfv_esAIU.Enabled = False
        End If
        ' The currency field uses the same rule; bus_moneda is declared in this class together
        ' with its label.
        If New System.Data.DataView(dt_requeridos, "columna = 'id_moneda'", "", System.Data.DataViewRowState.CurrentRows).ToTable.Rows(0).Item("requerido") = True Then
            lbl_id_moneda.CssClass = "lblobligatorio"
            bus_moneda.a_bln_obligatorio = True
        Else
            lbl_id_moneda.CssClass = "lbl"
            bus_moneda.a_bln_obligatorio = False
        End If
    End Sub

    ''' <summary>
    ''' When the currency button is clicked, the exchange-rate box is reset to the selected
    ''' currency's rate if it is blank, not a number, or different from that rate. A matching number
    ''' is left as typed.
    ''' </summary>
    Protected Sub bus_moneda_valor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_moneda_valor.Click
        Dim dbl_cot_trm As String
        Dim id_moneda As Integer
        Dim l_obj_monedaActualizar As gen_moneda
        dbl_cot_trm = txt_cot_trm.Text
        id_moneda = bus_moneda.ValorSeleccionado
        ' Loads the selected currency to get its current rate, a_dbl_cambio.
        l_obj_monedaActualizar = New gen_moneda(id_moneda, web.f_int_usuarioActual())
        ' A blank box becomes "0", so it parses as 0 and is then replaced by any non-zero currency
        ' rate.
        If dbl_cot_trm = "" Then
            dbl_cot_trm = "0"
        End If
        Dim l_dbl_trm As Double
        ' Example: with a currency rate of 4000, a box holding "" or "abc" becomes "4000", while
        ' "4000" is kept unchanged.
        If dbl_cot_trm = "" OrElse dbl_cot_trm = "null" OrElse Not Double.TryParse(dbl_cot_trm, l_dbl_trm) OrElse Not (l_obj_monedaActualizar.a_dbl_cambio = l_dbl_trm) Then
            txt_cot_trm.Text = Convert.ToDouble(l_obj_monedaActualizar.a_dbl_cambio).ToString()
        End If
    End Sub

End Class
End Namespace
