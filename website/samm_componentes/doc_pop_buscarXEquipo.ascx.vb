' Turns the equipment, branch and third-party selectors into a filter on rental documents.
' s_establecerParametro clears all three selectors. When the user accepts, s_capturaFiltro finds
' the rental detail rows whose equipment matches the chosen values and collects their distinct
' rental document ids. It then raises OnAceptar with a "filtroAvanzado" command whose argument is
' "id in(...)@" followed by the label=value pairs of the chosen criteria, or an empty string when
' nothing was chosen.
Imports System.Data
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Public Class controles_doc_pop_buscarXEquipo
    Inherits Componente

#Region "Eventos"

    ''' <summary>
    ''' Every selector is set to -1 before it is rebound, so s_capturaFiltro sees no criterion until
    ''' the user picks one, because it only uses values above zero.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        bus_equipo.ValorSeleccionado = -1
        bus_equipo.s_enlazar()
        bus_sucursal.ValorSeleccionado = -1
        bus_sucursal.s_enlazar()
        bus_tercero.ValorSeleccionado = -1
        bus_tercero.s_enlazar()
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub

#End Region

#Region "Metodos"

    Sub s_capturaFiltro()
        Dim v_str_filtro As String = ""
        Dim v_str_filtroDoc As String = ""
        Dim v_str_llaveMetadatos As String = ""
        ' Each selector with a positive value adds one bracketed column condition and one
        ' "label=value," pair, where the label text comes from the res_metadata resource.
        If bus_sucursal.ValorSeleccionado > 0 Then
            If v_str_filtro = "" Then
                v_str_filtro &= "[id_sucursal]=" & bus_sucursal.ValorSeleccionado
            Else
                v_str_filtro &= "and [id_sucursal]=" & bus_sucursal.ValorSeleccionado
            End If
            v_str_llaveMetadatos &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_sucursal_id_sucursal") & "=" & bus_sucursal.ValorSeleccionado & ","
        End If
        If bus_equipo.ValorSeleccionado > 0 Then
            If v_str_filtro = "" Then
                v_str_filtro &= "[id]=" & bus_equipo.ValorSeleccionado
            Else
                v_str_filtro &= " and [id]=" & bus_equipo.ValorSeleccionado
            End If
            v_str_llaveMetadatos &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipoatributo_id_equipo") & "=" & bus_equipo.ValorSeleccionado & ","
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            If v_str_filtro = "" Then
                v_str_filtro &= "[id_tercero]=" & bus_tercero.ValorSeleccionado
            Else
                v_str_filtro &= " and [id_tercero]=" & bus_tercero.ValorSeleccionado
            End If
            v_str_llaveMetadatos &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & "=" & bus_tercero.ValorSeleccionado & ","
        End If
        If Not v_str_filtro = "" Then
            ' The conditions are applied to view_equ_equipo, and the subquery keeps the rental
            ' detail rows of the matching equipment. Only each row's rental document id is
            ' returned, newest first, for the current company.
            Dim v_dtt_datos As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_equipo in (select id from view_equ_equipo  where " & v_str_filtro & " ) ", " [id_documento.alquiler] desc", " [id_documento.alquiler] as id_alquiler", web.f_str_empresaActual("equ_detalleAlquiler"))
            If v_dtt_datos.Rows.Count > 0 Then
                ' Example: rows with rental ids 7, 7 and 3 give "7,7,3", f_eliminarRepetidas
                ' reduces that to "7,3", and the filter becomes "id in(7,3)".
                v_str_filtro = Miscelanea.f_str_campoToComas(v_dtt_datos, "id_alquiler", ",")
                v_str_filtroDoc = "id in(" & f_eliminarRepetidas(v_str_filtro) & ")"
            Else
                ' With no matching rental the filter still holds an id list, so the caller
                ' receives a filter that matches no document instead of no filter.
                v_str_filtroDoc = "id in(-1)"
            End If

        End If
        If Not v_str_filtroDoc = "" Then
            ' Substring drops the trailing comma of the last pair. The pair list is never empty
            ' here, because v_str_filtroDoc is only set when some selector added a pair.
            OnAceptar(New CommandEventArgs("filtroAvanzado", v_str_filtroDoc & "@" & v_str_llaveMetadatos.Substring(0, v_str_llaveMetadatos.Length - 1)))
        Else
            OnAceptar(New CommandEventArgs("filtroAvanzado", ""))
        End If
    End Sub
    ''' <summary>
    ''' Keeps each token at its first position. Tokens are compared as exact strings, so " 3" and
    ''' "3" count as different. Every token is checked against all kept ones, so the work grows with
    ''' the square of the count. Input "" returns "".
    ''' </summary>
    Public Function f_eliminarRepetidas(p_string As String) As String
        Dim v_str_cadenFinal As String = ""
        Dim v_bolrepetida As Boolean = False
        For Each str_cadena As String In p_string.Split(","c)
            If v_str_cadenFinal <> "" Then
                For Each Str_subCadena As String In v_str_cadenFinal.Split(","c)
                    If Str_subCadena = str_cadena Then
                        v_bolrepetida = True
                        Exit For
                    Else
                        v_bolrepetida = False
                    End If
                Next
                If v_bolrepetida = False Then
                    v_str_cadenFinal &= "," & str_cadena
                End If
            Else
                v_str_cadenFinal = str_cadena
            End If
        Next
        Return v_str_cadenFinal
    End Function

#End Region

End Class
End Namespace
