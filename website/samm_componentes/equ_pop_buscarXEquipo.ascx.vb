' Popup filter control that turns three selections (branch, equipment, third party) into a rental
' filter for its host. Each selection above zero adds a condition on the equipment view and a
' "label=value" metadata entry. Matching equipment ids are then used to look up rental detail
' rows. Their rental ids become the filter the control raises through OnAceptar under the
' "filtroAvanzado" command. s_establecerParametro clears the selections before the popup is
' reused.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_equ_pop_buscarXEquipo
    Inherits Componente

#Region "Metodos"
    ''' <summary>
    ''' Sets every selector to -1 and rebinds it; s_capturaFiltro ignores values of zero or less, so
    ''' this clears all criteria.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        bus_equipo.ValorSeleccionado = -1
        bus_equipo.s_enlazar()
        bus_sucursal.ValorSeleccionado = -1
        bus_sucursal.s_enlazar()
        bus_tercero.ValorSeleccionado = -1
        bus_tercero.s_enlazar()

    End Sub
#End Region

#Region "Eventos"
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub
#End Region


    Sub s_capturaFiltro()
        Dim v_val_where As String = ""
        Dim v_str_where As String = ""
        Dim v_str_valorMeta As String = ""
        ' Each active selector adds an " and "-joined equipment-view condition plus a
        ' comma-terminated metadata pair; the branch check runs first, so it starts the metadata
        ' string.
        If bus_sucursal.ValorSeleccionado > 0 Then
            If v_val_where = "" Then
                v_val_where = "[id_sucursal]=" & bus_sucursal.ValorSeleccionado
            Else
                v_val_where = v_val_where & " and [id_sucursal]=" & bus_sucursal.ValorSeleccionado
            End If
            v_str_valorMeta = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_sucursal_id_sucursal") & "=" & bus_sucursal.ValorSeleccionado & ","
        End If

        If bus_equipo.ValorSeleccionado > 0 Then
            If v_val_where = "" Then
                v_val_where = "[id]=" & bus_equipo.ValorSeleccionado
            Else
                v_val_where = v_val_where & " and [id]=" & bus_equipo.ValorSeleccionado
            End If
            v_str_valorMeta &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipoatributo_id_equipo") & "=" & bus_equipo.ValorSeleccionado & ","
        End If

        If bus_tercero.ValorSeleccionado > 0 Then
            If v_val_where = "" Then
                v_val_where = "[id_tercero]=" & bus_tercero.ValorSeleccionado
            Else
                v_val_where = v_val_where & " and [id_tercero]=" & bus_tercero.ValorSeleccionado
            End If
            v_str_valorMeta &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & "=" & bus_tercero.ValorSeleccionado & ","
        End If


        If v_val_where <> "" Then
            ' Finds rental details whose equipment matches the conditions and returns their rental
            ' ids, newest first.
            Dim v_data_restriccion As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo in (select id from view_equ_equipo  where " & v_val_where & " ) ", " [id_documento.alquiler] desc", " [id_documento.alquiler] as id_alquiler", web.f_str_empresaActual("equ_detalleAlquiler"))
            If v_data_restriccion.Rows.Count > 0 Then
                ' Several details can share one rental, e.g. ids 7,5,7 become "7,5,7", which
                ' deduplicates to "id in(7,5)".
                v_val_where = Miscelanea.f_str_campoToComas(v_data_restriccion, "id_alquiler", ",")
                v_str_where = "id in(" & f_eliminarRepetidas(v_val_where) & ")"
            Else
                ' With no matching rentals the filter stays active instead of being dropped.
                v_str_where = "id in(-1)"
            End If


        End If
        If v_str_where <> "" Then
            ' The metadata is non-empty here because it grows along with the conditions, so
            ' Substring only trims the trailing comma.
            OnAceptar(New CommandEventArgs("filtroAvanzado", v_str_where & "@" & v_str_valorMeta.Substring(0, v_str_valorMeta.Length - 1)))
        Else
            OnAceptar(New CommandEventArgs("filtroAvanzado", ""))
        End If

    End Sub

    ''' <summary>
    ''' Keeps only the first occurrence of each comma-separated value, in order, e.g. "3,4,3" gives
    ''' "3,4"; values are compared as exact strings.
    ''' </summary>
    Function f_eliminarRepetidas(ByVal p_string As String) As String
        Dim v_str_temporal As String = ""
        Dim v_bol_repetido As Boolean = False
        For Each v_objeto In p_string.Split(","c)
            If v_str_temporal <> "" Then
                v_bol_repetido = False
                For Each v_clave_validar In v_str_temporal.Split(","c)
                    If v_clave_validar = v_objeto Then
                        v_bol_repetido = True
                    End If
                Next
                If Not v_bol_repetido Then
                    v_str_temporal = v_str_temporal & "," & v_objeto
                End If
            Else
                v_str_temporal = v_objeto
            End If
        Next
        Return v_str_temporal
    End Function
End Class
End Namespace
