' Popup control that shows the payment details of an equipment rental payment in an editable grid
' and saves what the user enters. The parent passes a parameter string that carries the payment
' id, and s_establecerParametro reads it. It then decides whether the payment can still be saved
' and calls s_enlazarGrilla to fill the grid. The accept button runs s_actualizarDetalles, which
' reads the grid back, sends the rows to the business layer and, on success, signals acceptance to
' the parent through the base component. The id kept in a_int_idRegistro links binding and saving.
Imports AjaxControlToolkit
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web.web

Namespace samm_componentes
    Partial Public Class controles_equ_pop_detallarPagos
        Inherits Componente

        ''' <summary>
        ''' Guarda los detalles de pago ingresados (establece condición aceptada al componente padre)
        ''' </summary>
        Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
            s_actualizarDetalles()
        End Sub

        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            ' The text between the first and second "#" is taken as the record id, so "x#42" and
            ' "x#42#7" both give 42. Without a "#" the id keeps whatever value it already had.
            If p_str.Contains("#") Then
                a_int_idRegistro = CInt(p_str.Split("#"c)(1))
            End If
            ' Nothing is loaded or bound unless the id is positive.
            If (a_int_idRegistro > 0) Then
                Dim v_pagoAlquiler As New capadatos.samm_datos.equ_pagoAlquiler(a_int_idRegistro, f_int_usuarioActual())
                ' A payment with an invoiced value above zero cannot be saved again from here. The
                ' accept button is hidden and a link to each invoicing document is listed instead.
                If (v_pagoAlquiler.a_dbl_valorFacturado > 0) Then
                    bti_aceptar.Visible = False
                    Dim v_dtt As DataTable
                    ' The column list asks for distinct documents, so a document shared by several
                    ' detail rows gets a single link.
                    v_dtt = capadatos.samm_datos.equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoAlquiler=" & v_pagoAlquiler.a_int_id, "id_documento", "distinct id_documento,doc_documento_prefijo as prefijo,doc_documento_documento_numero as numero", f_str_empresaActual("equ_detallePagoAlquiler"))
                    Dim v_dtr As DataRow
                    For Each v_dtr In v_dtt.Rows
                        Dim v_lnk As New HyperLink
                        v_lnk.Text = v_dtr("prefijo") & " - " & v_dtr("numero")
                        v_lnk.NavigateUrl = "../../forms/doc/doc_documento_cotizacion.aspx?id=" & v_dtr("id_documento")
                        v_lnk.CssClass = "lnk"
                        td_pre.Controls.Add(v_lnk)
                    Next
                Else
                    bti_aceptar.Visible = True
                End If
                ' The grid is bound in both branches, so an invoiced payment still shows its
                ' details.
                s_enlazarGrilla()
            End If
        End Sub

        Private Sub s_enlazarGrilla()
            Dim v_dtt As DataTable
            v_dtt = capadatos.samm_datos.equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoAlquiler=" & a_int_idRegistro, "", "id,equ_equipo_equipo as equipo,valor,horometro,[equ_equipo_id_catalogo.equipo] as id_catalogo,id_equipo,[equ_pagoalquiler_id_documento.alquiler] as id_alquiler,facturado", f_str_empresaActual("equ_alquiler"))
            ' manejaHorometro is filled from each row's equipment catalog entry, with one catalog
            ' load per detail row.
            v_dtt.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))
            Dim dt_catequ As capadatos.samm_datos.cat_catalogo_equipo
            Dim dv_det As DataView
            For Each dr As DataRow In v_dtt.Rows
                dt_catequ = New capadatos.samm_datos.cat_catalogo_equipo(CInt(dr("id_catalogo")), f_int_usuarioActual())
                dr("manejaHorometro") = dt_catequ.a_bol_manejaHorometro
            Next
            v_dtt.Columns.Add(New DataColumn("valorHora"))
            'dar valorHora
            Dim dtt_det As DataTable = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("", "", "id,id_equipo,[id_documento.alquiler] as id_alquiler,valorHora,valorMes,valorPeriodo", f_str_empresaActual("equ_alquiler"))
            ' All rental details of the company are loaded once and then filtered in memory for
            ' each row by equipment and rental.
            For Each dr As DataRow In v_dtt.Rows
                dv_det = New DataView(dtt_det, "id_equipo=" & dr("id_equipo") & " and id_alquiler=" & dr("id_alquiler"), "", DataViewRowState.CurrentRows)
                ' Only the first matching rental detail is read, and it must exist. Later checks
                ' overwrite earlier ones, so valorMes wins over valorPeriodo, and both win over
                ' valorHora. For example, a detail with valorHora 10 and valorMes 300 leaves 300
                ' in the valorHora column.
                If dv_det(0)("valorHora") <> 0 Then dr("valorHora") = dv_det(0)("valorHora")
                If dv_det(0)("valorPeriodo") <> 0 Then dr("valorHora") = dv_det(0)("valorPeriodo")
                If dv_det(0)("valorMes") <> 0 Then dr("valorHora") = dv_det(0)("valorMes")
            Next
            ' Rows are keyed by the detail id.
            grd_detallePagos.DataKeyNames = New String() {"id"}
            grd_detallePagos.DataSource = v_dtt
            grd_detallePagos.DataBind()
            Dim ftb As FilteredTextBoxExtender
            For Each r As GridViewRow In grd_detallePagos.Rows
                ftb = CType(r.FindControl("ftb_valor"), FilteredTextBoxExtender)
                ftb.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
                ' When the allowed extra character is a comma, the value box also gets the
                ' pulsaNumero keypress script.
                If ftb.ValidChars = "," Then
                    CType(r.FindControl("txt_valor"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
                End If
                ftb = CType(r.FindControl("ftb_horometro"), FilteredTextBoxExtender)
                ftb.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
                If ftb.ValidChars = "," Then
                    CType(r.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
                    ' Only in the comma case, a positive rate in lbl_valorHora wires the
                    ' hour-meter box to recalcularValorPago. It passes the meter box id, the rate
                    ' and the value box id, so the client side can update the value as the meter
                    ' is typed. An empty rate disables the meter box. With any other character,
                    ' neither happens.
                    If CType(r.FindControl("lbl_valorHora"), Label).Text <> "" Then
                        If CDbl(CType(r.FindControl("lbl_valorHora"), Label).Text) > 0 Then _
                    CType(r.FindControl("txt_horometro"), TextBox).Attributes("onkeyup") = "javascript:recalcularValorPago('" + CType(r.FindControl("txt_horometro"), TextBox).ClientID + "','" + CStr(CDbl(CType(r.FindControl("lbl_valorHora"), Label).Text)) + "','" + CType(r.FindControl("txt_valor"), TextBox).ClientID + "');"
                    Else
                        CType(r.FindControl("txt_horometro"), TextBox).Enabled = False
                    End If
                End If
            Next
        End Sub

        Private Sub s_actualizarDetalles()
            Dim v_str_retorno As String = ""
            Dim v_dtr_fila As DataRow
            Dim v_dtt_detallesPago As New DataTable("detallesPago")
            Dim va_pnt_etiqueta As Label
            ' Set when at least one row holds a value above zero; otherwise the save is refused.
            Dim v_bol_hayValor As Boolean = False
            v_dtt_detallesPago.Columns.Add(New DataColumn("id"))
            v_dtt_detallesPago.Columns.Add(New DataColumn("valor"))
            v_dtt_detallesPago.Columns.Add(New DataColumn("horometro"))
            For Each r As GridViewRow In grd_detallePagos.Rows
                v_dtr_fila = v_dtt_detallesPago.NewRow
                va_pnt_etiqueta = CType(r.FindControl("lblId"), Label)
                v_dtr_fila("id") = va_pnt_etiqueta.Text
                v_dtr_fila("valor") = CType(r.FindControl("txt_valor"), TextBox).Text
                ' Empty entries are skipped here, but every row, empty or not, is still added to
                ' the table.
                If CStr(v_dtr_fila("valor")) <> "" AndAlso v_dtr_fila("valor") > 0 Then v_bol_hayValor = True
                v_dtr_fila("horometro") = CType(r.FindControl("txt_horometro"), TextBox).Text
                v_dtt_detallesPago.Rows.Add(v_dtr_fila)
            Next
            If v_bol_hayValor Then
                ' Once any row has a positive value, all grid rows are sent, including those left
                ' empty or at zero.
                v_str_retorno = samm_logica.doc_Alquiler.f_str_actualizarDetallePagoAlquiler(v_dtt_detallesPago, f_str_empresaActual("equ_alquiler"), f_str_licencia(True), f_int_usuarioActual())
            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "mayorqueCero")
                Exit Sub
            End If
            ' A non-empty result is a key into the res_mensajes global resources. That message is
            ' shown, and the popup stays open.
            If v_str_retorno <> "" Then
                'hubo excepcion
                Dim rm As New System.Resources.ResourceManager("Resources.res_mensajes", [Reflection].Assembly.Load("App_GlobalResources"))
                lbl_mensaje.Text = rm.GetString(v_str_retorno)
            Else  'trabajó bien. entonces dar estado aceptado y cerrar el panel
                ' Only an empty result tells the parent that the details were accepted.
                MyBase.OnAceptar(Nothing)
            End If
        End Sub

    End Class
End Namespace
