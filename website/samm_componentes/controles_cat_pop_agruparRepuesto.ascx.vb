' A popup control for assembling a spare part from its child parts in a chosen destination
' warehouse. The warehouse search is bound at Init. Choosing a warehouse computes the maximum
' number of units that can be assembled and lists each child part with its stock in that
' warehouse. Accepting checks the requested quantity against that maximum, calls
' Repuestos.f_bol_agrupar, and reloads the grid on success. The part id comes from the parameter
' string passed to s_establecerParametro.
Imports samm_logica
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_cat_pop_agruparRepuesto
    Inherits Componente

    ''' <summary>
    ''' Kept in ViewState so s_agrupar, on a later postback, compares against the maximum computed
    ''' when the warehouse was chosen; it is 0 when nothing is loaded.
    ''' </summary>
    Private Property m_int_numMaximo() As Integer
        Get
            Return CInt(ViewState("m_int_numMaximo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_numMaximo") = value
        End Set
    End Property

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_agrupar()
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        bus_bodegaDestino.s_enlazar()
    End Sub

    Protected Sub bus_bodegaDestino_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bodegaDestino.seleccionar
        s_enalzarGrilla()
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' If the text does not parse, TryParse leaves a_int_idRegistro at 0.
        Int32.TryParse(p_str, a_int_idRegistro)
    End Sub

    Private Sub s_enalzarGrilla()
        ' With no warehouse chosen, the quantity, maximum and messages are cleared and the grid is
        ' hidden.
        If bus_bodegaDestino.ValorSeleccionado > 0 Then
            Dim l_obj_repuestos As New Repuestos
            m_int_numMaximo = l_obj_repuestos.f_int_cantidadMaxima(bus_bodegaDestino.ValorSeleccionado, a_int_idRegistro, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), False)

            lbl_maximo.Text = Resources.res_etiquetas_cat.maximoUnidades & m_int_numMaximo
            gri_repuestos.Visible = True

            Dim dtt_catalog As System.Data.DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado.ToString & " and id_catalogo=" & a_int_idRegistro, "", "id_catalogo", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

            ' The children are listed only when the part itself has an active row in this
            ' warehouse; otherwise the grid is shown without being rebound.
            If dtt_catalog.Rows.Count > 0 Then
                Dim dtt_hijos As System.Data.DataTable = cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & a_int_idRegistro.ToString, "", "id,[id_catalogo.repuesto_hijo],[cat_catalogo.repuesto_hijo_catalogo.repuesto],[cat_catalogo_repuesto_hijo_catalogo_codigo],cantidad ", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))
                ' The stock column is filled row by row below and stays empty for children with no
                ' active row in this warehouse.
                dtt_hijos.Columns.Add(New DataColumn("existencia"))

                For Each l_dwr As System.Data.DataRow In dtt_hijos.Rows
                    ' Runs one query per child part.
                    dtt_catalog = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado.ToString & " and id_catalogo=" & l_dwr("id_catalogo.repuesto_hijo"), "", "existencia", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

                    If dtt_catalog.Rows.Count > 0 Then
                        l_dwr("existencia") = dtt_catalog.Rows(0)("existencia")
                    End If
                Next

                gri_repuestos.DataSource = dtt_hijos
                gri_repuestos.DataBind()
            End If

        Else
            txt_cantidadConformar.Text = "0"
            m_int_numMaximo = 0
            lbl_maximo.Text = ""
            lbl_mensaje.Text = ""
            gri_repuestos.Visible = False
        End If

    End Sub

    Private Sub s_agrupar()
        ' With a maximum of 5, a quantity of 5 is assembled and 6 gets the no-stock message.
        If Integer.Parse(txt_cantidadConformar.Text) <= m_int_numMaximo Then
            If New Repuestos().f_bol_agrupar(Integer.Parse(txt_cantidadConformar.Text), bus_bodegaDestino.ValorSeleccionado, a_int_idRegistro, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("cat_catalogo.equipo")) Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                ' Rebinding after success recalculates the maximum and the stock shown.
                s_enalzarGrilla()
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.noExistencias
        End If
    End Sub

End Class
End Namespace
