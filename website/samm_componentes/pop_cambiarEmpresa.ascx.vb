' Changes the empresa code (EID) of the user in a_int_idRegistro. s_establecerParametro offers
' empresas whose code starts with the logged-in user's EID and preselects that user's own empresa.
' If the logged-in user's UID equals the licence value, it hides accept instead. On accept, a
' technical user moves only to an empresa that Aplicacion.f_bol_esEmpresaHoja accepts, while other
' users move directly.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_pop_cambiarEmpresa
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)
        ' This is the logged-in user, not the user being edited.
        Dim lt_usuarioActual = New seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        lbl_mensaje.Text = ""
        ' This is a prefix match, so an EID of "01" offers codes such as "01" and "0105".
        bus_empresa.a_str_filtros = "codigo like '" & lt_usuarioActual.f_str_getEid & "%'"
        bus_empresa.s_enlazar()
        If lt_usuarioActual.f_str_getUid <> web.f_str_licencia(True) Then
            Dim lt_dtt_empresa As DataTable = gen_empresa.f_dttgen_empresas("codigo='" & lt_usuarioActual.f_str_getEid & "'", "", "id", web.f_str_empresaActual("gen_empresa"))
            ' Expects a gen_empresa row whose code equals the EID exactly, and takes the first
            ' one.
            bus_empresa.ValorSeleccionado = lt_dtt_empresa.Rows(0)("id")
            bti_aceptar.Visible = True
        Else
            lbl_mensaje.Text = Resources.res_mensajes.registroNoModificable
            bti_aceptar.Visible = False
        End If

    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim lt_seg_usuario As New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual)
        Dim lt_gen_empresa As New gen_empresa(bus_empresa.ValorSeleccionado, web.f_int_usuarioActual)
        Dim lt_seg_cargo As New seg_cargo(lt_seg_usuario.a_int_id_cargo, web.f_int_usuarioActual)
        ' The edited user's cargo, not the logged-in user's, decides which path runs.
        If lt_seg_cargo.a_bol_esTecnico Then
            If Aplicacion.f_bol_esEmpresaHoja(lt_gen_empresa.a_str_codigo) Then
                ' An empty return means the update succeeded; any other text is shown as is.
                Dim lt_str_msg = lt_seg_usuario.f_str_actualizarEID(lt_gen_empresa.a_str_codigo)
                If lt_str_msg = "" Then
                    lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                Else
                    lbl_mensaje.Text = lt_str_msg
                End If
            Else
                lbl_mensaje.Text = Resources.res_mensajes.tecnicoEnEmpresaHoja
            End If
        Else
            Dim lt_str_msg = lt_seg_usuario.f_str_actualizarEID(lt_gen_empresa.a_str_codigo)
            If lt_str_msg = "" Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Else
                lbl_mensaje.Text = lt_str_msg
            End If
        End If
    End Sub

End Class
End Namespace
