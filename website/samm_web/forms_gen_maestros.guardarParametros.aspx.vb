' Saves the choices made in several CheckBoxLists as company-level settings under the module
' "param", and exports file records stored in the database to folders on disk. The save handler
' reads the company's existing "param" rows. If there are any, it matches each row by config name
' to one list, joins that list's selected values into a comma-separated string and updates the
' row. If there are none, it inserts one row per list through s_insertarConfig. The other helpers
' turn a list into a string and back, or fill a list with items. The migration link writes every
' stored file under archivos/fromBD/<tabla>/<idObjeto> and reports the row count and any errors in
' a label.
Imports System.Web.UI.WebControls.WebControl
Imports capadatos
Imports System.Linq
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_gen_maestros
    Inherits FormularioASPX

    Protected Sub btn_guardarParametros_Click(sender As Object, e As ImageClickEventArgs) Handles btn_guardarParametros.Click
        ' Asks only for the id and config columns of the current company's rows with modulo
        ' 'param', because each row is loaded again in full by its id inside the loop.
        Dim t_dt_config As DataTable = samm_datos.gen_config.f_dttgen_configes("modulo = 'param'", "eid", "id, config", web.f_str_empresaActual)

        ' Existing rows are updated in place; the Else branch creates them when none exist, so the
        ' same button both seeds and edits the settings.
        If t_dt_config.Rows.Count > 0 Then
            For Each dr As DataRow In t_dt_config.Rows
                ' Loads the stored config row by id for the current user, so that only its value
                ' needs setting before the update.
                Dim t_objparametros As New samm_datos.gen_config(CInt(dr("id")), web.f_int_usuarioActual)
                ' A row whose config name matches no case is still passed to f_strActualizar, with
                ' the value it was loaded with.
                Select Case dr("config")
                    Case "CamposEquipos"
                        Dim t_str_listaCampos As String = ""

                        ' Each selected item's value gets a leading comma, so selecting items with
                        ' values "3" and "7" builds ",3,7".
                        For Each item As ListItem In chb_camposEquipos.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        ' Substring(1) drops the first comma, turning ",3,7" into "3,7". When
                        ' nothing is selected, the stored value becomes an empty string rather
                        ' than keeping the old one.
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If
                    Case "CamposOT"
                        Dim t_str_listaCampos As String = ""

                        For Each item As ListItem In chb_camposOT.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If
                    Case "CamposSolicitud"
                        Dim t_str_listaCampos As String = ""

                        For Each item As ListItem In chb_camposSolicitud.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If
                    Case "CamposOC"
                        Dim t_str_listaCampos As String = ""

                        For Each item As ListItem In chb_camposOC.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If
                    Case "OcultarCamposSolicitud"
                        Dim t_str_listaCampos As String = ""

                        ' The "OcultarCamposSolicitud" setting is read from chb_camposSolFormn,
                        ' not from chb_camposSolicitud.
                        For Each item As ListItem In chb_camposSolFormn.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If
                    Case "CamposALQ"
                        Dim t_str_listaCampos As String = ""

                        For Each item As ListItem In chb_camposALQ.Items
                            If item.Selected Then
                                t_str_listaCampos &= "," & item.Value
                            End If
                        Next
                        If t_str_listaCampos <> "" Then
                            t_objparametros.a_str_valor = t_str_listaCampos.Substring(1)
                        Else
                            t_objparametros.a_str_valor = ""
                        End If


                End Select
                ' Runs once for every row read, after its value has been set by the matching case.
                t_objparametros.f_strActualizar(Nothing)
            Next
        Else

            ' No "param" rows exist for this company yet, so one row is inserted for each list.
            ' Each list uses the same comma-join as above, with the text reset between lists.
            Dim t_str_listaCampos As String = ""

            For Each item As ListItem In chb_camposEquipos.Items
                If item.Selected Then
                    t_str_listaCampos &= "," & item.Value
                End If
            Next
            If t_str_listaCampos <> "" Then
                t_str_listaCampos = t_str_listaCampos.Substring(1)
            End If
            s_insertarConfig("param", "CamposEquipos", t_str_listaCampos)

            t_str_listaCampos = ""

            For Each item As ListItem In chb_camposOT.Items
                If item.Selected Then
                    t_str_listaCampos &= "," & item.Value
                End If
            Next
            If t_str_listaCampos <> "" Then
                t_str_listaCampos = t_str_listaCampos.Substring(1)
            End If
            s_insertarConfig("param", "CamposOT", t_str_listaCampos)

            t_str_listaCampos = ""

            For Each item As ListItem In chb_camposOC.Items
                If item.Selected Then
                    t_str_listaCampos &= "," & item.Value
                End If
            Next
            If t_str_listaCampos <> "" Then
                t_str_listaCampos = t_str_listaCampos.Substring(1)
            End If
            s_insertarConfig("param", "CamposOC", t_str_listaCampos)


            t_str_listaCampos = ""

            For Each item As ListItem In chb_camposSolicitud.Items
                If item.Selected Then
                    t_str_listaCampos &= "," & item.Value
                End If
            Next
            If t_str_listaCampos <> "" Then
                t_str_listaCampos = t_str_listaCampos.Substring(1)
            End If
            s_insertarConfig("param", "CamposSolicitud", t_str_listaCampos)

            t_str_listaCampos = ""

            For Each item As ListItem In chb_camposALQ.Items
                If item.Selected Then
                    t_str_listaCampos &= "," & item.Value
                End If
            Next
            If t_str_listaCampos <> "" Then
                t_str_listaCampos = t_str_listaCampos.Substring(1)
            End If
            s_insertarConfig("param", "CamposALQ", t_str_listaCampos)

            ' f_str_CBL2String does the same comma-join as the loops written out above.
            s_insertarConfig("param", "OcultarCamposSolicitud", f_str_CBL2String(chb_camposSolFormn))
        End If

    End Sub

    ''' <summary>
    ''' Builds a new config record from module, name and value, then inserts it under the license
    ''' string and the current company.
    ''' </summary>
    Private Sub s_insertarConfig(ByVal p_str_modulo As String, ByVal p_str_config As String, ByVal p_str_valor As String)
        Dim objConfig As New samm_datos.gen_config(web.f_int_usuarioActual)
        objConfig.a_str_config = p_str_config
        objConfig.a_str_modulo = p_str_modulo
        objConfig.a_str_valor = p_str_valor

        objConfig.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
    End Sub

    ''' <summary>
    ''' Same comma-join as f_str_CBL2String, except that an empty selection returns "-1" instead of
    ''' an empty string.
    ''' </summary>
    Private Function f_str_CBL2StringCatalogo(ByRef cbl As CheckBoxList) As String
        Dim t_str_lista As String = ""

        For Each item As ListItem In cbl.Items
            If item.Selected Then
                t_str_lista &= "," & item.Value
            End If
        Next
        If t_str_lista <> "" Then
            t_str_lista = t_str_lista.Substring(1)
        End If

        If t_str_lista = "" Then
            t_str_lista = "-1"
        End If
        Return t_str_lista
    End Function

    ''' <summary>
    ''' Returns the selected values joined by commas with no leading comma, for example "3,7", or an
    ''' empty string when nothing is selected or the list has no items.
    ''' </summary>
    Private Function f_str_CBL2String(ByRef cbl As CheckBoxList) As String
        Dim t_str_lista As String = ""

        For Each item As ListItem In cbl.Items
            If item.Selected Then
                t_str_lista &= "," & item.Value
            End If
        Next
        If t_str_lista <> "" Then
            t_str_lista = t_str_lista.Substring(1)
        End If

        Return t_str_lista
    End Function

    ''' <summary>
    ''' Reverses f_str_CBL2String. It clears every selection first, so values left over from an
    ''' earlier binding do not stay checked.
    ''' </summary>
    Private Sub s_enlazarCBL(ByRef cbl As CheckBoxList, ByVal t_str_valor As String)
        For Each item As ListItem In cbl.Items
            item.Selected = False
        Next

        ' Entries are compared exactly with each item's Value, so " 7" with a space does not match
        ' "7". Splitting an empty string gives one empty entry, which selects only an item whose
        ' Value is empty. Every item with a matching value is selected.
        For Each valor As String In t_str_valor.Split(","c)
            For Each item As ListItem In cbl.Items
                If valor = item.Value Then
                    item.Selected = True
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills the list only when it is empty, so calling it again on postback neither duplicates
    ''' items nor resets what the user checked. The text comes from tipoCatalogo and the value from
    ''' id.
    ''' </summary>
    Private Sub s_llenarCBLconTipoCatalogo(ByRef cbl As CheckBoxList)
        If cbl.Items.Count = 0 Then
            Dim dt As DataTable = samm_datos.cat_tipoCatalogo.f_dttcat_tipoCatalogos("", "", "id,tipoCatalogo", web.f_str_empresaActual("cat_tipoCatalogo"))
            For Each dr As DataRow In dt.Rows
                cbl.Items.Add(New ListItem(CStr(dr("tipoCatalogo")), CStr(dr("id"))))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds fixed items with values "1" to "11", each labelled from the res_etiquetas_gen resource.
    ''' Like the catalog filler, it does nothing if the list already has items.
    ''' </summary>
    Private Sub s_llenarCBLcierreOT(ByVal cbl As CheckBoxList)
        If cbl.Items.Count = 0 Then
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "flujoDocumento"), "1"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "sumaQuienPaga"), "2"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "variables"), "3"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "equiposDevueltos"), "4"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "documentosHijos"), "5"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "reporteTecnico"), "6"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "ejecucionItemsPlaneados"), "7"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "horometroRegistrado"), "8"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "equipoAfiliado"), "9"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "programacionesPendientes"), "10"))
            cbl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "evaluacion"), "11"))

        End If
    End Sub

    ''' <summary>
    ''' The export runs only from this link, through s_migrarArchivos into s_sacarArchivoDesdeBD.
    ''' </summary>
    Protected Sub lnkMigrar_Click(sender As Object, e As EventArgs) Handles lnkMigrar.Click
        s_migrarArchivos()
    End Sub

    Private Sub s_migrarArchivos()
        s_sacarArchivoDesdeBD()
    End Sub
    Sub s_sacarArchivoDesdeBD()
        ' Reads every file record of the current company, including the binary column. Each file
        ' is then loaded again one at a time by its id.
        Dim t_dt_archivos As DataTable = samm_datos.gen_archivo.f_dttgen_archivos("", "tabla,idObjeto,archivo", "id,archivo,archivobinario,tabla,idObjeto", web.f_str_empresaActual)
        Dim str_tabla As String = ""
        Dim str_idObjeto As String = ""
        Dim str_errores As String = ""


        If t_dt_archivos.Rows.Count > 0 Then

            ' Creates the root export folder, resolved by Server.MapPath against
            ' "../../archivos/fromBD" from the page's location, unless it already exists.
            If Not System.IO.Directory.Exists(Server.MapPath("../../archivos/fromBD")) Then
                Dim t_str_estructuraArchivos = System.IO.Directory.CreateDirectory(Server.MapPath("../../archivos/fromBD"))
            End If

            For Each dr As DataRow In t_dt_archivos.Rows
                ' Folder creation checks tabla first, then idObjeto, so each file lands in
                ' fromBD/<tabla>/<idObjeto>/. Directory.CreateDirectory also creates any missing
                ' parent folders.
                If str_tabla <> dr("tabla") Then
                    If Not System.IO.Directory.Exists(Server.MapPath("../../archivos/fromBD/" & dr("tabla"))) Then
                        Dim t_str_estructuraArchivos = System.IO.Directory.CreateDirectory(Server.MapPath("../../archivos/fromBD/" & dr("tabla")))
                        str_idObjeto = ""
                    End If
                End If
                If str_idObjeto <> dr("idObjeto").ToString Then
                    If Not System.IO.Directory.Exists(Server.MapPath("../../archivos/fromBD/" & dr("tabla") & "/" & dr("idObjeto"))) Then
                        Dim t_str_estructuraArchivos = System.IO.Directory.CreateDirectory(Server.MapPath("../../archivos/fromBD/" & dr("tabla") & "/" & dr("idObjeto")))
                    End If
                End If

                ' Loads the full record, including its bytes, by id; -1 is passed as the second
                ' constructor argument.
                Dim t_objarchivo As New samm_datos.gen_archivo(CInt(dr("id")), -1)
                Try
                    Dim strPath As String = HttpContext.Current.Server.MapPath("../../archivos/fromBD/" & dr("tabla") & "/" & dr("idObjeto") & "/")
                    ' The file name puts the record id in front of the stored name, so id 42 with
                    ' archivo "a.pdf" becomes "42_a.pdf". Two records with the same name in one
                    ' folder therefore do not collide, and FileMode.Create overwrites the file
                    ' when the export is run again.
                    Using FILE1 As New FileStream(strPath & t_objarchivo.a_int_id.ToString & "_" & t_objarchivo.a_str_archivo, FileMode.Create)
                        ' Writes the whole byte array in one call, starting at offset 0.
                        FILE1.Write(t_objarchivo.a_str_archivoBinario, 0, Convert.ToInt32(t_objarchivo.a_str_archivoBinario.Length))
                        FILE1.Close()
                    End Using
                Catch ex As Exception
                    ' A failed file only adds its message to the error list, and the loop moves on to
                    ' the next row.
                    str_errores &= " " & t_objarchivo.a_str_archivo & ": " & ex.Message
                End Try
            Next
        End If
        ' The count is of rows read, including any whose write failed. Error messages collected in
        ' the loop follow it.
        lbl_archivo_noencontrado.Text = t_dt_archivos.Rows.Count & " registros procesados en /archivos/frombd" & str_errores
    End Sub
End Class

End Namespace
