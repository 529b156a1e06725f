' Search panel for work-order scheduling that fills its lookup lists, lets the client lookup
' narrow the branch and equipment lists and the branch lookup narrow the equipment list, and on
' confirm turns the current selections into a SQL filter string. The filter goes out through the
' base class's OnAceptar as a "filtroAvanzado" command. s_establecerParametro must run first,
' since it binds the lookups the filter reads.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Strings
Imports website.Estandares
Imports samm_consultas

Namespace samm_componentes
Partial Public Class controles_ort_pop_busquedaOtProgramacion
    Inherits Componente


    ''' <summary>
    ''' Calls the base first, then binds the lookups and sets their styles, so the lists are ready
    ''' before any selection event or confirm reads them.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)

        MyBase.s_establecerParametro(p_str)

        s_inicializarControles()
        s_cssBusqueda()

    End Sub


    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", f_str_obtenerFiltro))
    End Sub


    Private Sub s_inicializarControles()

        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh

        bus_sucursal.s_enlazar()
        bus_tercero.s_enlazar()
        bus_zona.s_enlazar()

        ' Limits the status list to statuses whose id_tipoDocumento is 2 before binding it.
        bus_estado.a_str_filtros = "id_tipoDocumento=" & 2
        bus_estado.s_enlazar()


    End Sub

    Private Sub s_cssBusqueda()

        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "_bus"
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"
        bus_tercero.CssClass = "_bus"

    End Sub

    ''' <summary>
    ''' A positive client id becomes a temporary filter on both the branch and equipment lookups.
    ''' Zero or less clears both filters. Both lists are then rebound.
    ''' </summary>
    Public Sub s_tercero(p_int_idTercero As Integer)


        If p_int_idTercero > 0 Then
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
    ''' A positive branch id narrows the equipment list to that branch. Zero or less clears that
    ''' filter.
    ''' </summary>
    Public Sub s_sucursal(p_int_idSucursal As Integer)

        If p_int_idSucursal > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & p_int_idSucursal

        Else
            bus_equipo.a_str_filtroTemporal = ""

        End If

        bus_equipo.s_enlazar()

    End Sub


    Public Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each condition be appended with " and" whether or not one came
        ' before. A lookup at zero or less adds nothing. For example, zona 3 and estado 5 give
        ' "1=1 and [id_zona] =3 and [doc_documento_ot_id_estadoTipoDocumento] =5".
        Dim l_str_filtro As String = "1=1"

        If bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If bus_equipo.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        If bus_estado.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estado.ValorSeleccionado
        End If

        Return l_str_filtro

    End Function


    Protected Sub bus_tercero_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)
    End Sub

    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        s_sucursal(bus_sucursal.ValorSeleccionado)

    End Sub
End Class
End Namespace
