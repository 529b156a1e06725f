' Moves the ter_contacto records of one user over to another user. s_establecerParametro stores
' the source user id and shows the user search and tercero link only when that user has contacts.
' The accept click deactivates every contact of the source, then inserts one new contact per old
' row for the chosen user, tied to the same tercero.
Imports capadatos
Imports capadatos.samm_datos
Imports System.Data.OleDb
Imports samm_logica.excel
Imports website.samm_web
Imports samm_logica
Namespace samm_componentes
Public Class controles_seg_pop_cambiarClientes
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        a_int_idRegistro = CInt(p_str)
        If ter_contacto.f_dttter_contactos("id_usuario =" & a_int_idRegistro, "", "", "01").Rows.Count > 0 Then
            tr_bus_usuario.Visible = True
            hy_usuario.Visible = True
            tr_botAct.Visible = True
            btiAceptar.Visible = True
            ' Excluding the source id keeps the search from offering the source user as its own
            ' replacement.
            bus_usuario.a_str_filtros = "habilitado = 1 and id !=" & a_int_idRegistro
            bus_usuario.s_enlazar()
            ' The subquery is registered through web.f_str_registrarFiltro, and the value it
            ' returns is passed in qry. The page then opens filtered to terceros with an active
            ' contact for this user.
            hy_usuario.NavigateUrl = "./../../forms/ter/ter_tercero.aspx?qry=" & web.f_str_registrarFiltro(" id in (select id_tercero from ter_contacto where id_usuario=" & a_int_idRegistro & " and active=1)")
            hy_usuario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "gen_link_usuario")
        Else
            tr_bus_usuario.Visible = False
            hy_usuario.Visible = False

        End If

    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        ' Contacts are queried again at click time rather than reused from s_establecerParametro.
        Dim lt_dtt_contac As DataTable = ter_contacto.f_dttter_contactos("id_usuario =" & a_int_idRegistro, "", "", "01")
        Dim lt_str_msg As String = ""
        If lt_dtt_contac.Rows.Count > 0 Then
            Dim lt_int_idNuevoU As Integer = bus_usuario.ValorSeleccionado
            If lt_int_idNuevoU > 0 Then
                ' Every old contact is deactivated before any new one is inserted.
                For Each lt_row As DataRow In lt_dtt_contac.Rows
                    Dim lt_ter_contacto As New ter_contacto(lt_row.Item("id"), web.f_int_usuarioActual)
                    lt_ter_contacto.a_bol_active = False
                    lt_ter_contacto.f_strActivar()

                Next
                ' The chosen user is loaded once, with -1 as the second argument, and its fields
                ' are copied into each new contact.
                Dim lt_seg_usuarioN As New seg_usuario(lt_int_idNuevoU, -1)
                For Each lt_row As DataRow In lt_dtt_contac.Rows
                    Dim lt_ter_contactoN As New ter_contacto(web.f_int_usuarioActual)
                    lt_ter_contactoN.a_int_id_tercero = lt_row.Item("id_tercero")
                    lt_ter_contactoN.a_int_id_usuario = lt_seg_usuarioN.a_int_id
                    lt_ter_contactoN.a_str_Direccion = lt_seg_usuarioN.a_str_direccion
                    ' Only Fax comes from the old contact row; address, phone, name and email come
                    ' from the chosen user.
                    lt_ter_contactoN.a_str_Fax = lt_row.Item("Fax")
                    lt_ter_contactoN.a_str_telefono = lt_seg_usuarioN.a_str_telefono
                    lt_ter_contactoN.a_str_contacto = lt_seg_usuarioN.a_str_nombre
                    lt_ter_contactoN.a_str_Email = lt_seg_usuarioN.a_str_email
                    ' Each insert overwrites lt_str_msg. With three contacts, only the third
                    ' insert's result decides whether the success state below appears.
                    lt_str_msg = lt_ter_contactoN.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("ter_contacto"))

                Next
            End If
            If lt_str_msg = "" Then
                tr_botAct.Visible = True
                tr_bus_usuario.Visible = False
                bus_usuario.ValorSeleccionado = 0
                lblMensajeAct.Text = Resources.res_mensajes.actualizacionSatisfactoria
                btiAceptar.Visible = False
                hy_usuario.Visible = False

            End If

        End If
    End Sub
End Class
End Namespace
