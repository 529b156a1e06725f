' A popup user control for searching for and picking a work order. Its parameter is the id of the
' order being edited. When the parameter is zero, or that order has no equipment, it shows the
' filter fields for a free search. Otherwise it hides the filters and lists at once the other
' orders of the same equipment. Both paths build a SQL filter string that leaves out the CAN, CER
' and NUE states and pass it to s_llenarGrilla. Picking a grid row raises the base Aceptar event.
' ViewState carries the parameter and the visible-fields flag across postbacks.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web
Imports capadatos.samm_datos

Namespace samm_componentes
Public Class controles_ort_pop_busquedaOT
    Inherits Componente

#Region "Metodos Sobrecargados"

    ''' <summary>
    ''' The parameter must be a numeric string because of CInt. It is kept in ViewState so that
    ''' btiAceptar_Click and s_filtroEquipos can read it on later postbacks. a_bol_camposVisibles is
    ''' only ever set to True. On the equipment path it stays unset, and CBool of that empty entry
    ''' gives False in s_llenarGrilla.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.ViewState("a_parametros_pop") = p_str
        If CInt(ViewState("a_parametros_pop")) = 0 Then
            Me.ViewState("a_bol_camposVisibles") = True
            s_inicializarControles()
            s_cssBusqueda()
        Else
            ' The order is loaded only to read its equipment id. An id of 0 means no equipment, so
            ' the free search is used.
            Dim doc As New doc_documento_ot(CInt(p_str), web.f_int_usuarioActual())
            If doc.a_int_id_equipo = 0 Then
                Me.ViewState("a_bol_camposVisibles") = True
                s_inicializarControles()
                s_cssBusqueda()
            Else
                'Solo serán seleccionables las OT del mismo equipo de la OT ingresada (doc)
                pnl_filtros.Visible = False
                ' This must be set before s_filtroEquipos, which appends the equipment name to
                ' this label.
                Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mismoEquipoOt")
                s_filtroEquipos()
            End If
        End If
    End Sub

#End Region

#Region "Diseño y Formato"

    ''' <summary>
    ''' Sets the filter captions from resources and binds the four lookup lists. Only the
    ''' free-search path calls it.
    ''' </summary>
    Private Sub s_inicializarControles()

        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_ot_id_sucursal
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_id_tipoServicio.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio
        lbl_id_zona.Text = Resources.res_metadata.gen_zona_zona
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_documentoOT.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_documento_numero")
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
        bus_tercero_cliente.CssClass = "_bus"
        txt_documentoOT.CssClass = "txt_formulario_bus"
        txt_prefijoOT.CssClass = "txt_formulario_bus"

    End Sub

#End Region

#Region "Metodos"

    Private Sub s_llenarGrilla(p_str_filtro As String)

        Dim dtt_maestro As DataTable = doc_documento_ot.f_dttdoc_documento_otes(p_str_filtro, "", "id,doc_documento_ot_prefijo, doc_documento_ot_documento_numero,ter_sucursal_sucursal,gen_zona_zona,doc_documento_ot_ter_tercero_cliente_tercero, [doc_documento_ot_fecha_fh],gen_tipoServicio_tipoServicio,doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento,ort_departamentoSolicitud_departamentoSolicitud", web.f_str_empresaActual("doc_documento.ot"))

        ' With no rows the grid div is hidden. Callers reset that style to "" before filling, so a
        ' hidden grid from an earlier search is shown again.
        If dtt_maestro.Rows.Count > 0 Then
            grilla.a_bln_mostrarSeleccionador = True
            grilla.a_bol_mostrarConfirm = True
            grilla.s_enlazar(dtt_maestro, False)
            Me.lbl_mensaje.Text = ""
        Else
            ' With the filters visible it shows the empty-grid text. On the equipment path it
            ' shows the no-order text.
            Me.lbl_mensaje.Text = IIf(CBool(Me.ViewState("a_bol_camposVisibles")), web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia"), web.f_str_textoDesdeArchivoRecurso("res_mensajes", "reporteSinOt"))
            div_grilla.Attributes.Item("style") = "display:none"
        End If

    End Sub

    Protected Sub grilla_Seleccionar(sender As Object, e As EventArgs) Handles grilla.Seleccionar

        s_aceptar(grilla.a_int_valorSeleccionado)

    End Sub

    Private Sub s_aceptar(p_int_idValorSeleccionado As Integer)

        ' The argument is "ID|" plus the picked id, for example "ID|42" under the command name
        ' "documentoOT".
        MyBase.OnAceptar(New CommandEventArgs("documentoOT", "ID|" & p_int_idValorSeleccionado))

    End Sub

    ''' <summary>
    ''' Each optional clause starts with "and ", and the state clause is always added. Substring(4)
    ''' then drops the first four characters. For example, prefix "A" alone gives "and
    ''' [doc_documento_ot_prefijo]= 'A' and ...", which becomes "[doc_documento_ot_prefijo]= 'A' and
    ''' ...".
    ''' </summary>
    Private Function f_str_capturaFiltro() As String

        Dim l_str_filtro As String = ""

        If txt_documentoOT.Text <> "" Then
            ' Single quotes are doubled so the typed text stays inside the SQL literal, so O'B
            ' becomes 'O''B'.
            l_str_filtro = (l_str_filtro & ("and " & "[doc_documento_ot_documento_numero]= '" & Replace(txt_documentoOT.Text, "'", "''") & "'"))
        End If
        If txt_prefijoOT.Text <> "" Then
            l_str_filtro = (l_str_filtro & ("and " & "[doc_documento_ot_prefijo]= '" & Replace(txt_prefijoOT.Text, "'", "''") & "'"))
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_str_filtro = (l_str_filtro & ("and [id_sucursal]=" & bus_sucursal.ValorSeleccionado))
        End If
        If bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro = (l_str_filtro & ("and [id_zona]=" & bus_zona.ValorSeleccionado))
        End If
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            l_str_filtro = (l_str_filtro & ("and [doc_documento_ot_id_tercero_cliente]=" & bus_tercero_cliente.ValorSeleccionado))
        End If
        If bus_tipoServicio.ValorSeleccionado > 0 Then
            l_str_filtro = (l_str_filtro & ("and [id_tipoServicio]=" & bus_tipoServicio.ValorSeleccionado))
        End If
        If fec_fecha_fh.Texto <> "" Then
            ' Style 103 reads dd/mm/yyyy, which matches the Format pattern. This gives an
            ' inclusive lower bound at midnight of the chosen day.
            l_str_filtro = (l_str_filtro & (" and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"))
        End If
        If fec_fecha_fh_bus.Texto <> "" Then
            ' The date string has no time, so this bound is midnight at the start of the day after
            ' the chosen day, which keeps every order of the chosen day.
            l_str_filtro = (l_str_filtro & (" and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"))
        End If

        ' Because this clause is always added, the returned filter is never empty.
        l_str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "

        l_str_filtro = l_str_filtro.Substring(4)

        Return l_str_filtro

    End Function

    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click

        Dim l_str_filtro As String = ""
        div_grilla.Attributes.Item("style") = ""
        l_str_filtro = f_str_capturaFiltro()


        ' A positive parameter means an order is being edited, so that order is left out of its
        ' own results.
        If CInt(Me.ViewState("a_parametros_pop")) > 0 Then
            If l_str_filtro <> "" Then
                l_str_filtro += " and id<>" & CInt(Me.ViewState("a_parametros_pop"))
            Else
                l_str_filtro = "id<>" & CInt(Me.ViewState("a_parametros_pop"))
            End If
        End If

        s_llenarGrilla(l_str_filtro)

    End Sub

    Private Sub s_filtroEquipos()

        'Instancia la OT que se esta editanto (puede ser nueva)
        Dim doc As New doc_documento_ot(CInt(Me.ViewState("a_parametros_pop")), web.f_int_usuarioActual())
        Dim equ As New equ_equipo(doc.a_int_id_equipo, web.f_int_usuarioActual())
        Dim l_str_filtro As String = ""
        ' This filter is built without a leading "and", so it needs no trimming. It keeps orders
        ' of the same equipment and drops the edited order and the CAN, CER and NUE states.
        l_str_filtro = l_str_filtro & "[id_equipo]=" & doc.a_int_id_equipo
        l_str_filtro = l_str_filtro & " and [id]<>" & DirectCast(doc, doc_documento).a_int_id
        l_str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "
        div_grilla.Attributes.Item("style") = ""
        Me.lbl_mensaje.Text &= "  (" & equ.a_str_equipo & ")"
        s_llenarGrilla(l_str_filtro)

    End Sub

#End Region

End Class
End Namespace
