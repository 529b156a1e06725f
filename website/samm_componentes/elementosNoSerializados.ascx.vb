' A user control that lists the rows returned by f_dtt_consultaRepuestosXalquiler for one record
' id in the grid grd_detalle. s_enlazar stores the id and, when it is positive, sets the label
' texts and binds the grid. Binding queries the configuration object, replaces grid headers
' written as "resource,key" with resource text, and turns each catalog name into a link. Refresh
' and paging rebind the grid. The "verDetalleNoSer" row command opens a popup on the host page
' with the parameter "catalogId|recordId".
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_equ_inc_elementosNoSerializados
    Inherits Componente

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' The base call runs first, then a zero or negative id takes the hide branch instead of
    ''' querying.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_idAlquiler As Integer)

        MyBase.s_enlazar(p_idAlquiler)

        ' The grid query and the popup parameter both read a_int_idRegistro, so it is set before
        ' s_enlazarGrilla runs.
        a_int_idRegistro = p_idAlquiler
        If p_idAlquiler > 0 Then
            s_mostrarControles()
            s_enlazarGrilla()

        Else
            s_ocultarControles()
        End If

    End Sub

    Private Sub s_mostrarControles()
        lbl_catalogo.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_catalogo")
        lbl_fecha.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "doc_documento_fecha_fh")
        lbl_sucursal.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")

    End Sub

    Private Sub s_ocultarControles()

    End Sub

    Private Sub s_enlazarGrilla()

        Dim dtt_datos As DataTable

        dtt_datos = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion().f_dtt_consultaRepuestosXalquiler(a_int_idRegistro, "id,id_catalogo,cat_catalogo_catalogo  ,cat_catalogo_codigoInventario,ter_sucursal_sucursal,fechadespacho_ff,fechaUltimaFactura_fh,fechadevolucion_ff,cantidadSolicitada,cantidadAlquilada")


        ' A header such as "res_metadata,key" is split at the comma into resource file and key. It
        ' is replaced in place, so later binds skip it unless the translated text itself contains
        ' a comma.
        For Each campo As Web.UI.WebControls.DataControlField In Me.grd_detalle.Columns
            If campo.HeaderText.Contains(",") Then
                campo.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(campo.HeaderText.Split(","c)(0), campo.HeaderText.Split(","c)(1))
            End If
        Next

        ' Links are built before binding, while id_catalogo is still in the table; the helper then
        ' drops that column so it does not appear in the grid.
        dtt_datos = f_dtt_agregarLink(dtt_datos)
        grd_detalle.DataSource = dtt_datos
        grd_detalle.DataBind()

    End Sub

    ''' <summary>
    ''' The host page must be a FormularioASPX or the cast throws. Visibility is set last, after the
    ''' control, title and parameter.
    ''' </summary>
    Private Sub s_abrirPop(p_str_control As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        With CType(Page, website.samm_web.FormularioASPX)
            .popup.a_bol_mostrarSAMM = False
            .popup.a_str_control = p_str_control
            .popup.a_str_titulo = p_str_titulo
            .popup.a_str_parametro = p_str_parametro
            .popup.a_bol_visible = True
        End With
    End Sub

    Private Function f_dtt_agregarLink(p_dtt As DataTable) As DataTable

        For Each l_dtr As DataRow In p_dtt.Rows
            ' For example, id_catalogo 15 and name "Filtro" give an anchor to
            ' .../cat_catalogo_repuesto.aspx?id=15 with the text "Filtro".
            l_dtr("cat_catalogo_catalogo") = " <a cssclass='lbl' target='_blank'   href='" + website.samm_web.web.f_str_sitioWeb() + "/forms/cat/cat_catalogo_repuesto.aspx?id=" & l_dtr("id_catalogo") & "'>" & l_dtr("cat_catalogo_catalogo") & "</a> "
        Next
        p_dtt.Columns.Remove("id_catalogo")

        Return p_dtt

    End Function


    Private Function f_str_obtenerFiltro() As String
        ' The leading " and 1=1 " lets every condition be appended with " and". For example,
        ' catalog "4,9" with no branch and no date gives " and 1=1  and id_catalogo in (4,9)".
        Dim l_str_filtro As String = " and 1=1 "

        If Me.bus_catalogo.ValorSeleccionado <> "" Then
            l_str_filtro = l_str_filtro + " and id_catalogo in (" + f_str_listaEnteros(Me.bus_catalogo.ValorSeleccionado) + ")"
        End If

        If Me.bus_sucursal.ValorSeleccionado <> "" Then
            l_str_filtro = l_str_filtro + " and id_sucursal in (" + f_str_listaEnteros(Me.bus_sucursal.ValorSeleccionado) + ")"
        End If

        If Me.fec_fecha.FechaSeleccionada <> Nothing Then
            l_str_filtro = l_str_filtro + " and fechadespacho_ff =" + capadatos.samm_datos.Idae.f_str_fechaBD_hora(Me.fec_fecha.FechaSeleccionada)
        End If

        Return l_str_filtro

    End Function

    ''' <summary>
    ''' Blank pieces are skipped, and each other piece is parsed and reprinted as an integer with
    ''' the invariant culture. For example, " 3, ,07" becomes "3,7". A non-numeric piece makes
    ''' Integer.Parse throw.
    ''' </summary>
    Private Shared Function f_str_listaEnteros(ByVal p_str_valores As String) As String
        Dim l_lst As New Global.System.Collections.Generic.List(Of String)
        For Each l_str_parte As String In p_str_valores.Split(","c)
            If l_str_parte.Trim() <> "" Then
                l_lst.Add(Integer.Parse(l_str_parte.Trim(), Global.System.Globalization.CultureInfo.InvariantCulture).ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", l_lst)
    End Function

    Protected Sub grd_detalle_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        ' The new page index only takes effect when the grid is bound again.
        grd_detalle.PageIndex = e.NewPageIndex
        s_enlazarGrilla()
    End Sub

    Protected Sub grd_detalle_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_detalle.RowCommand

        If e.CommandName = "verDetalleNoSer" Then
            ' CommandArgument must convert to an integer. The detail row supplies the catalog id,
            ' which is joined to the current record id, for example "15|42".
            Dim l_detalle As New capadatos.samm_datos.equ_detalleAlquiler(CInt(e.CommandArgument), -1)
            s_abrirPop("alq/pop_movimiento.ascx", CStr(CType(l_detalle.a_int_id_catalogo, String) & "|" & CType(a_int_idRegistro, String)), website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "movimientorepuesto"))
        End If
    End Sub

End Class
End Namespace
