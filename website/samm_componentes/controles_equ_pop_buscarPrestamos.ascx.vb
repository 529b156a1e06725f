' A popup search control for equipment loans that turns the user's choices (technician, equipment
' model, loan date range, loan state, serial text) into a filter expression plus a readable
' summary. s_establecerParametro must run first so the three lookup controls are bound to their
' tables and the date labels are set. When Aceptar is clicked, s_capturaFiltro adds one clause per
' filled criterion, each starting with "and ", and one summary piece per criterion, each starting
' with a comma. It then trims both prefixes and passes the result to OnAceptar under the
' "filtroAvanzado" command.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_equ_pop_buscarPrestamos
    Inherits Componente


    ''' <summary>
    ''' Binds each lookup control to its source table after the base call, so the lists are loaded
    ''' before the user can pick from them.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        busModelo.a_str_tabla = "cat_catalogo.equipo"
        busModelo.s_enlazar()

        busTecnico.a_str_tabla = "seg_usuario"
        busTecnico.s_enlazar()

        bus_estado.a_str_tabla = "equ_estadoPrestamo"
        bus_estado.s_enlazar()

        lbl_fechaPrestamo_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaPrestamo_ff_busA.Text = Resources.res_controles.a

        lbl_fechaPrestamo_ff.Text = Resources.res_metadata.equ_prestamo_fechaprestamo_ff
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub

    Sub s_capturaFiltro()
        Dim str_filtro As String = ""
        Dim str_visual As String = ""

        ' A selected value of zero or less means no choice, so the criterion is skipped.
        If busTecnico.ValorSeleccionado > 0 Then
            str_filtro = str_filtro + "and id_usuario_entrego = " & busTecnico.ValorSeleccionado & " "
            ' Uses assignment instead of appending because this is the first possible summary
            ' piece.
            str_visual = "," + Resources.res_metadata.equ_prestamo_id_usuario_entrego + " = " + (New seg_usuario(busTecnico.ValorSeleccionado, web.f_int_usuarioActual()).a_str_nombre)
        End If

        ' The model cannot be filtered on the loan directly, so it is resolved in two steps:
        ' equipment ids for that catalog entry, then the loan ids linked to those equipments. For
        ' example, equipments 5 and 9 lent in loans 12 and 30 give "and id in (12,30)".
        If busModelo.ValorSeleccionado > 0 Then
            Dim dttequ_equipo As DataTable = equ_equipo.f_dttequ_equipos("[id_catalogo.equipo]=" & busModelo.ValorSeleccionado, "", "id", "")
            Dim catalogo_equipo As New cat_catalogo_equipo(busModelo.ValorSeleccionado, 1)
            If dttequ_equipo.Rows.Count > 0 Then
                Dim str_devolucion As String = Miscelanea.f_str_campoToComas(dttequ_equipo, "id", ",")
                Dim dttequ_prestamo_equipo As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_equipo in (" + str_devolucion + ") ", "", "id,id_prestamo", "")
                If dttequ_prestamo_equipo.Rows.Count > 0 Then
                    Dim str_prestamo As String = Miscelanea.f_str_campoToComas(dttequ_prestamo_equipo, "id_prestamo", ",")
                    str_filtro = str_filtro + "and id in (" + str_prestamo + ") "
                Else
                    ' No loan matches, so "id in ( -1 )" forces an empty result instead of
                    ' dropping the criterion.
                    str_filtro = str_filtro + "and id in ( -1 ) "
                End If
            Else
                str_filtro = str_filtro + "and id in ( -1 ) "
            End If
            str_visual = str_visual + "," + web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_id_catalogo_equipo") + " = " + catalogo_equipo.a_str_catalogo_equipo
        End If

        ' The DateTime default value (01/01/0001) means no date was picked.
        If fec_fechaPrestamo_ff.FechaSeleccionada <> CDate("01/01/0001 00:00") Then
            str_filtro = str_filtro + "and fechaprestamo_ff >= '" & fec_fechaPrestamo_ff.FechaSeleccionada & "' "
            str_visual = str_visual + "," + Resources.res_metadata.equ_prestamo_fechaprestamo_ff + " >= " & fec_fechaPrestamo_ff.FechaSeleccionada
        End If

        ' Upper bound of the range; with only one of the two dates picked, the range is open on
        ' the other side.
        If fec_fechaPrestamo_ff_bus.FechaSeleccionada <> CDate("01/01/0001 00:00") Then
            str_filtro = str_filtro + "and fechaprestamo_ff <= '" & fec_fechaPrestamo_ff_bus.FechaSeleccionada & "' "
            str_visual = str_visual + "," + Resources.res_metadata.equ_prestamo_fechaprestamo_ff + " <= " & fec_fechaPrestamo_ff_bus.FechaSeleccionada
        End If

        If bus_estado.ValorSeleccionado > 0 Then
            str_filtro = str_filtro + "and id_estadoPrestamo = " & bus_estado.ValorSeleccionado & " "
            str_visual = str_visual + "," + Resources.res_metadata.equ_prestamo_id_estadoprestamo + " = " + (New equ_estadoPrestamo(bus_estado.ValorSeleccionado, web.f_int_usuarioActual()).a_str_estadoPrestamo)
        End If

        If txt_serial.Text <> "" Then
            ' Same two-step resolution as the model criterion, matching any serial that contains
            ' the typed text; single quotes are doubled.
            Dim dttequ_equipo As DataTable = equ_equipo.f_dttequ_equipos("equipo_serial like '%" + txt_serial.Text.Replace("'", "''") + "%'", "", "id", "")
            If dttequ_equipo.Rows.Count > 0 Then
                Dim str_devolucion As String = Miscelanea.f_str_campoToComas(dttequ_equipo, "id", ",")
                Dim dttequ_prestamo_equipo As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_equipo in (" + str_devolucion + ") ", "", "id,id_prestamo", "")
                If dttequ_prestamo_equipo.Rows.Count > 0 Then
                    Dim str_prestamo As String = Miscelanea.f_str_campoToComas(dttequ_prestamo_equipo, "id_prestamo", ",")
                    str_filtro = str_filtro + "and id in (" + str_prestamo + ") "
                Else
                    str_filtro = str_filtro + "and id in ( -1 ) "
                End If
            Else
                str_filtro = str_filtro + "and id in ( -1 ) "
            End If
            str_visual = str_visual + "," + web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial") + " " + web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "contiene") + " " + txt_serial.Text
        End If

        ' Substring(4) drops the leading "and " and Substring(1) drops the leading comma, joined
        ' by "@". For example, "and id_estadoPrestamo = 2 " gives "id_estadoPrestamo = 2 @"
        ' followed by the state summary. Every branch extends both strings, so a non-empty filter
        ' always has a summary.
        If str_filtro <> "" Then
            MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", str_filtro.Substring(4) + "@" + str_visual.Substring(1)))
        Else
            ' With no criteria, an empty argument with no "@" is sent.
            MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", str_filtro))
        End If
    End Sub

End Class
End Namespace
