' This user control lists, uploads, deletes and flags the file attachments of one record,
' identified by a_str_tabla and a_int_id from controlArchivo. Page_Load sets column visibility and
' enables controls by permission through s_inicializarControles, and on first load calls
' s_bindArchivos. s_bindArchivos registers files found in the record's folder as gen_archivo rows,
' then binds the grid. Uploads go from ibtAceptar_Click to s_subirArchivo, which checks total
' size, extension and duplicate name before web.f_str_guardarArchivoBD stores each file. The
' grid's edit, select and delete commands toggle the logo code, toggle the principal flag or
' deactivate a file, and each then rebinds; results are reported in lbl_mensaje.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_controles
Partial Public Class controles_general_archivosBD
    Inherits controlArchivo

    Protected WithEvents lbl_titulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_tamanioArchivo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents valFile As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tipoTamano As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Upload row; its visibility backs a_bln_ocultarExaminar and, in Page_Load, the visibility of
    ''' grid columns 3 and 4.
    ''' </summary>
    Protected WithEvents trCargar As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents fulNuevoArchivo As Global.System.Web.UI.WebControls.FileUpload
    Protected WithEvents ibtAceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_tamanoArchivos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_doc As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents grvArchivos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents bti_guardarDescripcion As Global.controles.BotonImagen
    ''' <summary>
    ''' Carries the duplicate-name message from s_validarDuplicados to the save check in
    ''' s_subirArchivo.
    ''' </summary>
    Protected WithEvents lbl_duplicado As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Upload limit in kB, compared with the summed request size in s_subirArchivo. The value is
    ''' formatted with two decimals and converted back with CInt, which rounds: 2048.4 becomes
    ''' "2048.40" and then 2048.
    ''' </summary>
    Public a_tamanoA As Integer = CInt(String.Format("{0:F2}", web.f_int_tamanoMaximoArchivo()))

    ''' <summary>
    ''' Inverted view of the upload row. It must be set before Load for Page_Load to hide columns 3
    ''' and 4 in the same request.
    ''' </summary>
    Public Overrides Property a_bln_ocultarExaminar() As Boolean
        Get
            a_bln_ocultarExaminar = Not trCargar.Visible
        End Get
        Set(ByVal value As Boolean)
            trCargar.Visible = Not value
        End Set
    End Property
    Public Overrides Property a_str_titulo() As String
        Get
            Return lbl_titulo.Text
        End Get
        Set(ByVal value As String)
            lbl_titulo.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState across postbacks. ibtAceptar_Click sets it to the temp folder, and
    ''' s_subirArchivo passes it to web.f_str_guardarArchivoBD.
    ''' </summary>
    Public Property a_str_pathArch() As String
        Get
            Return CStr(ViewState("a_str_pathArch"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_pathArch") = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the user who uploads, captured in ibtAceptar_Click and passed with each saved file.
    ''' </summary>
    Public Property a_int_usu_act() As Integer
        Get
            Return CInt(ViewState("a_int_usu_act"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_usu_act") = value
        End Set
    End Property

    Public Property f_str_sitioWebActual() As String
        Get
            Return CStr(ViewState("f_str_sitioWebActual"))
        End Get
        Set(ByVal p_str_sitioWebActual As String)
            ViewState("f_str_sitioWebActual") = p_str_sitioWebActual
        End Set
    End Property

    ''' <summary>
    ''' The grid's Edit command is used to toggle the logo code (ARC_CB) on the row's file.
    ''' EditIndex is not set, so the grid stays out of edit mode, and the rebind refreshes the row
    ''' icons.
    ''' </summary>
    Protected Sub grvArchivos_RowEditing(ByVal sender As Object, ByVal e As GridViewEditEventArgs) Handles grvArchivos.RowEditing
        s_marcarArchivoComoPrincipalLogo(e.NewEditIndex)
        s_bindArchivos()
    End Sub

    ''' <summary>
    ''' The Select command toggles the principal flag on the row's file and then rebinds so the
    ''' principal icon moves.
    ''' </summary>
    Protected Sub grvArchivos_SelectedIndexChanging(ByVal sender As Object, ByVal e As GridViewSelectEventArgs) Handles grvArchivos.SelectedIndexChanging
        s_marcarArchivoComoPrincipal(e.NewSelectedIndex)
        s_bindArchivos()
    End Sub
    ''' <summary>
    ''' Captures the user and temp path into ViewState before the upload, because s_subirArchivo
    ''' reads both.
    ''' </summary>
    Protected Sub ibtAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtAceptar.Click
        a_int_usu_act = web.f_int_usuarioActual()
        a_str_pathArch = HttpContext.Current.Server.MapPath("../../archivos/temp/")
        ' Uploading happens only while lbl_mensaje is empty. Label text persists in view state, so
        ' a message still showing from an earlier action skips this branch.
        If lbl_mensaje.Text = "" Then
            Dim f_dlg_crearArchivo As New delegate_subirArchivo(AddressOf s_subirArchivo)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "archivoCargando")
            ' EndInvoke right after BeginInvoke blocks until s_subirArchivo finishes, so
            ' IsCompleted is true when checked and the rebind sees the new rows. The argument is
            ' the company value for gen_archivo, received as p_str_empresa.
            Dim result As IAsyncResult = f_dlg_crearArchivo.BeginInvoke(web.f_str_empresaActual("gen_archivo"), Nothing, Nothing)
            f_dlg_crearArchivo.EndInvoke(result)
            If result.IsCompleted Then
                s_bindArchivos()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets per-row icons and the delete button. Both tercero lookups return strings converted with
    ''' CBool, so they must hold boolean or numeric text.
    ''' </summary>
    Protected Sub grvArchivos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grvArchivos.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            Dim f_str_terceroXcarpetaElogo As String = web.f_str_TerceroXcarpeta(a_str_tabla, CStr(a_int_id))
            Dim f_str_clienteAsoaciadoXtercero As String = web.f_str_clienteAsoaciadoXtercero(a_str_tabla, CStr(a_int_id))
            ' Rows whose code is "archivofirma" get no delete button. All other rows get a delete
            ' button that asks for browser confirmation before posting back.
            If CType(e.Row.FindControl("lbl_codigo"), Label).Text = "archivofirma" Then
                CType(e.Row.FindControl("imbEliminar"), ImageButton).Enabled = False
                CType(e.Row.FindControl("imbEliminar"), ImageButton).Visible = False

            Else
                CType(e.Row.FindControl("imbEliminar"), ImageButton).Enabled = True
                CType(e.Row.FindControl("imbEliminar"), ImageButton).Visible = True
                CType(e.Row.FindControl("imbEliminar"), ImageButton).OnClientClick = "if(!confirm('" + Resources.res_mensajes.confirmarEliminacion + "')) return false;"

            End If
            ' Only rows with a positive id load their gen_archivo record to decide which icons to
            ' show.
            If CDbl(CType(e.Row.FindControl("lbl_id"), Label).Text) > 0 Then
                Dim objArchivo As New gen_archivo(CInt(CType(e.Row.FindControl("lbl_id"), Label).Text), -1)
                If objArchivo.a_bol_esPrincipal Then
                    CType(e.Row.FindControl("imbPrincipal"), Image).Visible = True
                End If

                ' The logo icon appears only for files owned by a ter_tercero and when both
                ' lookups for this table and id are true.
                If objArchivo.a_str_tabla = "ter_tercero" AndAlso CBool(f_str_terceroXcarpetaElogo) AndAlso
                   CBool(f_str_clienteAsoaciadoXtercero) Then
                    'Si el propietaro del archivo es un tercero del cliente se habilita la opción de principal logo para webpart de clientes.
                    CType(e.Row.FindControl("imbPrincipalLogo"), Image).Visible = True
                    ' The checked logo icon marks the file that currently holds the ARC_CB code.
                    If objArchivo.a_str_archivo_codigo = "ARC_CB" And
                       objArchivo.a_str_tabla = "ter_tercero" Then
                        CType(e.Row.FindControl("imbPrincipalCheckLogo"), Image).Visible = True
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Deactivates the row's file through s_borrarArchivo, then rebinds so the row disappears.
    ''' </summary>
    Protected Sub grvArchivos_RowDeleting(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs) Handles grvArchivos.RowDeleting
        s_borrarArchivo(e.RowIndex)
        s_bindArchivos()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The version number in the query string changes the script URL per version, so
            ' browsers fetch a fresh copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
        End If
        ' Columns 3 and 4 are shown only while the upload row is visible.
        grvArchivos.Columns(4).Visible = trCargar.Visible
        grvArchivos.Columns(3).Visible = trCargar.Visible
        ' Runs on every request, including postbacks. The grid is bound here only on first load,
        ' and each postback handler rebinds itself.
        s_inicializarControles()
        If Not IsPostBack Then
            s_bindArchivos()
        End If
    End Sub
    ''' <summary>
    ''' Enables controls and grid columns by permission. Order matters, because later assignments
    ''' override earlier ones. For example, with a_bln_esEditable False but the role's "crear"
    ''' permission True, the upload button is disabled at first and re-enabled a few lines later.
    ''' bti_guardarDescripcion depends only on a_bln_esEditable.
    ''' </summary>
    Sub s_inicializarControles()
        lbl_tamanioArchivo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamañoArchivos")
        valFile.Text = String.Format("{0:F0}", web.f_int_tamanoMaximoArchivo())
        tipoTamano.Text = " Kb"
        Dim tableName As String = Request.QueryString("tab")
        ibtAceptar.Enabled = a_bln_esEditable
        fulNuevoArchivo.Enabled = a_bln_esEditable
        bti_guardarDescripcion.Enabled = a_bln_esEditable

        grvArchivos.Columns(5).Visible = a_bln_esEditable
        grvArchivos.Columns(6).Visible = a_bln_esEditable

        Dim objSeguridad As New Seguridad()
        objSeguridad.s_setPermisos(CInt(web.f_str_rolActual))
        ' The "crear" permission for this table decides upload and column 6, whatever
        ' a_bln_esEditable says.
        Dim esEditar As Boolean = objSeguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(CInt(web.f_str_rolActual), a_str_tabla, "crear")
        fulNuevoArchivo.Enabled = esEditar
        ibtAceptar.Enabled = esEditar
        grvArchivos.Columns(6).Visible = esEditar
        ' The delete column (5) follows the "eliminar" permission only when the control is
        ' editable; otherwise it stays hidden from above.
        If a_bln_esEditable Then
            esEditar = objSeguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(CInt(web.f_str_rolActual), a_str_tabla, "eliminar")
            grvArchivos.Columns(5).Visible = esEditar
        End If

        ' For comments, the permission key joins the document type id, so type 7 gives
        ' "doc_documentoComentario_7" with action "adjuntarArchivo". It overrides columns 5, 6 and
        ' 8 and upload.
        If Request.QueryString("tab") = "doc_documentoComentario" Then
            Dim int_idComentario As Integer = CInt(Request.QueryString("id"))
            Dim objDocumentoComentario As New doc_documentoComentario(int_idComentario, -1)
            Dim objDocumento As New doc_documento(objDocumentoComentario.a_int_id_documento, -1)
            esEditar = objSeguridad.f_bln_tienePermiso("doc_documentoComentario_" & CStr(objDocumento.a_int_id_tipodocumento),
                                                       "adjuntarArchivo")
            grvArchivos.Columns(6).Visible = esEditar
            fulNuevoArchivo.Enabled = esEditar
            ibtAceptar.Enabled = esEditar
            grvArchivos.Columns(5).Visible = esEditar
            grvArchivos.Columns(8).Visible = esEditar
        End If
        ' Same override for document items, using the key "doc_documentoItem_" plus the type id
        ' and the action "adjuntarArchivos".
        If Request.QueryString("tab") = "doc_itemDocumento" Then
            objSeguridad.s_setPermisos(CInt(web.f_str_rolActual))
            Dim int_idComentario As Integer = CInt(Request.QueryString("id"))
            Dim objDocumentoComentario As New doc_itemDocumento(int_idComentario, -1)
            Dim objDocumento As New doc_documento(objDocumentoComentario.a_int_id_documento, -1)
            esEditar = objSeguridad.f_bln_tienePermiso("doc_documentoItem_" & CStr(objDocumento.a_int_id_tipodocumento), "adjuntarArchivos")
            grvArchivos.Columns(6).Visible = esEditar
            fulNuevoArchivo.Enabled = esEditar
            ibtAceptar.Enabled = esEditar
            grvArchivos.Columns(5).Visible = esEditar
            grvArchivos.Columns(8).Visible = esEditar
        End If
        ' When viewing another user's record, the whole grid is shown only if the role has the
        ' "archivos" toolbar permission. A user's own record is not affected.
        If Request.QueryString("tab") = "seg_usuario" Then
            If CDbl(Request.QueryString("id")) <> web.f_int_usuarioActual Then
                grvArchivos.Visible = objSeguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(web.f_str_rolActual), "seg_usuario", "archivos")
            End If
        End If
    End Sub

    Sub s_tareacompleta(ByVal R As System.IAsyncResult)
    End Sub

    ''' <summary>
    ''' Signature matches s_subirArchivo so it can be started through BeginInvoke.
    ''' </summary>
    Delegate Sub delegate_subirArchivo(ByVal s As String)
    ''' <summary>
    ''' Validates and stores every file posted in the request, not only the one in fulNuevoArchivo.
    ''' If the size check fails, nothing is saved. Each save overwrites lbl_mensaje, so only the
    ''' last file's result remains.
    ''' </summary>
    Sub s_subirArchivo(ByVal p_str_empresa As String)

        Dim hfc As HttpFileCollection = Request.Files
        Dim totalBytes As Int32 = 0
        For i As Int32 = 0 To hfc.Count - 1
            Dim int_tamano As Int32 = hfc(i).ContentLength
            totalBytes = totalBytes + int_tamano
        Next
        'tamaño en kb
        Dim tam As Integer = CType(String.Format("{0:F2}", totalBytes / 1024), Integer)

        ' Both branches show the total size. Only the over-limit branch sets lbl_mensaje to the
        ' limit text (label, limit, " Kb") and exits before any file is stored.
        If tam <= a_tamanoA Then
            lbl_tamanoArchivos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & CStr(tam) & " Kb"
        Else
            lbl_tamanoArchivos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & CStr(tam) & " Kb"
            lbl_mensaje.Text = lbl_tamanioArchivo.Text & valFile.Text & tipoTamano.Text
            Exit Sub
        End If
        For i As Int32 = 0 To hfc.Count - 1
            Dim hpf As HttpPostedFile = hfc(i)
            ' Backslashes are turned into slashes so GetFileName extracts the bare name from
            ' client paths. A rejected extension sets the message, and the loop moves on to the
            ' next file.
            If controles_general_archivos.f_bln_esExtensionNoPermitida(IO.Path.GetFileName(hpf.FileName.Replace("\", "/"))) Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "extensionInvalida") & hpf.FileName
                Continue For
            End If
            s_validarDuplicados(hpf.FileName)
            ' Saves only when the record exists (id > 0), the upload box holds a file name, and
            ' lbl_duplicado does not carry the duplicate message for this exact name. A message
            ' left for a different name does not block the save.
            If ((a_int_id > 0) And (fulNuevoArchivo.PostedFile.FileName <> "") And (lbl_duplicado.Text <> (web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeArchivo") & hpf.FileName))) Then
                lbl_mensaje.Text = web.f_str_guardarArchivoBD(hpf, a_str_tabla, a_int_id, hpf.FileName, a_str_pathArch, a_int_usu_act,
                                                          p_str_empresa)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Searches the record's active rows for an exact, case-sensitive name match. On the first
    ''' match it writes the duplicate message and stops; otherwise it leaves lbl_duplicado
    ''' unchanged.
    ''' </summary>
    Sub s_validarDuplicados(ByVal p_str_nombre As String)
        Dim dtt_buscar As DataTable = gen_archivo.f_dttgen_archivos("idObjeto=" & CStr(a_int_id) & " and tabla='" & f_str_literalSql(a_str_tabla) &
                                                                    "' and active=1", "", "", "")
        If dtt_buscar IsNot Nothing Then
            For Each dtr_misdatos As DataRow In dtt_buscar.Rows
                If CType(dtr_misdatos.Item("archivo"), String) = p_str_nombre Then
                    lbl_duplicado.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeArchivo") &
                                         p_str_nombre
                    Exit Sub
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Step one registers files found in archivos/&lt;tabla&gt;/&lt;id&gt; that have no gen_archivo
    ''' row with the same name. Step two binds the rows returned by web.f_dtt_archivosXTabla. Step
    ''' three fills each row's type list. Step four shows the save button and checks the temp
    ''' copies.
    ''' </summary>
    Sub s_bindArchivos()
        Dim dttArchivosAdjuntos As DataTable = web.f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & "/" & CStr(a_int_id), Nothing)

        If dttArchivosAdjuntos IsNot Nothing AndAlso dttArchivosAdjuntos.Rows.Count > 0 Then
            Dim dtr As DataRow
            For Each dtr In dttArchivosAdjuntos.Rows
                ' Single quotes in the file name are doubled so the name fits inside the quoted
                ' SQL literal.
                Dim dttBuscarArchivos As DataTable = _
                    gen_archivo.f_dttgen_archivos(" archivo = '" & Convert.ToString(dtr("archivo")).Replace("'", "''") & "' and idObjeto=" & CStr(a_int_id) & " and tabla='" & f_str_literalSql(a_str_tabla) & "'", "", "", "")
                ' For example, "a.pdf" in the folder with no matching row gets a new row whose
                ' archivo and descripcion are both "a.pdf".
                If dttBuscarArchivos.Rows.Count = 0 Then
                    Dim objArchivoIns As New gen_archivo(web.f_int_usuarioActual)
                    objArchivoIns.a_int_idObjeto = a_int_id


                    objArchivoIns.a_str_archivo = CType(dtr("archivo"), String)
                    objArchivoIns.a_str_descripcion = CType(dtr("archivo"), String)
                    objArchivoIns.a_str_tabla = a_str_tabla
                    objArchivoIns.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                End If
            Next
        End If

        f_str_sitioWebActual = web.f_str_sitioWeb()
        Dim dttArchivosAdjuntosTabla As DataTable = web.f_dtt_archivosXTabla(a_str_tabla, a_int_id, "")
        grvArchivos.DataSource = dttArchivosAdjuntosTabla
        grvArchivos.DataBind()


        If dttArchivosAdjuntosTabla.Rows.Count > 0 Then
            Dim int_contador As Int32 = 0
            For Each fila As GridViewRow In grvArchivos.Rows
                ' Each row's type list is rebuilt and set to the stored id_tipoArchivo. A stored 0
                ' selects the prompt item that s_bindControl inserts with value "0".
                Dim ddl_id_tipoArchivo As DropDownList = CType(fila.FindControl("drp_id_tipoArchivo"), DropDownList)
                Dim lbl_id As Label = CType(fila.FindControl("lbl_id"), Label)
                Dim dttKarxArch As DataTable =
                        gen_archivo.f_dttgen_archivos("id=" & CStr(lbl_id.Text) & "  and 	active = 1 ", "",
                                                      "id,archivo_codigo,archivo,descripcion,archivoBinario,(select nombre from seg_usuario where seg_usuario.id=view_gen_archivo.id_usuario_creo) as usuario_creo,fechaCreacion,id_tipoArchivo", web.f_str_empresaActual("gen_archivo"))
                s_bindControl(ddl_id_tipoArchivo, False)
                ddl_id_tipoArchivo.SelectedValue = CStr(dttKarxArch.Rows(0)("id_tipoArchivo"))
                int_contador = int_contador + 1
            Next

        End If


        ' The save-descriptions button appears only when the record has attachments, and the temp
        ' check runs only over those rows.
        If dttArchivosAdjuntosTabla.Rows.Count > 0 Then
            bti_guardarDescripcion.Visible = True

            web.s_validarArchivosEnTemporal(dttArchivosAdjuntosTabla)

        Else
            bti_guardarDescripcion.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Fills a list with active file types ordered by id and inserts a prompt at index 0. The
    ''' prompt's value is "" when p_bol_obligatorio is True and "0" otherwise, so with False a CInt
    ''' on the selected value still parses.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_drp As DropDownList, ByVal p_bol_obligatorio As Boolean)
        p_drp.DataSource = gen_tipoArchivo.f_dttgen_tipoArchivos(" active = 1 ", "id", "id,tipoArchivo", "")
        p_drp.DataTextField = "tipoArchivo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, CStr(IIf(p_bol_obligatorio, "", "0"))))
    End Sub

    ''' <summary>
    ''' Toggles the logo code (ARC_CB) for one image in the grid. If the image does not hold it, the
    ''' code is removed from the first current holder and the picked image is resized and marked. If
    ''' it does hold it, the search finds the image itself and clears it. Files that are not images
    ''' change nothing, and lbl_mensaje is set to "".
    ''' </summary>
    Private Sub s_marcarArchivoComoPrincipalLogo(ByVal p_int_indice As Integer)
        Dim lbl_id As Label = CType(grvArchivos.Rows(p_int_indice).FindControl("lbl_id"), Label)
        Dim objArchivoEscogido As New gen_archivo(CInt(lbl_id.Text), web.f_int_usuarioActual)
        Dim str_mensaje As String = ""
        If objArchivoEscogido.a_str_archivo_codigo <> "ARC_CB" And
           f_bln_esImagen(objArchivoEscogido.a_str_archivo) Then
            'SE BUSCA EL PRINCIPAL ANTERIOR Y SE LE QUITA
            Dim dtt_buscar As DataTable =
                    gen_archivo.f_dttgen_archivos(
                        "archivo_codigo='ARC_CB' and idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" &
                        f_str_literalSql(objArchivoEscogido.a_str_tabla) & "'", "", "id", web.f_str_empresaActual("gen_archivo"))
            If dtt_buscar.Rows.Count > 0 Then
                Dim objArchivoLogo As New gen_archivo(CInt(dtt_buscar.Rows(0)("id")),
                                                      web.f_int_usuarioActual)
                objArchivoLogo.a_str_archivo_codigo = ""
                str_mensaje = str_mensaje & objArchivoLogo.f_strActualizar(Nothing)
            End If
            dtt_buscar = gen_archivo.f_dttgen_archivos(
                "idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" & f_str_literalSql(objArchivoEscogido.a_str_tabla) &
                "'", "", "id,archivo", web.f_str_empresaActual("gen_archivo"))
            web.s_validarArchivosEnTemporal(dtt_buscar)
            ' The temp copy is named <id>_<archivo>, for example temp/15_foto.jpg for id 15. It is
            ' resized to 140x90 in place, then read back. FileMode.Open throws if that copy is
            ' absent.
            Dim str_pathActual As String = HttpContext.Current.Server.MapPath("../../archivos/temp/" &
                                                           objArchivoEscogido.a_int_id.ToString & "_" &
                                                           objArchivoEscogido.a_str_archivo)
            str_mensaje = str_mensaje & Miscelanea.f_str_redimencionarImagen(str_pathActual, 140, 90)
            Dim f As New System.IO.FileStream(str_pathActual, IO.FileMode.Open)
            Dim filebytes(CInt(f.Length) - 1) As Byte
            f.Read(filebytes, 0, Convert.ToInt32(f.Length))
            f.Close()
            ' The resized bytes replace archivoBinario only when the record already stores binary
            ' content (length greater than 1).
            If objArchivoEscogido.a_str_archivoBinario.Length > 1 Then
                objArchivoEscogido.a_str_archivoBinario = filebytes
            End If
            objArchivoEscogido.a_str_archivo_codigo = "ARC_CB"
            str_mensaje = str_mensaje & objArchivoEscogido.f_strActualizar(Nothing)

        ElseIf objArchivoEscogido.a_str_archivo_codigo = "ARC_CB" And
               f_bln_esImagen(objArchivoEscogido.a_str_archivo) Then
            Dim dtt_buscar As DataTable =
                    gen_archivo.f_dttgen_archivos(
                        "archivo_codigo='ARC_CB' and idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" &
                        f_str_literalSql(objArchivoEscogido.a_str_tabla) & "'", "", "id", web.f_str_empresaActual("gen_archivo"))
            If dtt_buscar.Rows.Count > 0 Then
                Dim objArchivoLogo As New gen_archivo(CInt(dtt_buscar.Rows(0)("id")),
                                                      web.f_int_usuarioActual)
                objArchivoLogo.a_str_archivo_codigo = ""
                str_mensaje = str_mensaje & objArchivoLogo.f_strActualizar(Nothing)
            End If
        End If
        lbl_mensaje.Text = str_mensaje
    End Sub
    ''' <summary>
    ''' Same flow as s_marcarArchivoComoPrincipalLogo, but the esPrincipal flag is used instead of
    ''' the ARC_CB code. Picking a non-principal image removes the flag from the first current
    ''' principal and gives it to the resized image. Picking the principal clears it.
    ''' </summary>
    Private Sub s_marcarArchivoComoPrincipal(ByVal p_int_indice As Integer)
        Dim lbl_id As Label = CType(grvArchivos.Rows(p_int_indice).FindControl("lbl_id"), Label)
        Dim objArchivoEscogido As New gen_archivo(CInt(lbl_id.Text), web.f_int_usuarioActual)
        Dim str_mensaje As String = ""
        If Not objArchivoEscogido.a_bol_esPrincipal And f_bln_esImagen(objArchivoEscogido.a_str_archivo) Then
            'SE BUSCA EL PRINCIPAL ANTERIOR Y SE LE QUITA
            Dim dtt_buscar As DataTable =
                    gen_archivo.f_dttgen_archivos(
                        "esPrincipal=1 and idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" &
                        f_str_literalSql(objArchivoEscogido.a_str_tabla) & "'", "", "id", web.f_str_empresaActual("gen_archivo"))
            If dtt_buscar.Rows.Count > 0 Then
                Dim objArchivoPrin As New gen_archivo(CInt(dtt_buscar.Rows(0)("id")),
                                                      web.f_int_usuarioActual)
                objArchivoPrin.a_bol_esPrincipal = False
                str_mensaje = str_mensaje & objArchivoPrin.f_strActualizar(Nothing)
            End If
            dtt_buscar = gen_archivo.f_dttgen_archivos(
                "idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" & f_str_literalSql(objArchivoEscogido.a_str_tabla) &
                "'", "", "id,archivo", web.f_str_empresaActual("gen_archivo"))
            web.s_validarArchivosEnTemporal(dtt_buscar)
            Dim str_pathActual As String = HttpContext.Current.Server.MapPath("../../archivos/temp/" &
                                                           objArchivoEscogido.a_int_id.ToString & "_" &
                                                           objArchivoEscogido.a_str_archivo)
            str_mensaje = str_mensaje & Miscelanea.f_str_redimencionarImagen(str_pathActual, 140, 90)
            Dim f As New System.IO.FileStream(str_pathActual, IO.FileMode.Open)
            Dim filebytes(CInt(f.Length) - 1) As Byte
            f.Read(filebytes, 0, Convert.ToInt32(f.Length))
            f.Close()
            If objArchivoEscogido.a_str_archivoBinario.Length > 1 Then
                objArchivoEscogido.a_str_archivoBinario = filebytes
            End If

            objArchivoEscogido.a_bol_esPrincipal = True
            str_mensaje = str_mensaje & objArchivoEscogido.f_strActualizar(Nothing)


        ElseIf objArchivoEscogido.a_bol_esPrincipal And f_bln_esImagen(objArchivoEscogido.a_str_archivo) Then
            Dim dtt_buscar As DataTable =
                    gen_archivo.f_dttgen_archivos(
                        "esPrincipal=1 and idObjeto=" & CStr(objArchivoEscogido.a_int_idObjeto) & " and tabla='" &
                        f_str_literalSql(objArchivoEscogido.a_str_tabla) & "'", "", "id", web.f_str_empresaActual("gen_archivo"))
            If dtt_buscar.Rows.Count > 0 Then
                Dim objArchivoPrin As New gen_archivo(CInt(dtt_buscar.Rows(0)("id")),
                                                      web.f_int_usuarioActual)
                objArchivoPrin.a_bol_esPrincipal = False
                str_mensaje = str_mensaje & objArchivoPrin.f_strActualizar(Nothing)
            End If


        End If
        lbl_mensaje.Text = str_mensaje
    End Sub
    ''' <summary>
    ''' Soft-deletes one file. Records holding binary content are only deactivated. For the others,
    ''' the physical file under archivos/&lt;tabla&gt;/&lt;idObjeto&gt;/ is deleted first;
    ''' File.Delete does nothing when the file is missing but the folder exists.
    ''' </summary>
    Private Sub s_borrarArchivo(ByVal p_int_indice As Integer)
        Dim lbl_id As Label = CType(grvArchivos.Rows(p_int_indice).FindControl("lbl_id"), Label)
        Dim objArchivoEliminar As New gen_archivo(CInt(lbl_id.Text), web.f_int_usuarioActual)
        If objArchivoEliminar.a_str_archivoBinario.Length > 1 Then
            objArchivoEliminar.a_bol_active = False

            lbl_mensaje.Text = objArchivoEliminar.f_strActivar(Nothing)
        Else
            Dim str_rutaActual As String = Server.MapPath("../../archivos/" & objArchivoEliminar.a_str_tabla & "/" &
                                                          CStr(objArchivoEliminar.a_int_idObjeto)) & "/" &
                                           objArchivoEliminar.a_str_archivo
            System.IO.File.Delete(str_rutaActual)
            objArchivoEliminar.a_bol_active = False

            lbl_mensaje.Text = objArchivoEliminar.f_strActivar(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The name is lowercased first, so "Logo.PNG" counts as an image while "x.tiff" does not. Both
    ''' ".jpg" and ".jpeg" are accepted.
    ''' </summary>
    Public Function f_bln_esImagen(ByVal p_str As String) As Boolean
        p_str = p_str.ToLower
        Return (p_str.EndsWith(".gif") Or p_str.EndsWith(".jpg") Or p_str.EndsWith(".png") Or p_str.EndsWith(".bmp") Or
        p_str.EndsWith(".jpeg"))
    End Function
    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal: Nothing becomes "" and "o'brien" becomes
    ''' "o''brien".
    ''' </summary>
    Private Shared Function f_str_literalSql(ByVal p_str As String) As String
        Return If(p_str, "").Replace("'", "''")
    End Function
    ''' <summary>
    ''' Saves the description and type of every grid row in one pass.
    ''' </summary>
    Protected Sub bti_guardarDescripcion_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarDescripcion.Click
        s_guardarDescripcion()
    End Sub
    ''' <summary>
    ''' Every row is written back whether or not it changed. The prompt value "0" becomes type 0.
    ''' lbl_mensaje keeps only the last row's result.
    ''' </summary>
    Private Sub s_guardarDescripcion()
        For Each fila As GridViewRow In grvArchivos.Rows
            Dim lbl_id As Label = CType(fila.FindControl("lbl_id"), Label)
            Dim lbl_descripcion As TextBox = CType(fila.FindControl("txt_descripcion"), TextBox)
            Dim ddl_id_tipoArchivo As DropDownList = CType(fila.FindControl("drp_id_tipoArchivo"), DropDownList)
            Dim objArchivoEscogido As New gen_archivo(CInt(lbl_id.Text), web.f_int_usuarioActual)
            objArchivoEscogido.a_str_descripcion = lbl_descripcion.Text
            objArchivoEscogido.a_int_id_tipoArchivo = CInt(ddl_id_tipoArchivo.SelectedValue)
            lbl_mensaje.Text = objArchivoEscogido.f_strActualizar(Nothing)
        Next
    End Sub

End Class
End Namespace
