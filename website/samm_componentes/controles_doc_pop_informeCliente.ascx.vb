' Lets a user edit three free-text sections of one document record: trabajos, compromisos and
' recomendaciones. s_establecerParametro turns its parameter into an integer and hands it to
' s_enlazar, which loads the record and fills the three advanced text editors. The three restaurar
' buttons each rebuild one editor's text from the active technical reports scheduled for the same
' document. Those buttons only change the editor, so nothing is stored until bti_aceptar saves all
' three texts through f_strActualizar.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_doc_pop_informeCliente
    Inherits Componente

    '''<summary>
    '''Control lbl_trabajos.
    '''</summary>
    Protected WithEvents lbl_trabajos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bti_restaurar1.
    '''</summary>
    Protected WithEvents bti_restaurar1 As Global.controles.BotonImagen

    '''<summary>
    '''Control tex_trabajos.
    '''</summary>
    Protected WithEvents tex_trabajos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_compromisos.
    '''</summary>
    Protected WithEvents lbl_compromisos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bti_restaurar2.
    '''</summary>
    Protected WithEvents bti_restaurar2 As Global.controles.BotonImagen

    '''<summary>
    '''Control tex_compromisos.
    '''</summary>
    Protected WithEvents tex_compromisos As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_recomendaciones.
    '''</summary>
    Protected WithEvents lbl_recomendaciones As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bti_restaurar3.
    '''</summary>
    Protected WithEvents bti_restaurar3 As Global.controles.BotonImagen

    '''<summary>
    '''Control tex_recomendaciones.
    '''</summary>
    Protected WithEvents tex_recomendaciones As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' CInt throws on an empty or non-numeric parameter, so the caller must pass a valid id; for
    ''' example, "42" becomes s_enlazar(42).
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        s_enlazar(CInt(p_str))
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' After the base call this reads Me.a_int_idRegistro rather than p_id, and passes -1 where
        ' the save path passes the current user id.
        Dim lo As New doc_documento_ot(Me.a_int_idRegistro, -1)
        ' Each editor gets Texto first and then s_cargarTextos, so the load runs on the text just
        ' assigned.
        tex_compromisos.Texto = lo.a_str_compromisos
        tex_compromisos.s_cargarTextos()

        tex_recomendaciones.Texto = lo.a_str_recomendaciones
        tex_recomendaciones.s_cargarTextos()

        tex_trabajos.Texto = lo.a_str_trabajos
        tex_trabajos.s_cargarTextos()
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        ' Built with the current user id, unlike the -1 used when loading.
        Dim lo As New doc_documento_ot(Me.a_int_idRegistro, f_int_usuarioActual())

        lo.a_str_compromisos = tex_compromisos.Texto
        lo.a_str_recomendaciones = tex_recomendaciones.Texto
        lo.a_str_trabajos = tex_trabajos.Texto

        ' f_strActualizar returns an error text; an empty string means the save succeeded.
        lbl_mensaje.Text = lo.f_strActualizar(Nothing)

        ' Only a successful save raises OnAceptar; on failure the popup stays open and shows the
        ' message.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Nothing)
        End If

    End Sub

    Protected Sub bti_restaurar1_Click(sender As Object, e As ImageClickEventArgs) Handles bti_restaurar1.Click
        Dim lo As New doc_documento_ot(Me.a_int_idRegistro, f_int_usuarioActual())

        ' The filter keeps active reports whose id is in ort_programacion for this document's
        ' a_int_id, limited to the current company and to the columns id and trabajos.
        Dim dt As DataTable = ort_reporteTecnico.f_dttort_reporteTecnicos("[id] in (select id_reporteTecnico from [ort_programacion] where [id_documento.ot]= " & lo.a_int_id & ") and [active] = 'true'", "", "id,trabajos", f_str_empresaActual())

        Dim lstr_texto As String = ""

        ' Entries are joined by a blank line: rows "A" and "B" give "A", CRLF, CRLF, "B". The
        ' check tests the running text, so after an empty first row the next entry gets no
        ' separator, and no rows clears the editor.
        For Each row As DataRow In dt.Rows
            If lstr_texto <> "" Then
                lstr_texto &= vbCrLf & vbCrLf & row("trabajos")
            Else
                lstr_texto &= row("trabajos")
            End If
        Next

        tex_trabajos.Texto = lstr_texto

    End Sub

    ''' <summary>
    ''' Same rebuild as bti_restaurar1_Click, applied to the compromisos column and editor.
    ''' </summary>
    Protected Sub bti_restaurar2_Click(sender As Object, e As ImageClickEventArgs) Handles bti_restaurar2.Click
        Dim lo As New doc_documento_ot(Me.a_int_idRegistro, f_int_usuarioActual())

        Dim dt As DataTable = ort_reporteTecnico.f_dttort_reporteTecnicos("[id] in (select id_reporteTecnico from [ort_programacion] where [id_documento.ot]= " & lo.a_int_id & ") and [active] = 'true'", "", "id,compromisos", f_str_empresaActual())

        Dim lstr_texto As String = ""

        For Each row As DataRow In dt.Rows
            If lstr_texto <> "" Then
                lstr_texto &= vbCrLf & vbCrLf & row("compromisos")
            Else
                lstr_texto &= row("compromisos")
            End If
        Next

        tex_compromisos.Texto = lstr_texto

    End Sub

    ''' <summary>
    ''' Same rebuild as bti_restaurar1_Click, applied to the recomendaciones column and editor.
    ''' </summary>
    Protected Sub bti_restaurar3_Click(sender As Object, e As ImageClickEventArgs) Handles bti_restaurar3.Click
        Dim lo As New doc_documento_ot(Me.a_int_idRegistro, f_int_usuarioActual())

        Dim dt As DataTable = ort_reporteTecnico.f_dttort_reporteTecnicos("[id] in (select id_reporteTecnico from [ort_programacion] where [id_documento.ot]= " & lo.a_int_id & ") and [active] = 'true'", "", "id,recomendaciones", f_str_empresaActual())

        Dim lstr_texto As String = ""

        For Each row As DataRow In dt.Rows
            If lstr_texto <> "" Then
                lstr_texto &= vbCrLf & vbCrLf & row("recomendaciones")
            Else
                lstr_texto &= row("recomendaciones")
            End If
        Next

        tex_recomendaciones.Texto = lstr_texto

    End Sub

End Class
End Namespace
