' Prepares renewal of one rental detail line and performs it. s_establecerParametro loads the line
' and checks whether its equipment is already dispatched in this rental or rented in another. When
' the check finds something, it shows a message with links to the conflicting rentals and disables
' the renew button. The check is skipped when the general restriction parameter is true. The click
' handler reloads the line, marks it Renovado and raises OnAceptar when the update reports no
' error.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
    Partial Public Class controles_alq_pop_renovardetalle
        Inherits Componente

        Private Property a_int_iddetalle As Integer
            Get
                Return Me.ViewState.Item("a_int_iddetalle")
            End Get
            Set(ByVal value As Integer)
                Me.ViewState.Item("a_int_iddetalle") = value
            End Set
        End Property


        ''' <summary>
        ''' p_str is the detail line id, and it is kept in ViewState for the later click.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            lbl_mensaje.Text = ""
            a_int_iddetalle = p_str
            Dim det As New capadatos.samm_datos.equ_detalleAlquiler(p_str, -1)
            Dim seriesQuip As String = ""
            ' When this parameter is true, neither conflict message can appear, so renewal stays
            ' enabled.
            Dim p_alq_parRestricEstadoEquipoAlq As Boolean = CBool(Aplicacion.f_str_parametroGeneral(enu_config.ParametroRestricionEstadoEquipoAlquiler.ToString, "alq", web.f_str_empresaActual))
            lbl_detalle.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_detalle")
            txt_detalle.Text = det.a_str_detalleAlquiler
            Dim dspo As IDespacho = FabricaDespacho.f_obj_despacho
            ' The dispatch date is set to now only on this in-memory object, so the other-rental
            ' check is evaluated at the current time. It is not saved here.
            det.a_dat_fechaDespacho_ff = DateAndTime.Now
            If dspo.f_bol_equipoalquilado(det.a_int_id_equipo, det.a_int_id_documento_alquiler) And Not p_alq_parRestricEstadoEquipoAlq Then
                lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": "
            Else
                ' The result is read as a comma-separated list of "prefix-number" rental
                ' documents. Empty means no conflict.
                seriesQuip = (dspo.f_str_equipoAlquiladoOtroAlquiler(det.a_int_id_equipo, det.a_int_id_documento_alquiler, det.a_dat_fechaDespacho_ff))
                If seriesQuip <> "" And Not p_alq_parRestricEstadoEquipoAlq Then
                    ' Spaces are removed before splitting. An entry without "-" throws on index 1.
                    For Each seriealq As String In seriesQuip.Replace(" ", "").Split(",")
                        ' Looks up a line still in Alquilado state for the same equipment in that
                        ' rental. Only the first match supplies the link's id and return date.
                        Dim devol As DataTable = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("estadoalquiler in(" &
                      enu_estadosAlquiler.Alquilado & ") and  id_equipo=" & det.a_int_id_equipo _
                  & " and " _
                  & " doc_documento_alquiler_prefijo='" & seriealq.Split("-")(0) & "' and doc_documento_alquiler_documento_numero='" & seriealq.Split("-")(1) & "'", "", " [id_documento.alquiler] as 'id',fechadevolucion_ff as 'devolucion'", "")
                        If devol.Rows.Count > 0 Then
                            lbl_mensaje.Text += " <a href='" & web.f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & devol.Rows(0).Item("id") & "'>" & seriealq & " " & enu_estadosAlquiler.Alquilado.ToString & "(" & devol.Rows(0).Item("devolucion") & ") </a></br>"
                        End If
                    Next
                    ' The heading is added only if at least one link was written.
                    If lbl_mensaje.Text <> "" Then
                        lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": " & lbl_mensaje.Text
                    End If
                End If
            End If
            ' The button is enabled only when no message was produced.
            lbl_mensaje.Visible = lbl_mensaje.Text <> ""
            imb_renovar.Enabled = (lbl_mensaje.Text = "")

        End Sub
        ''' <summary>
        ''' The line is reloaded with the current user instead of reusing the object from
        ''' s_establecerParametro.
        ''' </summary>
        Protected Sub imb_renovar_Click(sender As Object, e As ImageClickEventArgs) Handles imb_renovar.Click
            lbl_mensaje.Text = ""
            Dim det As New capadatos.samm_datos.equ_detalleAlquiler(a_int_iddetalle, web.f_int_usuarioActual)
            det.a_str_detalleAlquiler = txt_detalle.Text
            det.a_int_estadoalquiler = capadatos.enu_estadosAlquiler.Renovado
            det.a_str_detalleAlquiler_codigo = capadatos.enu_estadosAlquiler.Renovado.ToString
            ' f_strActualizar returns a message. Empty text is treated as success and triggers the
            ' "consultar" command so the host can refresh.
            lbl_mensaje.Text = det.f_strActualizar(Nothing)
            If lbl_mensaje.Text = "" Then

                Me.OnAceptar(New CommandEventArgs("consultar", ""))
            End If

        End Sub
    End Class

End Namespace
