' Lets the user upload a .dll, checks it, and passes its bytes to the application's resource
' migration routine. After a successful migration it builds a summary of the counts, stores it in
' session and redirects to the resource maintenance page, which shows it. On failure it stays on
' the popup and shows the error in the status label. Cancel and the "LIMPIAR" parameter act on the
' popup object and the status label.
Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_gui_pop_migrarRecursos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)

        ' Only "LIMPIAR", in any letter case, has an effect; any other parameter is ignored.
        If String.Equals(p_str, "LIMPIAR", StringComparison.OrdinalIgnoreCase) Then
            lbl_estadoMigracion.Text = String.Empty
            If a_obj_pop IsNot Nothing Then a_obj_pop.a_str_parametro = String.Empty
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A file upload's contents are not sent in an asynchronous partial postback, so the apply
        ' button must post the whole page or HasFile would be False; with no ScriptManager every
        ' postback is already full.
        Dim sm_scriptManager As System.Web.UI.ScriptManager = System.Web.UI.ScriptManager.GetCurrent(Page)
        If sm_scriptManager IsNot Nothing Then
            sm_scriptManager.RegisterPostBackControl(btn_aplicarMigracion)
        End If
    End Sub

    Protected Sub btn_cancelarMigracion_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_cancelarMigracion.Click
        If a_obj_pop IsNot Nothing Then a_obj_pop.a_bol_visible = False
    End Sub

    Protected Sub btn_aplicarMigracion_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btn_aplicarMigracion.Click

        ' The checks run in order (file present, .dll extension, size) and stop at the first
        ' failure, each with its own message.
        If Not ful_migracion.HasFile Then
            lbl_estadoMigracion.Text = f_str_recursoGui("seleccioneArchivoMigracion")
            Exit Sub
        End If

        Dim l_str_extension As String = System.IO.Path.GetExtension(ful_migracion.FileName)
        If Not String.Equals(l_str_extension, ".dll", StringComparison.OrdinalIgnoreCase) Then
            lbl_estadoMigracion.Text = f_str_recursoGui("extensionDllRequerida")
            Exit Sub
        End If

        ' 52428800 bytes is 50 × 1024 × 1024, so files from 1 byte up to 50 MiB pass; empty files
        ' are rejected.
        If ful_migracion.PostedFile.ContentLength <= 0 OrElse ful_migracion.PostedFile.ContentLength > 52428800 Then
            lbl_estadoMigracion.Text = f_str_recursoGui("tamanoArchivoMigracionInvalido")
            Exit Sub
        End If

        Try
            ' GetFileName keeps only the name, without any client path; the application root path
            ' comes from Server.MapPath.
            Dim l_res_migracion As samcore.Modelos.Utilitario.ResultadoMigracionRecursos = samcore.Aplicacion.f_obj_aplicarMigracionRecursos(ful_migracion.FileBytes, l_str_extension, System.IO.Path.GetFileName(ful_migracion.FileName), website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_int_usuarioActual(), Server.MapPath("~/"))
            ' The format text gets six counts in this order: new, updated, equal and omitted
            ' values, then added images and added templates.
            Dim l_str_mensaje As String = String.Format(f_str_recursoGui("resumenMigracionRecursos"), l_res_migracion.m_int_cantidadValoresNuevos, l_res_migracion.m_int_cantidadValoresActualizados, l_res_migracion.m_int_cantidadValoresIguales, l_res_migracion.m_int_cantidadValoresOmitidos, l_res_migracion.m_int_cantidadImagenesAgregadas, l_res_migracion.m_int_cantidadPlantillasAgregadas)

            ' Al volver al módulo se limpian de la sesión la tabla de recursos y los archivos de texto.
            Session.Remove("gui_recursoMantenimiento_dtt")
            Session.Remove("gui_recursoMantenimiento_archivosTexto")
            ' The summary goes through session because the redirect starts a new request and this
            ' control's label is not carried over.
            Session("gui_recursoMantenimiento_mensajeMigracion") = l_str_mensaje

            ' Passing False and then calling CompleteRequest ends the request without a
            ' ThreadAbortException, which the Catch below would otherwise turn into an error
            ' message.
            Response.Redirect("gui_recursoMantenimiento.aspx?migracion=1", False)
            Context.ApplicationInstance.CompleteRequest()
        Catch ex As Exception
            ' The exception text is HTML-encoded so that any markup characters in it display as
            ' text in the label.
            lbl_estadoMigracion.Text = Server.HtmlEncode(String.Format(f_str_recursoGui("errorMigracionRecursos"), ex.Message))
        End Try
    End Sub

    Private Function f_str_recursoGui(p_str_clave As String) As String
        ' All popup texts are looked up by key in the res_etiquetas_gui resource file.
        Return website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", p_str_clave)
    End Function
End Class
End Namespace
