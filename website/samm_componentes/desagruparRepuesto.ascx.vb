' Breaks a grouped spare part back into its components in a chosen warehouse. Choosing a warehouse
' computes the maximum quantity that can be ungrouped and, if the part has an active record there,
' lists each component with its stock. Accepting checks the typed quantity against that maximum
' before calling the ungrouping logic and refreshing the grid.
Namespace samm_componentes
Partial Class controles_cat_pop_desagruparRepuesto
    Inherits Componente

    ''' <summary>
    ''' Maximum from the last grid bind, kept so s_desagrupar can check against it on a later
    ''' postback.
    ''' </summary>
    Private Property m_int_numMaximo() As Integer
        Get
            Return ViewState("m_int_numMaximo")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_numMaximo") = value
        End Set
    End Property

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_desagrupar()
    End Sub

    ''' <summary>
    ''' The warehouse picker is bound on every init so its selection is ready for later events.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        bus_bodegaDestino.s_enlazar()
    End Sub

    Protected Sub bus_bodegaDestino_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bodegaDestino.seleccionar
        s_enlazarGrilla()
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' A non-numeric parameter leaves the part id at 0, since TryParse writes 0 on failure.
        Integer.TryParse(p_str, a_int_idRegistro)

    End Sub

    Private Sub s_enlazarGrilla()
        If bus_bodegaDestino.ValorSeleccionado > 0 Then
            Dim s_bus As New samm_logica.Repuestos
            Dim dtt_datos As DataTable
            Dim dtt_existencia As DataTable
            m_int_numMaximo = s_bus.f_int_cantidadMaxima(bus_bodegaDestino.ValorSeleccionado, a_int_idRegistro, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), True)
            lbl_maximo.Text = Resources.res_etiquetas_cat.maximoUnidades & m_int_numMaximo
            gri_repuestos.Visible = True
            dtt_existencia = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas(
                "active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado & " and id_catalogo=" & a_int_idRegistro,
                "",
                "id_catalogo",
                samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

            ' Components are listed only when the grouped part itself is active in the selected
            ' warehouse; otherwise the grid binds empty.
            If dtt_existencia.Rows.Count > 0 Then
                dtt_datos = capadatos.samm_datos.cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & a_int_idRegistro, "", "id,[id_catalogo.repuesto_hijo],[cat_catalogo.repuesto_hijo_catalogo.repuesto],[cat_catalogo_repuesto_hijo_catalogo_codigo],cantidad ", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

                ' The stock column is added in memory and filled with one query per component.
                dtt_datos.Columns.Add(New DataColumn("existencia"))
                For Each row As DataRow In dtt_datos.Rows
                    dtt_existencia = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas(
                        "active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado & " and id_catalogo=" & row("id_catalogo.repuesto_hijo"),
                        "",
                        "existencia",
                        samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

                    ' A component with no active record in the chosen warehouse shows zero stock.
                    If dtt_existencia.Rows.Count > 0 Then
                        row("existencia") = dtt_existencia.Rows(0)("existencia")
                    Else
                        row("existencia") = 0
                    End If
                Next
                gri_repuestos.DataSource = dtt_datos
                gri_repuestos.DataBind()
            Else
                gri_repuestos.DataSource = Nothing
                gri_repuestos.DataBind()
            End If

        Else
            ' With no warehouse chosen the form resets, but m_int_numMaximo keeps its previous
            ' value.
            txt_cantidadConformar.Text = "0"
            lbl_maximo.Text = ""
            lbl_mensaje.Text = ""
            gri_repuestos.Visible = False

        End If
    End Sub

    Private Sub s_desagrupar()
        ' Integer.Parse throws on text that is not a whole number.
        If Integer.Parse(txt_cantidadConformar.Text) <= m_int_numMaximo Then
            If New samm_logica.Repuestos().f_bol_desagrupar(Integer.Parse(txt_cantidadConformar.Text), bus_bodegaDestino.ValorSeleccionado, Me.a_int_idRegistro, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.equipo")) Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                ' Rebinding refreshes the maximum and component stock after the change.
                Me.s_enlazarGrilla()
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.noExistencias
        End If

    End Sub

End Class
End Namespace
