' Lets a user set the access code for one contact record. The host passes a comma-separated
' parameter whose first item becomes the record id, and clicking the save image hashes the typed
' code and writes it through the contact data class. Labels and validator messages are filled from
' resource files on load and again when the parameter is set. Saving relies on
' s_establecerParametro having run first, so that a_int_idRegistro holds the record id.
Imports capadatos.fenvovel_datos.ter_contacto
Imports System.Web.UI


Namespace fenvovel_componentes
Partial Class controles_ter_pop_crearCodigoAcceso
    Inherits fenvovel_componentes.Componente

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_contraseña.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_contrasena")
        lbl_confirmarContraseña.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_confirmarContrasena")
    End Sub

    Protected Sub imb_guardarCodigo_Click(sender As Object, e As ImageClickEventArgs) Handles imb_guardarCodigo.Click
        s_guardarCodigo()
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Only the first comma-separated item is used; for example "15,x" gives record id 15.
        a_int_idRegistro = (p_str.Split(","))(0)
        Dim dttter As DataTable = capadatos.fenvovel_datos.ter_contacto.f_dttter_contactos("id=" & a_int_idRegistro, "", "id", fenvovel_web.web.f_str_empresaActual("ter_contacto"))
        lbl_confirmarContraseña.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "confirmarContraseña")
        lbl_contraseña.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_contrasena")
        lbl_confirmarContraseña.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_confirmarContrasena")
        rfvContrasena.ErrorMessage = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")
        rfvContrasenaConfirmar.ErrorMessage = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")
    End Sub

    Public Sub s_cargarDatosExistentes(p_int_usuario As Integer)
        tr_contr.Visible = False
    End Sub

    Private Sub s_guardarCodigo()

        ' Or evaluates both sides, and the check passes if either box has text, so one filled box
        ' and one empty box reach the mismatch message below.
        If txt_contraseña.Text.Length > 0 Or txt_confirmarContraseña.Text.Length > 0 Then
            If txt_contraseña.Text = txt_confirmarContraseña.Text Then
                lblMensaje.Text = ""
                ' The stored code is the SHA1Managed hash of the typed text, not the text itself;
                ' an empty string from f_strActualizar means success, and any other text counts as
                ' a failure.
                If New capadatos.fenvovel_datos.ter_contacto(a_int_idRegistro, fenvovel_web.web.f_int_usuarioActual()) With {.a_str_codigoAcceso = Microsoft.Practices.EnterpriseLibrary.Security.Cryptography.Cryptographer.CreateHash("SHA1Managed", txt_contraseña.Text)}.f_strActualizar(Nothing) <> "" Then
                    lblMensaje.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar")
                Else
                    lblMensaje.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "guardadoCorrecto")
                End If
            Else
                lblMensaje.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "codigosDiferentes")
            End If
        Else
            ' Reached only when both boxes are empty.
            lblMensaje.Text = fenvovel_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "codigoVacio")
        End If

    End Sub
End Class
End Namespace
