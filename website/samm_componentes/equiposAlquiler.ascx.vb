' Lists the equipment lines of one rental document in a grid and lets the user open, print or
' detach (desafiliar) them. s_enlazar stores the rental id in a_int_idRegistro, shows or hides the
' controls and rebinds the grid. The refresh, filter and detach handlers all rebind from that
' stored id. The radio list picks one of four queries over equ_detalleAlquiler, each limited to
' the stored rental. Selecting a row points the edit and work-order buttons at that row's id, and
' decides from the sucursal of the line and of its equipment whether detaching is allowed.
Imports samm_logica
Imports System.Web.UI
Imports capadatos
Imports capadatos.samm_datos
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_equ_inc_equiposAlquiler
    Inherits Componente

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds everything from the stored rental id, which also resets the grid selection and
        ' the button permissions.
        Me.s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Runs on every grid selection. The next s_enlazar re-enables bti_desafiliar by permission
    ''' alone, so the narrowing done here lasts only until then.
    ''' </summary>
    Protected Sub gri_detalle_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_detalle.Seleccionar
        Dim lbln_desafiliar As Boolean = True
        Dim lint_id As Integer = gri_detalle.a_int_valorSeleccionado

        ' The selected detail id goes into client-side script, so edit and work-order act in the
        ' browser; "return false" keeps the image button from posting back.
        CType(Me.bti_editar, Global.System.Web.UI.WebControls.ImageButton).OnClientClick = "popup_ventanaNuevo('equ_detallealquiler','' ,'' ,'' ,'&id=" & lint_id & "');return false;"
        CType(bti_crearOT, System.Web.UI.WebControls.ImageButton).OnClientClick = "window.open('" + web.f_str_sitioWeb + "/forms/doc/doc_documento_ot.aspx?dalq=" & lint_id & "','_blank','');return false;"

        ' Loads the rental line and then the equipment it refers to, so the equipment's home
        ' sucursal can be compared with the sucursal recorded on the line.
        Dim equipo As New samm_datos.equ_detalleAlquiler(lint_id, 0)
        Dim equipoBase As New samm_datos.equ_equipo(equipo.a_int_id_equipo, 0)

        Dim sucAlquiler As DataTable

        ' A non-empty result means the equipment's own sucursal is flagged paraAlquiler=1.
        sucAlquiler = samm_datos.ter_sucursal.f_dttter_sucursales("id=" & equipoBase.a_int_id_sucursal & " and paraAlquiler=1", "", "id", web.f_str_empresaActual("ter_sucursal"))

        ' When line and equipment share a sucursal, which is the "en alquiler" filter rule,
        ' detaching is always disabled.
        If Not equipoBase.a_int_id_sucursal = equipo.a_int_id_sucursal Then
            ' 01/01/1900 is the date the grid filters use for lines with no return, and detaching
            ' needs such an open line. Example: equipment home sucursal 5 flagged for rental, line
            ' sucursal 9, no return date, so the button is enabled if the role may delete in
            ' configuracion.
            If sucAlquiler.Rows.Count > 0 And equipo.a_dat_fechaDevolucion_ff = "01/01/1900" Then
                CType(bti_desafiliar, System.Web.UI.WebControls.ImageButton).Enabled = f_bln_validarPermiso("configuracion", "eliminar", True) And lbln_desafiliar
            Else
                ' Fallback check: the line's own sucursal is tested for the paraAlquiler flag
                ' instead.
                sucAlquiler = samm_datos.ter_sucursal.f_dttter_sucursales("id=" & equipo.a_int_id_sucursal & " and paraAlquiler=1", "", "", web.f_str_empresaActual("ter_sucursal"))

                If sucAlquiler.Rows.Count > 0 And equipo.a_dat_fechaDevolucion_ff = "01/01/1900" Then

                    CType(bti_desafiliar, System.Web.UI.WebControls.ImageButton).Enabled = f_bln_validarPermiso("configuracion", "eliminar", True) And lbln_desafiliar
                Else
                    CType(bti_desafiliar, System.Web.UI.WebControls.ImageButton).Enabled = False
                End If
            End If
        Else
            CType(bti_desafiliar, System.Web.UI.WebControls.ImageButton).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets a_int_idRegistro, which every later rebind and the popup parameter read. An id of zero
    ''' or less hides the grid and its buttons.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_idAlquiler As Integer)
        MyBase.s_enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler
        If p_idAlquiler > 0 Then
            Me.s_mostrarControles()
            Me.s_enlazarGrilla()

            CType(bti_crearOT, System.Web.UI.WebControls.ImageButton).Visible = False

            ' Print opens the same popup as edit, but keyed by alq= (the whole rental) instead of
            ' id= (one line).
            CType(bti_imprimir, System.Web.UI.WebControls.ImageButton).OnClientClick = "popup_ventanaNuevo('equ_detallealquiler','' ,'' ,'' ,'&alq=" & a_int_idRegistro & "');return false;"

            CType(bti_editar, System.Web.UI.WebControls.ImageButton).Enabled = Me.f_bln_validarPermiso("equ_detalleAlquiler", "editar", True)
            CType(bti_imprimir, System.Web.UI.WebControls.ImageButton).Enabled = Me.f_bln_validarPermiso("equ_detalleAlquiler", "imprimir", True)
            ' Enabled by permission only; a later row selection may disable it again.
            CType(bti_desafiliar, System.Web.UI.WebControls.ImageButton).Enabled = Me.f_bln_validarPermiso("configuracion", "eliminar", True)
        Else
            Me.s_ocultarControles()
        End If
    End Sub

    Private Sub s_mostrarControles()
        gri_detalle.Visible = True
        bti_editar.Visible = True
        bti_imprimir.Visible = True
        bti_desafiliar.Visible = True
        rbl_filtro.Visible = True

        ' The radio items are added only once, so postbacks keep the user's choice. The default
        ' "1" shows equipment currently in rental.
        If rbl_filtro.Items.Count = 0 Then
            Dim li_filtro As ListItem
            li_filtro = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposEnAlquiler"), "1")
            rbl_filtro.Items.Add(li_filtro)

            li_filtro = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposReservados"), "2")
            rbl_filtro.Items.Add(li_filtro)

            li_filtro = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equiposDevueltos"), "3")
            rbl_filtro.Items.Add(li_filtro)

            li_filtro = New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "todos"), "0")
            rbl_filtro.Items.Add(li_filtro)

            rbl_filtro.SelectedValue = "1"
        End If
    End Sub

    Private Sub s_ocultarControles()
        gri_detalle.Visible = False
        bti_editar.Visible = False
        bti_imprimir.Visible = False
        bti_desafiliar.Visible = False
        rbl_filtro.Visible = False
    End Sub

    Private Sub s_enlazarGrilla()
        ' Clears the selection so a stale index does not point at a row from the previous query.
        gri_detalle.a_int_indiceSeleccionado = -1
        Dim ldtt_datos As DataTable = Nothing
        ' Filter values are 0 for all lines, 1 for en alquiler (line and equipment sucursal equal,
        ' no return date), 2 for reservados (sucursals differ, no return date) and 3 for devueltos
        ' (sucursals differ, return date after 01/01/1900). Only value 2 has no sort order.
        If rbl_filtro.SelectedValue = "0" Then
            ldtt_datos = samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idRegistro, "fechadespacho_ff DESC" _
                                                                                   , "id,equ_equipo_equipo,equ_equipo_equipo_serial,ter_sucursal_sucursal,fechadespacho_ff,fechaUltimaFactura_fh,fechadevolucion_ff,horometro" _
                                                                                   , web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "3" Then 'devueltos
            ldtt_datos = samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("equ_equipo_id_sucursal <> id_sucursal and fechaDevolucion_ff>" & samm_datos.Idae.f_str_fechaBD(#1/1/1900#) & " and [id_documento.alquiler]=" & a_int_idRegistro _
                                                                               , "fechadespacho_ff DESC" _
                                                                               , "id,equ_equipo_equipo,equ_equipo_equipo_serial,ter_sucursal_sucursal,fechadespacho_ff,fechaUltimaFactura_fh,fechadevolucion_ff,horometro" _
                                                                               , web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "2" Then 'reservados
            ldtt_datos = samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("equ_equipo_id_sucursal <> id_sucursal and fechaDevolucion_ff=" & samm_datos.Idae.f_str_fechaBD(#1/1/1900#) & " and [id_documento.alquiler]=" & a_int_idRegistro _
                                                                               , "" _
                                                                               , "id,equ_equipo_equipo,equ_equipo_equipo_serial,ter_sucursal_sucursal,fechadespacho_ff,fechaUltimaFactura_fh,fechadevolucion_ff,horometro" _
                                                                               , web.f_str_empresaActual("equ_alquiler"))
        ElseIf rbl_filtro.SelectedValue = "1" Then 'en alquiler
            ldtt_datos = samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("equ_equipo_id_sucursal=id_sucursal and fechaDevolucion_ff=" & samm_datos.Idae.f_str_fechaBD(#1/1/1900#) & " and [id_documento.alquiler]=" & a_int_idRegistro _
                                                                               , "fechadespacho_ff DESC" _
                                                                               , "id,equ_equipo_equipo,equ_equipo_equipo_serial,ter_sucursal_sucursal,fechadespacho_ff,fechaUltimaFactura_fh,fechadevolucion_ff,horometro" _
                                                                               , web.f_str_empresaActual("equ_alquiler"))
        End If

        gri_detalle.s_enlazar(ldtt_datos, False)
    End Sub

    Private Sub s_eliminar()
        ' A value of 0 or less means no row is selected, so nothing is removed.
        If gri_detalle.a_int_valorSeleccionado > 0 Then
            Dim ldat_detalleAlquiler As New equ_detalleAlquiler(gri_detalle.a_int_valorSeleccionado, web.f_int_usuarioActual)
            ' Removes the equipment from the rental document through the business layer. The
            ' rebind that follows refreshes both the grid and the buttons.
            doc_Alquiler.f_str_eliminarEquipoReservado(ldat_detalleAlquiler.a_int_id_equipo, ldat_detalleAlquiler.a_int_id_documento_alquiler, True, web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))
            Me.s_enlazar(a_int_idRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Only the grid is rebound; the button scripts and states set by the last selection stay as
    ''' they were.
    ''' </summary>
    Protected Sub rbl_filtro_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_filtro.SelectedIndexChanged

        Me.s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Requires the hosting page to be a FormularioASPX. The parameter has the form
    ''' "rentalId#equipmentId": for rental 12 and a selected line whose equipment is 40, it is
    ''' "12#40".
    ''' </summary>
    Private Sub s_abrirPop(ByVal p_str_control As String)
        CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        CType(Page, FormularioASPX).popup.a_str_control = "equ/" & p_str_control & ".ascx"
        CType(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_control)
        CType(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro & "#" & New equ_detalleAlquiler(gri_detalle.a_int_valorSeleccionado, 0).a_int_id_equipo
        CType(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Protected Sub bti_desafiliar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_desafiliar.Click
        ' s_eliminar repeats this check.
        If gri_detalle.a_int_valorSeleccionado > 0 Then
            s_eliminar()
        End If
    End Sub

End Class
End Namespace
