' Lets a user move the equipment of a work order (OT) to another branch, or install equipment on
' it, from a popup with two panels. s_establecerParametro takes the OT id and calls
' s_mostrarControles, which reads the OT's trace history and chooses a panel: the move panel
' (pnlCrear) when the OT has equipment, the installation panel (pnl_instalar) when it has none.
' Both panels are locked once their step is recorded. The accept buttons load a fresh OT and call
' s_crearTraslado or s_registrarInstalacion. These read the equipment and rental ids kept in
' ViewState by the display methods, then call s_mostrarControles again to redraw. On a rental,
' moving into a rental branch marks the rental detail returned, and moving elsewhere marks it
' dispatched.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_componentes
Partial Class controles_doc_pop_moverEquipo
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; before any set the getter yields 0. The display
    ''' methods and bus_equipoInstalacion_seleccionar set it, and s_crearTraslado and
    ''' s_registrarInstalacion read it, so a click handler acts on the equipment shown when the page
    ''' was last drawn.
    ''' </summary>
    Public Property a_int_idEquipo As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Only s_enlazarDatosAlquiler sets this, and only when the OT's equipment has an open rental
    ''' detail on the OT's document; while it stays 0, s_crearTraslado takes the plain move path
    ''' instead of the rental path.
    ''' </summary>
    Public Property a_int_idAlquiler As Integer
        Get
            Return ViewState("a_int_idAlquiler")
        End Get
        Set(value As Integer)
            ViewState("a_int_idAlquiler") = value
        End Set
    End Property

    ''' <summary>
    ''' Receives the OT id as text. The panels are only built for a positive id, so a zero or
    ''' negative id leaves the controls as they were.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = p_str
        If (a_int_idRegistro > 0) Then
            s_mostrarControles()
        End If
    End Sub

    Private Sub s_mostrarControles()
        ' Each call reloads the OT and its trace rows, so the method can be called again after a
        ' save to redraw both panels from the stored data.
        Dim lobj_ot As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)
        Dim ldtt_trazas As DataTable = OT.f_dtt_trasladosOT(lobj_ot)
        Dim ldtv_trazas As New DataView(ldtt_trazas)

        If lobj_ot.a_int_id_equipo > 0 Then
            ' The filter applies only to the view that feeds the grid, so the grid lists only move
            ' rows while ldtt_trazas keeps every trace type for the checks below.
            ldtv_trazas.RowFilter = "id_tipoTrazabilidad= '" & enu_tipoTrazabilidadOT.Traslado & "'"
            btiImprimir.Visible = True

            'Pregunta que tipo de componentes debe mostrar :
            If ldtt_trazas.Rows.Count > 0 Then
                ' Example: OT in branch 4 gives "id_sucursal= '4' AND id_tipoTrazabilidad= '...'"
                ' with the installation type; a match means an installation into the OT's own
                ' branch is already recorded.
                Dim lstr_filtro As String = "id_sucursal= '" & lobj_ot.a_int_id_sucursal & _
                                            "' AND id_tipoTrazabilidad= '" & enu_tipoTrazabilidadOT.Instalacion & "'"

                ' Select runs on the unfiltered table, so installation rows are found even though
                ' the grid view hides them.
                If ldtt_trazas.Select(lstr_filtro).Length > 0 Then 'Si  ya esta instalado el componente 
                    ' Shows the installation panel, fills it from the first trace row and then
                    ' locks it; binding must come after showing, because showing resets the
                    ' horometer and date fields.
                    s_mostrarPnlRegistrarInstalacion()
                    s_enlazarPnlRegistrarInstalacion(lobj_ot, ldtt_trazas)
                    s_bloquearControlesInstalacion()

                Else 'si no esta instalado el componente 
                    ' Same order for the move panel: show it (which also loads the rental data),
                    ' overwrite the fields from the first trace row, then lock it because a trace
                    ' exists.
                    s_mostrarPnlMoverEquipos(lobj_ot)
                    s_enlazarPnlMoverEquipos(lobj_ot, ldtt_trazas)
                    s_bloquearControlesMoverEquipos()
                End If
                With grvTraslados
                    .DataSource = ldtv_trazas
                    .DataBind()
                End With

            Else
                ' No traces yet, so the move panel stays editable and there is nothing to print.
                btiImprimir.Visible = False
                s_mostrarPnlMoverEquipos(lobj_ot)
            End If

        Else
            ' With no equipment on the OT, only the installation panel is offered.
            btiImprimir.Visible = False
            'Si no tiene equipo instalado debe hacer la instalacion de uno, y no puede ser en la misma sucursal
            s_mostrarPnlRegistrarInstalacion()
        End If

        ' Printing stays disabled until a grid row is selected; s_activarImprimir then enables it
        ' according to the role's permission.
        btiImprimir.Enabled = False

    End Sub

    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        ' Narrows the branch picker to the chosen third party. When called with Nothing arguments
        ' from s_enlazarDatosAlquiler, it uses the value that was just set in code.
        If bus_tercero.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtros = "id_tercero=" & bus_tercero.ValorSeleccionado
            bus_sucursal.s_enlazar()

        End If
    End Sub


    'aqui se realiza el traslado del despacho para equipos que tienen horometro ,los de alquiler 
    Public Sub s_crearTraslado(ByVal p_ot As doc_documento_ot)
        ' Collects the outcome as text; an empty string means success. Any message stops the save
        ' and is shown in lbl_mensaje at the end.
        Dim lstr_resultado As String = ""
        Dim ldtt_equiposTraslado As DataTable
        Dim ldtt_equiposInsertados As DataTable
        Dim ldtt_Componentes As DataTable

        Dim lstr_ids As String = ""
        ' One-row table of equipment id, reading and date, filled only when a rental is moved to a
        ' branch that is not for rental, to validate the reading against the rental.
        Dim ldtt_horometro As New DataTable
        ldtt_horometro.Columns.Add("id_equipo")
        ldtt_horometro.Columns.Add("horometro")
        ldtt_horometro.Columns.Add("ultimaLectura")


        ' Refuses a move to the branch the OT's equipment already has. Example: equipment in
        ' branch 7 and destination 7 gives the "equipoMismaSucursalOT" message; destination 9
        ' gives "" and the move goes on.
        lstr_resultado = IIf(New equ_equipo(p_ot.a_int_id_equipo, -1).a_int_id_sucursal = bus_sucursal.ValorSeleccionado,
                                web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equipoMismaSucursalOT"), "")
        If lstr_resultado = "" AndAlso lstr_resultado = "" Then

            ' Built from the ViewState equipment id, which s_mostrarPnlMoverEquipos set to the
            ' OT's equipment; contact, zone and phone come from the destination branch and travel
            ' with the object into the registration calls.
            Dim lobj_equipo As New equ_equipo(Me.a_int_idEquipo, web.f_int_usuarioActual)
            Dim lobj_sucursalNueva As New ter_sucursal(bus_sucursal.ValorSeleccionado, web.f_int_usuarioActual)


            lobj_equipo.a_str_ubicacion = txt_ubicacion.Text
            lobj_equipo.a_str_nombreContacto = lobj_sucursalNueva.a_str_contacto
            lobj_equipo.a_int_id_zona = lobj_sucursalNueva.a_int_id_zona
            lobj_equipo.a_str_telefonoContacto = lobj_sucursalNueva.a_str_telefono

            'no se trata de un alquiler
            If Me.a_int_idAlquiler = 0 Then

                ' The horometer field is visible only when the equipment manages a horometer, so
                ' the reading is validated only in that case. A hidden field sends 0 through the
                ' IIf in the call.
                If txt_horometro.Visible Then
                    If Equipo.f_str_horometroValido(txt_horometro.Text, p_ot.a_int_id_equipo, fec_fecha.FechaSeleccionada) = "" Then
                        ' The two False flags differ from s_registrarInstalacion, which passes
                        ' True first; that value is what separates a move from an installation in
                        ' this shared call.
                        lstr_resultado = Equipo.f_str_registrarInstalacionOTraslado(lobj_equipo, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, a_int_idRegistro, _
                                                                                    fec_fecha.FechaSeleccionada, tex_motivo.Texto, web.f_int_usuarioActual, IIf(txt_horometro.Visible, txt_horometro.Text, 0), p_ot.f_str_getUid,
                                                                                    p_ot.f_str_getEid, False, False)

                    Else
                        lstr_resultado = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                    End If

                Else
                    ' The equipment has no horometer here, so the call skips reading validation
                    ' and always receives 0 as the reading.
                    lstr_resultado = Equipo.f_str_registrarInstalacionOTraslado(lobj_equipo, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, a_int_idRegistro, _
                                                                                fec_fecha.FechaSeleccionada, tex_motivo.Texto, web.f_int_usuarioActual, IIf(txt_horometro.Visible, txt_horometro.Text, 0), p_ot.f_str_getUid,
                                                                                p_ot.f_str_getEid, False, False)

                End If
                'la fecha de traslado es una fecha futura no
            ElseIf fec_fecha.FechaSeleccionada <= Now Then

                'aqui se dejara ejecutado un alquiler si llegaran a interponer el traslado de un componente que se encuentra en 
                'una sucursal para a alquiler
                If lobj_sucursalNueva.a_bol_paraAlquiler = False Then
                    ' Example: equipment 15, reading 320, date chosen in fec_fecha gives one row
                    ' (15, 320, date), validated against the rental in a_int_idAlquiler.
                    ldtt_horometro.Rows.Add(ldtt_horometro.NewRow())
                    ldtt_horometro.Rows(0)("id_equipo") = lobj_equipo.a_int_id
                    ldtt_horometro.Rows(0)("horometro") = IIf(txt_horometro.Visible, txt_horometro.Text, 0)
                    ldtt_horometro.Rows(0)("ultimaLectura") = fec_fecha.FechaSeleccionada
                    lstr_resultado = doc_Alquiler.f_str_validaralquileres(ldtt_horometro, a_int_idAlquiler, web.f_str_empresaActual)

                End If

                ' Only an empty validation result lets the rental move run; otherwise the message
                ' goes straight to the output.
                If lstr_resultado = "" Then
                    ' Performs the rental move. chk_moverComponentes and the bus_equipos choice
                    ' tell it whether and where components follow. Error rows come back in the
                    ' returned table, and an empty table lets the rental states be updated. The
                    ' next check splits on the destination: a branch marked paraalquiler=1 means
                    ' the equipment is coming back, so its Despachado detail becomes Devuelto; any
                    ' other branch means it is going out, so its Activo detail becomes Despachado.
                    ldtt_equiposInsertados = doc_Alquiler.f_dtt_ejecutarTrasladoAlquiler(lobj_equipo.a_int_id, bus_sucursal.ValorSeleccionado, _
                                                                                        a_int_idRegistro, a_int_idAlquiler, fec_fecha.FechaSeleccionada, _
                                                                                        web.f_int_usuarioActual, IIf(txt_horometro.Visible, txt_horometro.Text, 0), _
                                                                                         chk_moverComponentes.Checked, bus_equipos.ValorSeleccionado, tex_motivo.Texto, web.f_str_licencia(True), web.f_str_empresaActual)

                    'todos los equipos se instalaron correctamente
                    If ldtt_equiposInsertados.Rows.Count = 0 Then

                        'en este If se pregunta si el equipo se encuentra en una sucursal para cliente o para la compañia
                        '[0] para empresa ,[1] para cliente 
                        If ter_sucursal.f_dttter_sucursales("paraalquiler=1 and id=" & lobj_sucursalNueva.a_int_id, "", "", web.f_str_empresaActual).Rows.Count > 0 Then
                            'cargue todo los alquileres que se van a despachar
                            ldtt_equiposTraslado = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo=" & lobj_equipo.a_int_id & " and  detallealquiler_codigo='" &
                                                                                                                        enu_estadosAlquiler.Despachado.ToString & "'" & _
                                                          " and [id_documento.alquiler]=" & a_int_idAlquiler, "", "id_equipo", web.f_str_empresaActual)
                            'actualizando detalle alquiler 
                            Call s_actualizaDetalleAlquilerEntrada(lobj_equipo, lobj_sucursalNueva)

                            ' Return path: the detail rows are read before
                            ' s_actualizaDetalleAlquilerEntrada changes their state, so
                            ' ldtt_equiposTraslado still lists the equipment as dispatched for the
                            ' component step below.
                            If lstr_resultado = "" Then
                                'pregunta si los equipos son diferentes de despachado 

                                Dim ldtt_detalleAlquileresDevueltos As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idAlquiler, "", "", "")
                                ' The OT is reloaded to get its client, which is excluded when
                                ' checking who now holds the returned equipment.
                                Dim objOT As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

                                ' The rental is set to DEV only when three things hold. Every
                                ' equipment row of the rental is in state 3 with a holder other
                                ' than the OT's client. No catalog row still has a rented
                                ' quantity. The rental document can move to DEV or is already in
                                ' DEV. Example: 3 equipment rows, all in state 3 and held
                                ' elsewhere, and no catalog quantities gives 3 = 3 and 0 rows, so
                                ' the state change runs.
                                If ldtt_detalleAlquileresDevueltos.Select("id_equipo > 0 and estadoalquiler = 3 and equ_equipo_id_tercero not  in (" & objOT.a_int_id_tercero_cliente & ")  ").Length =
                                    ldtt_detalleAlquileresDevueltos.Select("id_equipo > 0").Length And ldtt_detalleAlquileresDevueltos.Select("id_catalogo > 0 and cantidadalquilada >0  ").Length = 0 _
                                         AndAlso (Documento.f_bln_estadoValido(New doc_documento(a_int_idAlquiler, -1).a_int_id_subtipoDocumento, New doc_documento(a_int_idAlquiler, -1).a_int_id_estadoTipoDocumento,
                                        Documento.f_int_estadoDocumento("DEV", 9, web.f_str_empresaActual), web.f_str_empresaActual) Or Documento.f_int_estadoDocumento("DEV", 9, web.f_str_empresaActual) = New doc_documento(a_int_idAlquiler, -1).a_int_id_estadoTipoDocumento) Then

                                    'despacha el alquiler  
                                    Dim lobj_alquilerDev As New Documento
                                    Dim lobj_documentoAlq As New doc_documento(a_int_idAlquiler, web.f_int_usuarioActual)
                                    ' Moves the rental document to the DEV state with the
                                    ' "alquilerdevuelto" text; its result replaces lstr_resultado,
                                    ' so a failure message is shown instead of refreshing.
                                    lstr_resultado = lobj_alquilerDev.f_str_cambiarEstadoDocumento(lobj_documentoAlq, Documento.f_int_estadoDocumento("DEV", 9, web.f_str_empresaActual),
                                                   web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual,
                                         web.f_str_empresaActual, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "alquilerdevuelto"), Nothing, True, Nothing, Nothing, Nothing, True)

                                End If
                            End If
                        Else

                            'cargue todo los alquileres que se van a despachar
                            ldtt_equiposTraslado = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo=" & lobj_equipo.a_int_id & " and  detallealquiler_codigo='" &
                                                                                                        enu_estadosAlquiler.Activo.ToString & "'" & _
                                                          " and [id_documento.alquiler]=" & a_int_idAlquiler, "", "id_equipo", web.f_str_empresaActual)

                            ' Dispatch path: marks the Activo detail Despachado at the new branch.
                            ' The detail rows were read just before this call, so they still hold
                            ' the Activo state.
                            s_actualizaDetalleAlquiler(lobj_equipo, lobj_sucursalNueva)
                            If lstr_resultado = "" Then
                                ' The rental document moves to CUR only when its current state
                                ' allows that transition; otherwise it keeps its state and the
                                ' move still counts as done.
                                If (Documento.f_bln_estadoValido(New doc_documento(a_int_idAlquiler, -1).a_int_id_subtipoDocumento, New doc_documento(a_int_idAlquiler, -1).a_int_id_estadoTipoDocumento,
                                Documento.f_int_estadoDocumento("CUR", 9, web.f_str_empresaActual), web.f_str_empresaActual)) Then

                                    'despacha el alquiler  
                                    Dim lobj_alquilerDespacho As New Documento
                                    Dim lobj_documentoAlq As New doc_documento(a_int_idAlquiler, web.f_int_usuarioActual)
                                    lstr_resultado = lobj_alquilerDespacho.f_str_cambiarEstadoDocumento(lobj_documentoAlq, Documento.f_int_estadoDocumento("CUR", 9, web.f_str_empresaActual),
                                               web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual,
                                     web.f_str_empresaActual, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "alquilerdespacho"), Nothing, True, Nothing, Nothing, Nothing, True)
                                End If
                            End If

                        End If
                        'se cargan todos los componentes 
                        ldtt_Componentes = doc_Alquiler.f_dtt_obtenerComponentes(lobj_equipo.a_int_id, ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion()).ConnectionString)

                        ' Joins the id_equipo values of the rental detail rows read above; with no
                        ' rows the string is empty and the whole component step is skipped.
                        lstr_ids = Miscelanea.f_str_campoToComas(ldtt_equiposTraslado, "id_equipo", ",")

                        If lstr_ids <> "" Then

                            ' Example: ids "15,22" selects every component whose id is neither 15
                            ' nor 22, that is the components not already part of the rental
                            ' detail.
                            Dim lDtw_componente = ldtt_Componentes.Select("id not in (" & lstr_ids & ")")

                            'Se inserta cada componente del detalle alquiler con el traslado
                            For Each lrow As DataRow In lDtw_componente
                                ' Each such component takes the same reading as the moved
                                ' equipment, or 0 when the horometer field is hidden;
                                ' AcceptChanges commits it so ToTable below carries the new value.
                                lrow("horometro") = IIf(txt_horometro.Visible, txt_horometro.Text, 0)
                                ldtt_Componentes.AcceptChanges()
                            Next
                            'deja solo los componentes que no se han insertado para su alquiler
                            ldtt_Componentes.DefaultView.RowFilter = "id not in (" & lstr_ids & ")"

                            ' Rows.Count counts the whole component table, not the filtered view,
                            ' so the rental call runs whenever any component exists.
                            If Not ldtt_Componentes Is Nothing AndAlso ldtt_Componentes.Rows.Count > 0 Then

                                ' Rents the remaining components to the destination branch and
                                ' third party under the same rental and OT; only returned rows
                                ' with a non-empty error are kept.
                                For Each row As Data.DataRow In doc_Alquiler.f_dtt_alquilerComponentes(ldtt_Componentes.DefaultView.ToTable,
                                                                                                       bus_sucursal.ValorSeleccionado, bus_tercero.ValorSeleccionado, a_int_idAlquiler, a_int_idRegistro,
                                                web.f_int_usuarioActual, fec_fecha.FechaSeleccionada, False, web.f_str_empresaActual, web.f_str_licencia(True)).Select("error <>''")

                                    ' Error texts are appended with "</br> " before each one, so
                                    ' lbl_mensaje shows one error per line.
                                    lstr_resultado = lstr_resultado & "</br> " & row("error")

                                Next

                            End If
                        End If
                    Else
                        ' Example: rows with details "A" and "B" give "</br> A</br> B" as the
                        ' message.
                        For Each ldrw_fila In ldtt_equiposInsertados.Rows
                            lstr_resultado = lstr_resultado & "</br> " & ldrw_fila("detalle")
                        Next
                    End If
                    ldtt_equiposInsertados = Nothing
                End If
            Else
                ' A rental move dated after the current moment is refused with the
                ' "noAlquilarFechasFuturas" message; only the non-rental path accepts future
                ' dates.
                lstr_resultado = Aplicacion.f_str_textoRecurso("res_mensajes", "noAlquilarFechasFuturas")
            End If

        End If

        If lstr_resultado = "" Then
            ' On success the panels are redrawn from the saved traces, which locks the move panel,
            ' and then the host is told through OnAceptar to refresh its grid.
            s_mostrarControles()
            MyBase.OnAceptar(New CommandEventArgs("actualizargrilla", Nothing))

        Else
            lbl_mensaje.Text = lstr_resultado
        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        ' A fresh OT is loaded on every click, so the move uses the stored OT rather than any
        ' state kept from an earlier postback.
        Dim lobj_ot As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

        s_crearTraslado(lobj_ot)

    End Sub

    Public Sub s_activarImprimir(ByVal p_int_idDocumento As Integer)
        ' The print button is enabled only when the current role has the "imprimir" permission on
        ' "pop_moverEquipo". Its client script opens the report popup for the given document and
        ' returns false, so clicking it never posts back.
        Dim lobj_seguridad As New Seguridad
        lobj_seguridad.s_setPermisos(web.f_str_rolActual)
        btiImprimir.Enabled = lobj_seguridad.f_bln_tienePermiso("pop_moverEquipo", "imprimir")
        btiImprimir.OnClientClick = "javascript: popup_ventanaNuevo('RS','imp',null,null,'&id=" & p_int_idDocumento & "');return false;"
    End Sub

    Protected Sub grvTraslados_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvTraslados.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' Clicking anywhere on a row posts back "Select$<index>", which raises
            ' SelectedIndexChanging for that row.
            e.Row.Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grvTraslados, "Select$" & e.Row.RowIndex)
            ' A cell longer than 18 characters shows its first 15 plus "..." and keeps the full
            ' text as a tooltip. A 20-character cell shows 15 + "...", and an 18-character one is
            ' left whole. Bound field text is HTML-encoded, so an entity such as &amp; counts as
            ' five characters.
            Dim lint_maxText As Integer = 18
            For c As Integer = 0 To e.Row.Cells.Count - 1
                If e.Row.Cells(c).Text.Length > lint_maxText Then
                    e.Row.Cells(c).ToolTip = e.Row.Cells(c).Text
                    e.Row.Cells(c).Text = e.Row.Cells(c).Text.Substring(0, lint_maxText - 3) & "..."
                End If
            Next
        End If
    End Sub

    Protected Sub grvTraslados_SelectedIndexChanging(sender As Object, e As GridViewSelectEventArgs) Handles grvTraslados.SelectedIndexChanging
        ' Reads the document id from the row's lbl_idDocumento label, so the grid template must
        ' keep that label for printing to work.
        s_activarImprimir(CType(grvTraslados.Rows(e.NewSelectedIndex).FindControl("lbl_idDocumento"), Label).Text)
    End Sub

    'CODIGOS PARA INSTALAR UN COMPONENTE QUE NO PUEDE ESTAR EN LA SUCURSAL DE LOS EQUIPOS, POR SER SUCURSAL DE ALQUILER 

    Protected Sub bus_terceroInstalacion_seleccionar(sender As Object, e As EventArgs) Handles bus_terceroInstalacion.seleccionar
        ' One third-party choice narrows both the branch picker and the equipment picker; a zero
        ' selection leaves their filters as they were.
        If bus_terceroInstalacion.ValorSeleccionado > 0 Then
            bus_sucursalInstalacion.a_str_filtros = "id_tercero=" & bus_terceroInstalacion.ValorSeleccionado
            bus_sucursalInstalacion.s_enlazar()
            bus_equipoInstalacion.a_str_filtros = "id_tercero=" & bus_terceroInstalacion.ValorSeleccionado
            bus_equipoInstalacion.s_enlazar()
        End If
    End Sub

    Protected Sub bus_equipoInstalacion_seleccionar(sender As Object, e As EventArgs) Handles bus_equipoInstalacion.seleccionar
        ' Stores the chosen equipment in ViewState for s_registrarInstalacion, and shows the
        ' horometer field only when the equipment's catalog entry manages one.
        Dim objEquipo As New equ_equipo(bus_equipoInstalacion.ValorSeleccionado, web.f_int_usuarioActual)
        Dim lobj_catalogoEquipoNuevo As New cat_catalogo_equipo(objEquipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)
        a_int_idEquipo = bus_equipoInstalacion.ValorSeleccionado
        If lobj_catalogoEquipoNuevo.a_bol_manejaHorometro Then
            lbl_horometroInstalacion.Visible = True
            txt_horometroInstalacion.Visible = True
            rfv_HorometroInstalacion.Enabled = True
            lbl_fechUltimalecturaSeleq.Text = "Fecha Ultima Lectura : " & objEquipo.a_dat_ultimaLectura_fh & " Horometro: " & objEquipo.a_dbl_horometroActual
            lbl_fechUltimalecturaSeleq.Visible = True
            ' Only the culture's decimal separator is allowed as an extra character. When it is a
            ' comma, the pulsaNumero key handler is attached to the text box as well.
            ftb_horometroInstalacion.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
            If ftb_horometroInstalacion.ValidChars = "," Then
                Me.txt_horometroInstalacion.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Else
            lbl_fechUltimalecturaSeleq.Visible = False
            lbl_horometroInstalacion.Visible = False
            txt_horometroInstalacion.Visible = False
            rfv_HorometroInstalacion.Enabled = False
        End If

    End Sub

    'Muestra el panel de equipos que ya estan instalados en sucursales para modificar 

    Private Sub s_mostrarPnlMoverEquipos(ByVal p_ot As doc_documento_ot)
        ' Hiding is done with a style so the installation panel still renders; the two panels are
        ' never shown together by this control.
        pnl_instalar.Attributes("style") = "display:none"

        Dim lobj_equipo As New equ_equipo(p_ot.a_int_id_equipo, web.f_int_usuarioActual)

        ' Any trace already tied to this OT document locks the move panel and shows the
        ' "trasladoEfectuado" message, even when the page was reached through the no-traces
        ' branch.
        If equ_trazabilidad.f_dttequ_trazabilidades(" id_documento = " & p_ot.a_int_id, "", " id ", web.f_str_empresaActual).Rows.Count > 0 Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "trasladoEfectuado")
            bti_aceptar.Enabled = False
            Call s_bloquearControlesMoverEquipos()
        End If

        ' The ViewState id is set here so s_crearTraslado moves the OT's equipment even if the OT
        ' is not reloaded.
        Me.a_int_idEquipo = p_ot.a_int_id_equipo

        ' The move panel shows the horometer field, its last reading and its required validator
        ' only when the OT's equipment manages a horometer.
        If Equipo.f_bol_manejaHorometro(p_ot.a_int_id_equipo, True) Then
            lbl_fech_lecuraHorometro.Text = "Fecha Ultima Lectura : " & lobj_equipo.a_dat_ultimaLectura_fh & " Horometro: " & lobj_equipo.a_dbl_horometroActual
            lbl_fech_lecuraHorometro.Visible = True
            Label4.Visible = True
            txt_horometro.Visible = True
            rfv.Enabled = True
            ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
            If ftb_horometro.ValidChars = "," Then
                Me.txt_horometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Else
            Label4.Visible = False
            txt_horometro.Visible = False
            rfv.Enabled = False
            lbl_fech_lecuraHorometro.Visible = False
        End If

        ' Must run before the pickers are bound below, because it sets their values, filters and
        ' the rental id that the binding and s_crearTraslado rely on.
        s_enlazarDatosAlquiler(p_ot)


        bus_tercero.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_equipos.s_enlazar()

        ' If the date control holds either of these two values it is replaced with the current
        ' moment; any other date, such as one set by s_enlazarDatosAlquiler, is kept.
        If fec_fecha.FechaSeleccionada = #1/1/1900# Or fec_fecha.FechaSeleccionada = #12:00:00 PM# Then
            fec_fecha.FechaSeleccionada = Now
        End If

        tex_motivo.Texto = p_ot.a_str_motivoServicio
        tex_motivo.s_cargarTextos()
        lbl_equipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equ_equipo_padre")
        chk_moverComponentes.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "moverComponetesalquiler")
        lbl_ubicacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion")
        pnlCrear.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearTraslado")

        ' The confirm prompt appears only when the "equipo" validation group passes on the client,
        ' and cancelling it stops the postback.
        bti_aceptar.Attributes("onclick") = "javascript:if (Page_ClientValidate('equipo')){return confirm('" &
        web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarAceptar") & "')};"

    End Sub

    'Muestra el panel de instalacion, cuando el equipo no esta instalado en la sucursal que lo esta pidiendo
    Private Sub s_mostrarPnlRegistrarInstalacion()
        ' The OT is loaded here only to prefill the reason text with its service reason.
        Dim objot As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)
        pnlCrear.Attributes("style") = "display:none"
        ' The horometer field starts hidden and is shown by bus_equipoInstalacion_seleccionar or
        ' s_enlazarPnlRegistrarInstalacion once the equipment is known.
        lbl_horometroInstalacion.Visible = False
        txt_horometroInstalacion.Visible = False
        rfv_HorometroInstalacion.Enabled = False

        fec_fechaInstalacion.FechaSeleccionada = Now

        bus_sucursalInstalacion.s_enlazar()
        bus_terceroInstalacion.s_enlazar()
        bus_equipoInstalacion.s_enlazar()
        txt_motivoInstalacion.Texto = objot.a_str_motivoServicio

        txt_motivoInstalacion.s_cargarTextos()
        lbl_buscarPor.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "filtrarEquipos")

        pnl_instalar.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "registrarInstalacion")
        lbl_ubicacionInstalacion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ubicacion")
        bti_aceptarInstalacion.Attributes("onclick") &= "javascript:if (Page_ClientValidate('instalacion')){return confirm('" &
        web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarAceptar") & "')};"

    End Sub

    Private Sub s_enlazarPnlMoverEquipos(ByVal p_ot As doc_documento_ot, ByVal p_dtt_trazas As DataTable)
        Dim lobj_equipo As New equ_equipo(p_ot.a_int_id_equipo,
                                web.f_int_usuarioActual)

        ' Reads the first row of the unfiltered trace table; the caller calls this only when that
        ' table has rows, so Rows(0) exists.
        txt_horometro.Text = p_dtt_trazas.Rows(0)("horometro")
        ' Branch and third party show the equipment's current location, that is where the recorded
        ' move took it.
        bus_sucursal.ValorSeleccionado = lobj_equipo.a_int_id_sucursal
        bus_tercero.ValorSeleccionado = lobj_equipo.a_int_id_tercero

        tex_motivo.Texto = p_dtt_trazas.Rows(0)("equ_trazabilidad")
        fec_fecha.FechaSeleccionada = p_dtt_trazas.Rows(0)("fecha_ff")

    End Sub

    Private Sub s_enlazarPnlRegistrarInstalacion(ByVal p_ot As doc_documento_ot, ByVal p_dtt_trazas As DataTable)
        Dim lobj_equipo As New equ_equipo(p_ot.a_int_id_equipo,
                                       web.f_int_usuarioActual)
        Dim lobj_catalogoEquipo As New cat_catalogo_equipo(lobj_equipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)

        ' Fills the locked installation panel from the first trace row. The third-party and branch
        ' pickers and their label are hidden because the equipment is already fixed.
        txt_horometroInstalacion.Text = p_dtt_trazas.Rows(0)("horometro")
        bus_equipoInstalacion.ValorSeleccionado = lobj_equipo.a_int_id
        txt_motivoInstalacion.Texto = p_dtt_trazas.Rows(0)("equ_trazabilidad")
        fec_fechaInstalacion.FechaSeleccionada = p_dtt_trazas.Rows(0)("fecha_ff")
        bus_sucursalInstalacion.Visible = False
        bus_terceroInstalacion.Visible = False
        lbl_buscarPor.Visible = False
        ' Copies the shown equipment into ViewState, matching what
        ' bus_equipoInstalacion_seleccionar does for a manual pick.
        Me.a_int_idEquipo = bus_equipoInstalacion.ValorSeleccionado
        If lobj_catalogoEquipo.a_bol_manejaHorometro Then
            lbl_horometroInstalacion.Visible = True
            txt_horometroInstalacion.Visible = True

        Else
            lbl_horometroInstalacion.Visible = False
            txt_horometroInstalacion.Visible = False
        End If
    End Sub

    Private Sub s_registrarInstalacion(ByVal p_ot As doc_documento_ot)
        ' Without a chosen equipment the click does nothing and shows no message.
        If a_int_idEquipo > 0 Then
            Dim lstr_resultado As String = ""
            ' The reading is validated against the equipment's history even when the field is
            ' hidden, in which case 0 is validated.
            lstr_resultado = Equipo.f_str_horometroValido(IIf(txt_horometroInstalacion.Visible, txt_horometroInstalacion.Text, 0), a_int_idEquipo, fec_fechaInstalacion.FechaSeleccionada)
            If lstr_resultado = "" Then
                Dim lobj_equipo As New equ_equipo(a_int_idEquipo,
                        web.f_int_usuarioActual)

                ' Rejects equipment already in the OT's branch. Example: OT branch 12 and
                ' equipment branch 12 gives the message; equipment branch 5 goes on to the save.
                lstr_resultado = IIf(p_ot.a_int_id_sucursal = lobj_equipo.a_int_id_sucursal, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equipoMismaSucursalOT"), "")
                If lstr_resultado = "" Then
                    Dim lobj_sucursal As New ter_sucursal(p_ot.a_int_id_sucursal,
                                                          web.f_int_usuarioActual)

                    lobj_equipo.a_str_ubicacion = txt_ubicacionInstalacion.Text
                    lobj_equipo.a_str_nombreContacto = lobj_sucursal.a_str_contacto
                    lobj_equipo.a_int_id_zona = lobj_sucursal.a_int_id_zona
                    lobj_equipo.a_str_telefonoContacto = lobj_sucursal.a_str_telefono


                    ' The OT is saved with the new equipment before the installation is
                    ' registered; if the OT save fails, no installation is recorded.
                    p_ot.a_int_id_equipo = a_int_idEquipo
                    lstr_resultado = p_ot.f_strActualizar(Nothing)


                    If lstr_resultado = "" Then
                        ' Installs into the OT's own client and branch, unlike a move, which takes
                        ' them from the pickers. The True flag marks this as an installation.
                        lstr_resultado = Equipo.f_str_registrarInstalacionOTraslado(lobj_equipo,
                                                                                    p_ot.a_int_id_tercero_cliente,
                                                                                    p_ot.a_int_id_sucursal,
                                                                                    a_int_idRegistro,
                                                                                    fec_fechaInstalacion.FechaSeleccionada,
                                                                                    txt_motivoInstalacion.Texto,
                                                                                    web.f_int_usuarioActual,
                                                                                    IIf(txt_horometroInstalacion.Visible, txt_horometroInstalacion.Text, 0), p_ot.f_str_getUid,
                                                                                    p_ot.f_str_getEid, True, False)
                    End If
                End If
            End If

            If lstr_resultado = "" Then
                ' On success, the redraw now finds equipment on the OT and switches to the move
                ' logic.
                s_mostrarControles()
            Else
                lbl_mensajeInstalacion.Text = lstr_resultado
            End If
        End If
    End Sub

    Protected Sub bti_aceptarInstalacion_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptarInstalacion.Click
        Dim lobj_ot As New doc_documento_ot(a_int_idRegistro, web.f_int_usuarioActual)

        s_registrarInstalacion(lobj_ot)
    End Sub

    ''' <summary>
    ''' Locks the move inputs and the accept button and shows "trasladoEfectuado"; the equipment and
    ''' component pickers are not locked here.
    ''' </summary>
    Protected Sub s_bloquearControlesMoverEquipos()
        txt_horometro.Enabled = False
        Me.bus_sucursal.a_bol_deshabilitar = True
        Me.bus_tercero.a_bol_deshabilitar = True
        Me.tex_motivo.a_bol_deshabilitar = True
        Me.fec_fecha.a_bol_deshabilitar = True
        bti_aceptar.Enabled = False
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "trasladoEfectuado")
    End Sub

    Protected Sub s_bloquearControlesInstalacion()
        ' Locks the installation inputs and button and shows "instalacionEfectuada"; the
        ' third-party and branch pickers are not locked, since s_enlazarPnlRegistrarInstalacion
        ' hides them.
        txt_horometroInstalacion.Enabled = False
        Me.bus_equipoInstalacion.a_bol_deshabilitar = True
        Me.txt_motivoInstalacion.a_bol_deshabilitar = True
        Me.fec_fechaInstalacion.a_bol_deshabilitar = True
        bti_aceptarInstalacion.Enabled = False
        lbl_mensajeInstalacion.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "instalacionEfectuada")
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        'Carga ubicacion equipo que esta siendo trasladado
        Dim lobj_sucursales As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
        Dim lobj_terceros As New ter_tercero(bus_tercero.ValorSeleccionado, -1)

        ' The location defaults to the branch address and falls back to the third party's address
        ' when the branch has none.
        txt_ubicacion.Text = lobj_sucursales.a_str_Direccion

        If txt_ubicacion.Text = "" Then
            txt_ubicacion.Text = lobj_terceros.a_str_direccion
        End If

    End Sub

    Protected Sub bus_sucursalInstalacion_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursalInstalacion.seleccionar
        ' A branch choice replaces the equipment filter set from the third party with one on this
        ' branch, so only its equipment is listed.
        If bus_sucursalInstalacion.ValorSeleccionado > 0 Then
            Dim lobj_sucursal As New ter_sucursal(bus_sucursalInstalacion.ValorSeleccionado, -1)
            txt_ubicacionInstalacion.Text = lobj_sucursal.a_str_Direccion
            'cambia filtro de equipos por la sucursal 
            Me.bus_equipoInstalacion.a_str_filtros = "id_sucursal=" & bus_sucursalInstalacion.ValorSeleccionado
            Me.bus_equipoInstalacion.s_enlazar()
        End If
    End Sub

    'verfica si el despacho se realiza desde un alquiler o traslado
    Public Sub s_enlazarDatosAlquiler(ByVal p_ot As doc_documento_ot)
        'Carga los datos del despacho
        Dim ldtt_detalleAlquiler As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" estadoalquiler not in(3,4) and [id_documento.alquiler]=" & p_ot.a_int_id_documento & " AND id_equipo=" & p_ot.a_int_id_equipo, "id desc", "id,id_sucursal,id_tercero,fechadespacho_ff,fechadevolucion_ff,[id_documento.alquiler]as id_documento_alquiler,estadoalquiler", web.f_str_empresaActual("equ_equipo"))
        'Carga los datos de traslado
        Dim ldtt_trasladoEquipos As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & p_ot.a_int_id & " and id_equipo=" & p_ot.a_int_id_equipo & " and [id_documento.alquiler]>0", "",
                                                                                   "id,id_sucursal,id_tercero,[id_documento.alquiler]as id_documento_alquiler,horometro,fecha_ff,id_equipo", web.f_str_empresaActual("equ_equipo"))

        ' Its horometer gives the reading shown for a rental, and a nonzero a_int_id_equipo
        ' decides whether the equipment and component controls appear.
        Dim lobj_equipoNuevo As New equ_equipo(p_ot.a_int_id_equipo, web.f_str_empresaActual)

        If ldtt_detalleAlquiler.Rows.Count > 0 Then
            ' Setting the rental id here is what sends s_crearTraslado down the rental path.
            a_int_idAlquiler = ldtt_detalleAlquiler.Rows(0)("id_documento_alquiler")
            txt_horometro.Text = lobj_equipoNuevo.a_dbl_horometroActual

            ' An Activo detail is being dispatched, so the move defaults to its dispatch date and
            ' the OT's client branch. Any other open state is a return, so the move defaults to
            ' the own company and the return date.
            If ldtt_detalleAlquiler.Rows(0)("estadoalquiler") = enu_estadosAlquiler.Activo Then
                fec_fecha.FechaSeleccionada = ldtt_detalleAlquiler.Rows(0)("fechadespacho_ff")
                bus_tercero.ValorSeleccionado = p_ot.a_int_id_tercero_cliente
                bus_sucursal.ValorSeleccionado = p_ot.a_int_id_sucursal
            Else
                'Cuando se realiza el traslado la sucursal actual yade despachar 
                '1)sucursal propia 
                Dim ldtt_terceros As DataTable = ter_tercero.f_dttter_terceros("esempresaPropia=1", "", "id", web.f_str_empresaActual("ter_tercero"))
                ' The own company is preselected only when exactly one third party is marked as
                ' own; otherwise the user picks from the filtered list.
                If ldtt_terceros.Rows.Count = 1 Then
                    bus_tercero.ValorSeleccionado = ldtt_terceros.Rows(0).Item("id")
                End If
                bus_tercero.a_str_filtros = "esEmpresaPropia=1"

                'Carga para retornar la sucursal de alquiler en el sumover 
                fec_fecha.FechaSeleccionada = ldtt_detalleAlquiler.Rows(0)("fechadevolucion_ff")
                ' For a return, the equipment picker is limited to active equipment located in
                ' active branches marked for rental.
                bus_equipos.a_str_filtroTemporal = " id in (select id  from equ_equipo where active=1 and id_sucursal in(select id from ter_sucursal where active=1 and paraalquiler=1 ) )"
            End If

            bus_tercero.s_enlazar()
            bus_sucursal.s_enlazar()
            ' Called directly after binding so the branch filter and the location text follow the
            ' preset third party and branch, as a user selection would.
            Call bus_tercero_seleccionar(Nothing, Nothing)
            Call bus_sucursal_seleccionar(Nothing, Nothing)
        End If

        If lobj_equipoNuevo.a_int_id_equipo > 0 Then
            ' Example: a_int_id_equipo 40 and rental 7 lists equipment 40 plus every equipment on
            ' rental 7's details; with no rental found, the rental id is still 0 in the subquery.
            bus_equipos.a_str_filtroTemporal = "(id=" & lobj_equipoNuevo.a_int_id_equipo & " or id in (select equ_detallealquiler.id_equipo from equ_detallealquiler  where  [id_documento.alquiler]=" & Me.a_int_idAlquiler & "))"
            bus_equipos.ValorSeleccionado = lobj_equipoNuevo.a_int_id_equipo
            bus_equipos.a_bln_obligatorio = True
            bus_equipos.s_enlazar()
            bus_equipos.Visible = True
            lbl_equipo.Visible = True
            chk_moverComponentes.Visible = True
            ' Moving components is checked by default whenever the equipment picker is shown, and
            ' both are hidden and cleared otherwise.
            chk_moverComponentes.Checked = True

        Else
            bus_equipos.a_bln_obligatorio = False
            bus_equipos.Visible = False
            lbl_equipo.Visible = False
            chk_moverComponentes.Visible = False
            chk_moverComponentes.Checked = False
        End If
    End Sub

    Public Sub s_actualizaDetalleAlquiler(ByRef t_equipo As equ_equipo, ByRef t_obj_sucursalNueva As ter_sucursal)
        'Carga el equipo que se esta despachando
        Dim lstr_error As String = ""
        ' Only the first Activo detail for this rental and equipment is used; with none, nothing
        ' is changed.
        Dim ldtt_detalleAlquiler As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" estadoalquiler=" & enu_estadosAlquiler.Activo & " and [id_documento.alquiler]=" & a_int_idAlquiler & " and id_equipo=" & t_equipo.a_int_id, "", "id", web.f_str_empresaActual("equ_equipo"))
        If ldtt_detalleAlquiler.Rows.Count > 0 Then

            'Rutina de actualizacion
            Dim lobj_detalleAlquiler As New equ_detalleAlquiler(ldtt_detalleAlquiler.Rows(0)("id"), web.f_int_usuarioActual)
            ' The detail takes the move date and the destination branch and its third party, and
            ' becomes Despachado.
            lobj_detalleAlquiler.a_dat_fechaDespacho_ff = fec_fecha.FechaSeleccionada
            lobj_detalleAlquiler.a_int_id_sucursal = t_obj_sucursalNueva.a_int_id
            lobj_detalleAlquiler.a_int_id_tercero = t_obj_sucursalNueva.a_int_id_tercero
            lobj_detalleAlquiler.a_str_detalleAlquiler_codigo = enu_estadosAlquiler.Despachado.ToString
            lobj_detalleAlquiler.a_int_estadoalquiler = enu_estadosAlquiler.Despachado
            lstr_error = lobj_detalleAlquiler.f_strActualizar(Nothing)

            'Rutina cambio equipo
            Dim lobj_itemDocumentoNuevo As New doc_itemDocumento(web.f_int_usuarioActual)
            lobj_itemDocumentoNuevo.a_str_itemDocumento = t_equipo.a_str_equipo
            lobj_itemDocumentoNuevo.a_int_id_catalogo = t_equipo.a_int_id_catalogo_equipo
            lobj_itemDocumentoNuevo.a_int_id_documento = a_int_idRegistro

            lstr_error = lstr_error & lobj_itemDocumentoNuevo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)


            Dim lobj_detallealquiler_itemDocumento As New alq_detallealquiler_itemdocumento(web.f_int_usuarioActual)
            lobj_detallealquiler_itemDocumento.a_int_id_detallealquiler = lobj_detalleAlquiler.a_int_id
            lobj_detallealquiler_itemDocumento.a_int_id_itemdocumento = lobj_itemDocumentoNuevo.a_int_id

            'SE DEBEN REMOVER LOS EQUIPOS CONTENIDOS EN LOS ITEMS DOCUMENTO DEL ALQUILER
            lstr_error = lstr_error & lobj_detallealquiler_itemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing) & doc_Alquiler.f_str_eliminarReservados(lobj_detalleAlquiler.a_int_id_equipo, a_int_idRegistro, lobj_detalleAlquiler.a_int_id_documento_alquiler, web.f_int_usuarioActual)
        End If
    End Sub

    Public Sub s_actualizaDetalleAlquilerEntrada(ByRef t_equipo As equ_equipo, ByRef t_obj_sucursalNueva As ter_sucursal)
        'Carga el equipo que se esta despachando
        Dim ldtt_detalleAlquiler As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres(" estadoalquiler=" & enu_estadosAlquiler.Despachado & " and [id_documento.alquiler]=" & a_int_idAlquiler & " and id_equipo=" & t_equipo.a_int_id, "", "id", web.f_str_empresaActual("equ_equipo"))
        Dim lstr_error As String = ""
        If ldtt_detalleAlquiler.Rows.Count > 0 Then

            'Rutina de actualizacion
            Dim lobj_detalleAlquiler As New equ_detalleAlquiler(ldtt_detalleAlquiler.Rows(0)("id"), web.f_int_usuarioActual)
            ' Only the return date and the Devuelto state change; the detail keeps the branch and
            ' third party it was dispatched to.
            lobj_detalleAlquiler.a_dat_fechaDevolucion_ff = fec_fecha.FechaSeleccionada
            lobj_detalleAlquiler.a_str_detalleAlquiler_codigo = enu_estadosAlquiler.Devuelto.ToString
            lobj_detalleAlquiler.a_int_estadoalquiler = enu_estadosAlquiler.Devuelto
            lobj_detalleAlquiler.f_strActualizar(Nothing)

            'Rutina cambio equipo
            Dim lobj_itemDocumentoNuevo As New doc_itemDocumento(web.f_int_usuarioActual)
            lobj_itemDocumentoNuevo.a_str_itemDocumento = t_equipo.a_str_equipo
            lobj_itemDocumentoNuevo.a_int_id_catalogo = t_equipo.a_int_id_catalogo_equipo
            lobj_itemDocumentoNuevo.a_int_id_documento = a_int_idRegistro

            lstr_error = lstr_error & lobj_itemDocumentoNuevo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            Dim lobj_detallealquiler_itemDocumento As New alq_detallealquiler_itemdocumento(web.f_int_usuarioActual)
            lobj_detallealquiler_itemDocumento.a_int_id_detallealquiler = lobj_detalleAlquiler.a_int_id
            lobj_detallealquiler_itemDocumento.a_int_id_itemdocumento = lobj_itemDocumentoNuevo.a_int_id
            lstr_error = lstr_error & lobj_detallealquiler_itemDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

        End If
    End Sub

End Class
End Namespace
