' Builds the search panel for work-order scheduling and turns its selections into a SQL filter
' string. s_enlazar binds each lookup control and styles it. For a client user with an
' authenticated third party, that party is preselected and narrows the branch and equipment lists.
' Choosing a third party or a branch cascades its filter down to dependent lookups. Each
' selection, the date button or the report option rebuilds the filter through f_str_obtenerFiltro
' and raises filtrar.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_ort_inc_busquedaOtProgramacion
    Inherits Componente


    ''' <summary>
    ''' Listeners receive a CommandEventArgs named "filtrar" whose CommandArgument is the filter
    ''' string, so they must cast the EventArgs to read it.
    ''' </summary>
    Public Event filtrar As EventHandler

    ''' <summary>
    ''' The base binding runs first, then the lookups are bound and preselected, then styles are
    ''' applied.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_inicializarControles()

        'Dar estilo css a los controles de búsqueda
        s_cssBusqueda()
    End Sub

    Private Sub s_inicializarControles()
        Dim lb_cliente As Boolean = Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaUsuario)
        Dim lb_proveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaUsuario)
        Dim li_terceroAutenticado As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh

        'Habilitar los campos
        bus_sucursal.s_enlazar()
        ' Only active third parties with a positive id are offered.
        bus_tercero.a_str_filtros = " id > 0 and active = 1"
        bus_tercero.s_enlazar()
        bus_equipo.s_enlazar()
        bus_depto.s_enlazar()

        'Asignar valores a control de búsqueda
        If (lb_cliente AndAlso li_terceroAutenticado > 0) Then
            ' Preselecting the authenticated party also narrows the branch and equipment lookups.
            ' Other users get no preselection.
            bus_tercero.ValorSeleccionado = li_terceroAutenticado
            s_tercero(li_terceroAutenticado)
        End If
    End Sub


    Private Sub s_cssBusqueda()
        'Asignar estilos a los controles
        bus_sucursal.CssClass = "_bus"
        bus_tercero.CssClass = "_bus"
        bus_equipo.CssClass = "_bus"
        bus_depto.CssClass = "_bus"
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"
    End Sub

    ''' <summary>
    ''' A positive id narrows both dependent lookups. Zero or a negative id clears their temporary
    ''' filter. Both are rebound either way so their lists reflect the change.
    ''' </summary>
    Public Sub s_tercero(ByVal p_int_idTercero As Integer)
        If (p_int_idTercero > 0) Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
        End If

        bus_equipo.s_enlazar()
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' This replaces the equipment lookup's temporary filter, so a third-party filter set earlier
    ''' by s_tercero is dropped in favour of the branch.
    ''' </summary>
    Public Sub s_sucursal(ByVal p_int_idSucursal As Integer)
        If (p_int_idSucursal > 0) Then
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & p_int_idSucursal
        Else
            bus_equipo.a_str_filtroTemporal = ""
        End If
        bus_equipo.s_enlazar()
    End Sub

    Public Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and ...". With nothing selected, the
        ' result matches all rows.
        Dim ls_filtro As String = "1=1"
        If bus_equipo.ValorSeleccionado > 0 Then
            ls_filtro &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            ls_filtro &= " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero.ValorSeleccionado
        End If
        If bus_depto.ValorSeleccionado > 0 Then
            ls_filtro &= " and [id_departamentoSolicitud] =" & bus_depto.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            ls_filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        If fec_fecha_fh.Texto <> "" Then
            ' The start date is inclusive. Style 103 parses the text as dd/mm/yyyy, which matches
            ' the Format pattern used here.
            ls_filtro &= " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fecha_fh_bus.Texto <> "" Then
            ' The end date is made inclusive by comparing against the next midnight. For example,
            ' an end of 15/03/2024 becomes < 16/03/2024 00:00, so orders from late on the 15th are
            ' kept.
            ls_filtro &= " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If bus_zona.ValorSeleccionado > 0 Then
            ls_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        ' "1" keeps orders that have an active scheduling row with id_tipoprogramacion 6. "0"
        ' excludes them. Any other value adds no condition.
        If rbl_reporte.SelectedValue <> Nothing Then
            If rbl_reporte.SelectedValue = "1" Then 'SI
                ls_filtro &= " and id in (select distinct [id_documento.ot] from ort_programacion where active=1 and id_tipoprogramacion=6)"
            ElseIf rbl_reporte.SelectedValue = "0" Then 'NO
                ls_filtro &= " and id not in (select distinct [id_documento.ot] from ort_programacion where active=1 and id_tipoprogramacion=6)"
            End If
        End If

        Return ls_filtro
    End Function

    ''' <summary>
    ''' The cascade runs before the filter is built and raised.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        s_sucursal(bus_sucursal.ValorSeleccionado)
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    ''' <summary>
    ''' The date pickers have no handler here, so date changes reach listeners only through this
    ''' button.
    ''' </summary>
    Protected Sub bti_buscarFecha_Click(sender As Object, e As ImageClickEventArgs) Handles bti_buscarFecha.Click
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub
    Protected Sub bus_depto_seleccionar(sender As Object, e As EventArgs) Handles bus_depto.seleccionar
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub
    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    Protected Sub rbl_reporte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_reporte.SelectedIndexChanged
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))

    End Sub

End Class
End Namespace
