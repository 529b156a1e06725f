' Lets a user choose one jpg from images/personajes as the picture for a cargo. s_enlazar puts the
' folder's file names into a one-column table and binds the data list. s_enlazarImagenes then sets
' up each item and checks the radio button of the current choice. The choice is stored as a copy
' in plantillas/cargos named id, underscore, image name. f_str_imagenConCargo reads it back, and
' s_guardarImagen replaces it. Each of these depends on a_int_idRegistro, which s_enlazar sets.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_inc_imagenCargo
    Inherits Componente

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Registered at init under the key "cargo", so the script is on the page whenever the
        ' control renders. The onclick handlers set below call actualizarRadio.
        ScriptManager.RegisterClientScriptInclude(Me, Me.GetType, "cargo", "../../js/Seguridad/cargo.js")
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        Call s_guardarImagen()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idCargo As Integer)
        Call MyBase.s_enlazar(p_int_idCargo)
        Me.a_int_idRegistro = p_int_idCargo

        Dim arc() As String = System.IO.Directory.GetFiles(Server.MapPath("../../images/personajes"))
        Dim dtt As New DataTable
        Dim dtc As New DataColumn("imagen")
        dtt.Columns.Add(dtc)
        Dim dtr As DataRow

        For Each strArchivo As String In arc
            dtr = dtt.NewRow

            ' Compares the text after the last dot, with case counted. "a.jpg" passes, while
            ' "a.JPG" and "a.jpeg" are skipped and their new row is never added.
            If strArchivo.Split(".")(strArchivo.Split(".").Length - 1) = "jpg" Then
                ' Solo queda el nombre del archivo.
                strArchivo = IO.Path.GetFileName(strArchivo)
                ' The bare file name is both the list's data and the file name later joined to the
                ' folder path for the image URL and the copy.
                dtr("imagen") = strArchivo
                dtt.Rows.Add(dtr)
            End If

        Next

        dtl_imagenes.DataSource = dtt
        ' Lays the images out four per row.
        dtl_imagenes.RepeatColumns = 4
        dtl_imagenes.DataBind()

        Call s_enlazarImagenes(dtt)
    End Sub

    Private Sub s_enlazarImagenes(ByVal p_dtt As DataTable)
        Dim rdb_Listado As RadioButton
        Dim strImagenCargo As String = f_str_imagenConCargo()

        For Each dtlItem As DataListItem In dtl_imagenes.Items
            rdb_Listado = DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton)
            Dim imgCargo As Image = DirectCast(dtlItem.FindControl("img_cargo"), Image)
            ' Items are matched to table rows by ItemIndex, so the table passed in must be the one
            ' just bound.
            imgCargo.ImageUrl = "../../images/personajes/" & p_dtt.Rows(dtlItem.ItemIndex)("imagen")
            imgCargo.CssClass = "imb"
            ' The image and its radio button make the same call, passing the radio's client id and
            ' the total number of images.
            imgCargo.Attributes("onclick") = "javascript:actualizarRadio('" & DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).ClientID & "'," & p_dtt.Rows.Count & ");"
            rdb_Listado.Text = p_dtt.Rows(dtlItem.ItemIndex)("imagen")
            rdb_Listado.CssClass = "rbl"
            rdb_Listado.Attributes("onclick") = "javascript:actualizarRadio('" & DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).ClientID & "'," & p_dtt.Rows.Count & ");"


            ' Exact name match. When no copy exists the name is empty, so no radio button is
            ' checked.
            If strImagenCargo = p_dtt.Rows(dtlItem.ItemIndex)("imagen") Then
                DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).Checked = True
            End If
        Next
    End Sub

    Private Function f_str_imagenConCargo() As String
        Dim arc() As String = System.IO.Directory.GetFiles(Server.MapPath("../../plantillas/cargos"))

        For Each strArchivo As String In arc

            If strArchivo.Split(".")(strArchivo.Split(".").Length - 1) = "jpg" Then
                strArchivo = IO.Path.GetFileName(strArchivo)

                ' The part before the first underscore is read as a number and compared with the
                ' id. For example, "12_hero.jpg" for id 12 returns "hero.jpg". The first file that
                ' matches wins.
                If CDbl(strArchivo.Split("_")(0)) = Me.a_int_idRegistro Then
                    Return strArchivo.Substring(strArchivo.IndexOf("_") + 1)
                End If

            End If

        Next

        Return ""
    End Function


    Private Sub s_guardarImagen()
        ' Nothing is saved until s_enlazar has set a positive id.
        If Me.a_int_idRegistro > 0 Then
            Dim strNombreImagen As String = f_str_imagenConCargo()
            ' The old copy is removed first, so each id keeps a single picture file.
            System.IO.File.Delete(Server.MapPath("../../plantillas/cargos/" & a_int_idRegistro & "_" & strNombreImagen))

            For Each dtlItem As DataListItem In dtl_imagenes.Items
                If DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).Checked = True Then
                    ' Copies the first checked image, overwriting any file with the same name, and
                    ' then stops, so at most one copy is made.
                    System.IO.File.Copy(Server.MapPath("../../images/personajes/" & DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).Text), Server.MapPath("../../plantillas/cargos/" & a_int_idRegistro & "_" & DirectCast(dtlItem.FindControl("rdb_cargo"), RadioButton).Text), True)
                    Exit Sub
                End If
            Next
        End If
    End Sub


End Class
End Namespace
