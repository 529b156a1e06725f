' Search panel for work orders to report on that binds its lookups and, on confirm, builds a SQL
' filter from the chosen sub-type, branch, zone, client, service type and date range. Orders in
' states CAN, CER and NUE are always left out. The result goes out through the base class's
' OnAceptar as a "filtroAvanzado" command. s_establecerParametro has to run first so the lookups
' are bound.
Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Strings
Imports website.Estandares
Imports samm_consultas

Namespace samm_componentes
Partial Public Class controles_ort_pop_busquedaOtReportar
    Inherits Componente


    ''' <summary>
    ''' Runs the base setup, then sets the labels from the metadata resources and binds and styles
    ''' the lookups.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)

        MyBase.s_establecerParametro(p_str)

        s_inicializarControles()
        s_cssBusqueda()

    End Sub


    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub

    Private Sub s_inicializarControles()

        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_ot_id_sucursal
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tipoServicio.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio
        lbl_id_zona.Text = Resources.res_metadata.gen_zona_zona
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente

        bus_subtipoDocumento.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_tercero_cliente.s_enlazar()
        bus_tipoServicio.s_enlazar()
        bus_zona.s_enlazar()
    End Sub


    Private Sub s_cssBusqueda()

        bus_tipoServicio.CssClass = "_bus"
        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "_bus"
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"

        bus_subtipoDocumento.CssClass = "_bus"
        bus_tercero_cliente.CssClass = "_bus"

    End Sub

    Public Sub s_capturaFiltro()

        Dim l_str_filtro As String = ""

        ' Each lookup with a value above zero appends its own " and"-prefixed condition. Zero or
        ' less means nothing was chosen.
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [doc_documento_ot_id_subtipoDocumento]=" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_sucursal]=" & bus_sucursal.ValorSeleccionado
        End If


        If bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_zona]=" & bus_zona.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [doc_documento_ot_id_tercero_cliente]=" & bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_tipoServicio.ValorSeleccionado > 0 Then
            l_str_filtro &= " and [id_tipoServicio]=" & bus_tipoServicio.ValorSeleccionado
        End If
        ' Style 103 makes SQL Server read the text as dd/MM/yyyy, matching the Format call. The
        ' lower bound includes the start day from midnight.
        If fec_fecha_fh.Texto <> "" Then
            l_str_filtro &= " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fecha_fh_bus.Texto <> "" Then
            ' The time of day is dropped, so this bound is midnight at the start of the day after
            ' the chosen day, which keeps every order of the chosen day.
            l_str_filtro &= " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        ' This clause is appended every time, so the string is never empty, and the Substring call
        ' below cannot fail for lack of characters.
        l_str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "

        ' Drops the first four characters (" and") of the first condition. For example, with only
        ' branch 7, " and [id_sucursal]=7 and ..." becomes " [id_sucursal]=7 and ...".
        l_str_filtro = l_str_filtro.Substring(4)
        MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", l_str_filtro))

    End Sub
End Class
End Namespace
