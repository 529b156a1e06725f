' A user control that closes a request document as solved by phone. s_establecerParametro takes
' the document id, shows the closing date only for roles with the fechaSOL permission, and
' defaults that date to now. On save, the document is locked to the current user, closed through
' s_solucionar unless it is already in CER state, and then unlocked. s_solucionar checks the date,
' marks the request as solved by phone, moves it to CER, records a comment and raises OnAceptar on
' success.
Option Explicit On
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web.web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_ort_pop_solTel
    Inherits Componente

#Region "Inicializaciones"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim l_seg_seguridad As New Seguridad
        l_seg_seguridad.s_setPermisos(f_str_rolActual)
        Fec_cierre.Visible = l_seg_seguridad.f_bln_tienePermiso("doc_documento_solicitud", "fechaSOL")
        lbl_fecha.Visible = l_seg_seguridad.f_bln_tienePermiso("doc_documento_solicitud", "fechaSOL")
        ' The date is set even when the picker is hidden, so users without the permission close
        ' with the current time.
        Fec_cierre.FechaSeleccionada = Now
        a_int_idRegistro = p_str
        lbl_mensaje.Text = ""
    End Sub
#End Region

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        lbl_mensaje.Text = ""

        ' An id of 0 means no document is loaded, and the click then does nothing.
        If a_int_idRegistro <> 0 Then
            lbl_mensaje.Text = f_str_verficarUsuario()

            If lbl_mensaje.Text = "" Then

                Dim l_int_estado = New doc_documento_solicitud(a_int_idRegistro, f_int_usuarioActual()).a_int_id_estadoTipoDocumento


                ' The CER state id is looked up per company; an already closed request only gets
                ' the solCerrada message.
                If l_int_estado <> Documento.f_int_estadoDocumento("CER", 1, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    s_solucionar()
                Else
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "solCerrada")
                End If
                ' The lock is released after any close attempt, but only when the lock check
                ' passed.
                s_desasignar()
            End If

        End If


    End Sub

    ''' <summary>
    ''' A free document is claimed by the current user and saved; one held by the current user
    ''' passes; one held by someone else returns an "in use" message with that user's name. An empty
    ''' result means go on.
    ''' </summary>
    Private Function f_str_verficarUsuario() As String
        Dim l_documento = New doc_documento(a_int_idRegistro, f_int_usuarioActual)

        If l_documento.a_int_id_usuario_enUso = 0 Then
            l_documento.a_int_id_usuario_enUso = f_int_usuarioActual
            l_documento.f_strActualizar()

        ElseIf l_documento.a_int_id_usuario_enUso = f_int_usuarioActual Then
            lbl_mensaje.Text = ""

        Else
            Dim l_seg_usuario = New seg_usuario(l_documento.a_int_id_usuario_enUso, f_int_usuarioActual)
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "usuarioEnUso") & ": " & l_seg_usuario.a_str_nombre


        End If

        Return lbl_mensaje.Text
    End Function

    Public Sub s_desasignar()
        If a_int_idRegistro <> 0 Then
            ' The document is reloaded with the in-use user cleared and then saved.
            Dim l_doc_documento = New doc_documento(a_int_idRegistro, f_int_usuarioActual) With {.a_int_id_usuario_enUso = 0}
            l_doc_documento.f_strActualizar()

        End If

    End Sub

    Public Sub s_solucionar()
        Dim l_int_estadoDCER As Integer = Documento.f_int_estadoDocumento("CER", 1, f_str_empresaActual("doc_estadoTipoDocumento"))
        ' Only the newest active state change of the document is fetched, for its date.
        Dim l_dtt_det As DataTable = doc_documento_estadoTipoDocumento.f_dttdoc_documento_estadoTipoDocumentos("active = 1 and id_documento=" & a_int_idRegistro, "fechaCreacion desc", " top 1 id,doc_documento_prefijo + ' - ' + convert(varchar(10),doc_documento_documento_numero)as doc_documento_documento_numero,fechaCreacion as doc_documento_fecha_fh ", f_str_empresaActual("doc_documento"))
        ' A closing date in the future is rejected before anything is written.
        If Fec_cierre.FechaSeleccionada > Now() Then
            lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
            Exit Sub
        Else
            ' With no active state rows the method ends without any update or message.
            If l_dtt_det.Rows.Count > 0 Then
                ' The date may not come before the last state change; a last change at 10:00 and a
                ' chosen 09:30 shows fechaestatusMayor followed by 10:00.
                If Fec_cierre.FechaSeleccionada < l_dtt_det.Rows(0).Item("doc_documento_fecha_fh") Then
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "fechaestatusMayor") & CDate(l_dtt_det.Rows(0).Item("doc_documento_fecha_fh"))
                    Exit Sub
                Else
                    ' A CER id of 0 means the state was not found for this company.
                    If l_int_estadoDCER > 0 Then
                        Dim l_doc = New doc_documento_solicitud(a_int_idRegistro, f_int_usuarioActual)
                        l_doc.a_bol_solucionTelefonica = True
                        ' Each write returns an error string, and the next step runs only when it
                        ' is empty.
                        lbl_mensaje.Text = l_doc.f_strActualizar()
                        If lbl_mensaje.Text = "" Then

                            lbl_mensaje.Text = New Documento().f_str_cambiarEstadoDocumento(l_doc, l_int_estadoDCER, f_str_empresaActual("doc_documento"), f_str_licencia(), f_int_usuarioActual(), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), txtComentario.Text, Fec_cierre.FechaSeleccionada)


                            Dim l_doc_estadoTipoDocumento = New doc_estadoTipoDocumento(l_int_estadoDCER, f_int_usuarioActual)
                            ' The comment takes the CER state's name as its title and the typed
                            ' text as its body.
                            Dim l_doc_documentoComentario = New doc_documentoComentario(f_int_usuarioActual) With {.a_bol_recordar = False, .a_int_id_usuarioOriginal = f_int_usuarioActual, .a_dat_fechaOriginal = Date.Now(), .a_int_id_documento = a_int_idRegistro, .a_str_comentario = txtComentario.Text, .a_str_documentoComentario = l_doc_estadoTipoDocumento.a_str_estadoTipoDocumento}

                            lbl_mensaje.Text = l_doc_documentoComentario.f_strInsertar(f_str_licencia, f_str_empresaActual("doc_documentoComentario"))
                            If lbl_mensaje.Text = "" Then
                                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                                ' Tells the host page of success with command "comentario" and the
                                ' document id.
                                OnAceptar(Me, New CommandEventArgs("comentario", a_int_idRegistro))

                            End If

                        End If
                    Else
                        lbl_mensaje.Text = Resources.res_etiquetas_doc.estadoNoEncontrado & " (" & "CER" & ")"
                    End If
                End If
            End If

        End If

    End Sub

End Class
End Namespace
