' Lists the files stored on disk for one record, under archivos/<a_str_tabla>/<a_int_id>, and
' keeps matching gen_archivo database rows, letting the user upload, rename and describe, delete,
' mark a main image or main logo, and download a selection as one zip. Page_Load applies
' permissions on every request but fills the grid only on the first one, through s_bindArchivos,
' s_bindArchivosLogo and then archivosDB. Each grid event changes disk or database first, then
' repeats that same fill sequence and refreshes the conditional UpdatePanels that contain the
' control. archivosDB creates database rows for folder files that lack one, then copies
' description, id and type into each row's editable controls. The digits and commas of the "tiar"
' query string limit the file types shown in the grid and offered in the type lists.
Imports samm_logica.BO_Utilidades
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports website.samm_web
Imports System.Web
Imports ICSharpCode.SharpZipLib.Checksum

Namespace samm_controles
Partial Class controles_general_archivos
    Inherits controlArchivo
#Region "propiedades a nivel de clase"
#Region "propiedades configurables desde interfaz"
    ''' <summary>
    ''' Kept only as the inverted visibility of the upload row trCargar, so Page_Load can read the
    ''' same flag to show or hide grid columns 2 and 3.
    ''' </summary>
    Public Overrides Property a_bln_ocultarExaminar() As Boolean
        Get
            Return Not trCargar.Visible
        End Get
        Set(value As Boolean)
            trCargar.Visible = Not value
        End Set
    End Property
    ''' <summary>
    ''' Stored directly in the label text, so it persists with the label's own state and needs no
    ''' field.
    ''' </summary>
    Public Overrides Property a_str_titulo() As String
        Get
            Return lbl_titulo.Text
        End Get
        Set(value As String)
            lbl_titulo.Text = value
        End Set
    End Property
#End Region
#End Region

#Region "eventos"
    ''' <summary>
    ''' Left empty, so custom row commands do nothing; the grid's built-in edit, select and delete
    ''' commands still raise the specific events handled below.
    ''' </summary>
    Protected Sub grvArchivos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grvArchivos.RowCommand

    End Sub

    ''' <summary>
    ''' The grid's Edit command is reused to mark the clicked row's image as the main logo.
    ''' archivosDB must run after both bindings because it writes into the row controls that
    ''' DataBind has just recreated; run earlier, its values would be lost.
    ''' </summary>
    Protected Sub grvArchivos_RowEditing(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewEditEventArgs) Handles grvArchivos.RowEditing
        s_marcarArchivoComoPrincipalLogo(e.NewEditIndex)
        s_bindArchivos()
        s_bindArchivosLogo()
        archivosDB()
        s_actualizarPanel()
    End Sub

    ''' <summary>
    ''' One click saves every row of the grid, not just the edited one.
    ''' </summary>
    Protected Sub bti_guardar_ClickByVal(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        s_guardarArchivo()
    End Sub

    ''' <summary>
    ''' Walks each grid row: checks the type when "tiar" is present, checks the typed file name,
    ''' renames the file inside the record folder (adding the old extension when the new name lacks
    ''' it), then updates the gen_archivo row with description, name and type. lbl_mensaje is
    ''' cleared only once, before the loop, so any message left by one row, including the text
    ''' returned by f_strActualizar, also skips the database update of every later row.
    ''' </summary>
    Protected Sub s_guardarArchivo()
        lbl_mensaje.Text = ""
        Dim hlk_archivoLink As HyperLink = Nothing
        Dim txt_editaArchivo As TextBox = Nothing
        Dim lbl_identificador As Label = Nothing
        Dim txt_edita As TextBox = Nothing
        Dim drp_tipoArchivo As DropDownList = Nothing
        Dim p_archivos As gen_archivo
        Dim p_strNombreArchivo As String = ""

        For Each row As GridViewRow In grvArchivos.Rows
            drp_tipoArchivo = row.FindControl("drp_id_tipoArchivo")
            ' With a "tiar" filter the type list's placeholder has the value "", so an unchosen
            ' type stops the whole loop; the rebind after the loop still runs.
            If Not Request.QueryString("tiar") = "" Then

                If String.IsNullOrEmpty(drp_tipoArchivo.SelectedValue) Then
                    lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccioneTipoArchivo")
                    Exit For
                End If
            End If
            hlk_archivoLink = row.FindControl("archivo_link")
            ' Starts with the current name, so a row whose typed name equals an existing file of
            ' the same name is saved without any rename.
            p_strNombreArchivo = hlk_archivoLink.Text
            txt_editaArchivo = row.FindControl("txt_editar_archivo")

            'valida que la descripcion no este vacio
            If txt_editaArchivo.Text = "" Then
                ' The message alone is enough to skip this row's database update further down.
                lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "espaciosVacios")
            Else
                ' Example: a_str_tabla "ter_tercero", a_int_id 12 and link "foto.png" give
                ' MapPath("../../archivos/ter_tercero/12") followed by "/foto.png", resolved
                ' relative to the page hosting the control.
                Dim p_str_nombreAnterior As String = Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & hlk_archivoLink.Text
                Dim p_str_nuevoNombreArchivo As String

                If txt_editaArchivo.Text.Contains(".") Then
                    p_str_nuevoNombreArchivo = Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & txt_editaArchivo.Text

                Else
                    p_str_nuevoNombreArchivo = Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & txt_editaArchivo.Text
                End If
                'valida que el nuevo archivo no exista

                If File.Exists(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & txt_editaArchivo.Text) Then

                    ' The typed name already exists; this only counts as an error when it names a
                    ' different file than the current one.
                    If p_str_nuevoNombreArchivo <> p_str_nombreAnterior Then
                        lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "existeArchivo")
                    End If

                Else

                    ' The extension is the last dot segment of the old path, e.g. "informe.v2.pdf"
                    ' gives ".pdf". If the typed name already ends with it in any case it is not
                    ' added again, so "resumen" becomes "resumen.pdf" while "resumen.PDF" stays as
                    ' typed.
                    Dim p_str_extensionArchivo As String = "." & p_str_nombreAnterior.Split(".")(p_str_nombreAnterior.Split(".").Length - 1)
                    If txt_editaArchivo.Text.EndsWith(p_str_extensionArchivo, StringComparison.OrdinalIgnoreCase) Then p_str_extensionArchivo = ""
                    Try
                        ' Rejects a typed name that resolves outside the record folder itself,
                        ' such as "..\otro.pdf" or "sub/a.pdf"; that case reuses the existeArchivo
                        ' message followed by the typed text.
                        If Not f_bln_rutaEnCarpeta(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & ""), p_str_nuevoNombreArchivo & p_str_extensionArchivo) Then
                            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "existeArchivo") & txt_editaArchivo.Text
                        ElseIf p_str_nuevoNombreArchivo & p_str_extensionArchivo = p_str_nombreAnterior Then
                            ' mismo nombre: no se mueve el archivo sobre sí mismo (Mono lo rechaza como archivo existente)
                            p_strNombreArchivo = txt_editaArchivo.Text & p_str_extensionArchivo
                        ElseIf hlk_archivoLink.Text = txt_editaArchivo.Text Then
                            ' Rename is the Visual Basic runtime file rename; it moves the file on
                            ' disk and throws if the target cannot be created, which the Catch
                            ' below turns into a message.
                            Rename(p_str_nombreAnterior, p_str_nuevoNombreArchivo & p_str_extensionArchivo)
                            p_strNombreArchivo = txt_editaArchivo.Text & p_str_extensionArchivo
                        Else
                            Rename(p_str_nombreAnterior, p_str_nuevoNombreArchivo & p_str_extensionArchivo)
                            p_strNombreArchivo = txt_editaArchivo.Text & p_str_extensionArchivo
                        End If

                    Catch ex As Exception
                        ' Any failure of the rename ends as the existeArchivo message with the
                        ' typed name, which also prevents the database update for this row.
                        lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "existeArchivo") & txt_editaArchivo.Text
                    End Try

                    If File.Exists(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & txt_editaArchivo.Text) Then
                        If p_str_nuevoNombreArchivo <> p_str_nombreAnterior Then
                            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "existeArchivo")
                        End If


                    End If

                End If

            End If

            ' Only rows that produced no message reach the database; the record id comes from the
            ' hidden lbl_id_db label that archivosDB filled.
            If lbl_mensaje.Text = "" Then
                lbl_identificador = row.FindControl("lbl_id_db")
                txt_edita = row.FindControl("txt_editar")
                p_archivos = New gen_archivo(CInt(lbl_identificador.Text), f_int_usuarioActual())
                p_archivos.a_str_descripcion = txt_edita.Text
                p_archivos.a_str_archivo = p_strNombreArchivo
                ' Without a "tiar" filter the placeholder item has the value "0", so an unchosen
                ' type is saved as 0.
                p_archivos.a_int_id_tipoArchivo = CInt(drp_tipoArchivo.SelectedValue)
                ' The text returned by the update is shown to the user and is also what the next
                ' row tests before saving.
                lbl_mensaje.Text = p_archivos.f_strActualizar()
            End If

        Next

        ' Rebinding reloads the grid from the folder so renamed files appear, and archivosDB
        ' refills the row controls; the logo binding and panel refresh are not repeated here.
        s_bindArchivos()
        archivosDB()
    End Sub

    ''' <summary>
    ''' Both paths are normalised with GetFullPath, then the target's parent directory is compared
    ''' to the folder, case-insensitively and without trailing separators. Example: folder
    ''' C:\w\archivos\t\5 and target C:\w\archivos\t\5\..\a.pdf give parent C:\w\archivos\t, which
    ''' differs, so False. A target at a drive root has no parent and also gives False.
    ''' </summary>
    Private Function f_bln_rutaEnCarpeta(ByVal p_str_carpeta As String, ByVal p_str_ruta As String) As Boolean
        Dim p_str_base As String = Path.GetFullPath(p_str_carpeta).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim p_str_directorio As String = Path.GetDirectoryName(Path.GetFullPath(p_str_ruta))
        Return p_str_directorio IsNot Nothing AndAlso String.Equals(p_str_directorio.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), p_str_base, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The grid's Select command marks the clicked row's image as the main image, followed by the
    ''' same refresh sequence as the other grid events.
    ''' </summary>
    Protected Sub grvArchivos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grvArchivos.SelectedIndexChanging
        s_marcarArchivoComoPrincipal(e.NewSelectedIndex)
        s_bindArchivos()
        s_bindArchivosLogo()
        archivosDB()
        s_actualizarPanel()
    End Sub

    ''' <summary>
    ''' Uploads every file posted with the request, not only the one in fulNuevoArchivo.
    ''' </summary>
    Protected Sub ibtAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles ibtAceptar.Click
        s_subirArchivo()
    End Sub

    ''' <summary>
    ''' Raised for every row, header included; the two lookups at the top therefore run once per row
    ''' event. lbl_id holds the file name, which is compared with the first file found in the
    ''' principal and principalLogo folders.
    ''' </summary>
    Protected Sub grvArchivos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvArchivos.RowDataBound
        Dim p_str_facturacionElectronicaHabilitada As String = f_str_TerceroXcarpeta(a_str_tabla, a_int_id)
        Dim p_str_clienteAssociado As String = f_str_clienteAsoaciadoXtercero(a_str_tabla, a_int_id)
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim imbEliminar As ImageButton = e.Row.FindControl("imbEliminar")
            ' Cancelling the browser confirmation returns false, so the delete postback is never
            ' sent.
            imbEliminar.OnClientClick = "if(!confirm('" & Global.website.Resources.res_mensajes.confirmarEliminacion & "')) return false;"

            Dim lblIdDb As Label = e.Row.FindControl("lbl_id")
            If lblIdDb.Text = a_str_archivoPrincipal Then
                Dim imgPrincipal As Image = e.Row.FindControl("imbPrincipal")
                imgPrincipal.Visible = True
            End If

            ' The logo markers only apply to ter_tercero records, and only when both lookups hold;
            ' VB converts each string to Boolean for the comparison, so they must contain text
            ' such as "True" or "False".
            If Not a_str_tabla <> "ter_tercero" Then
                If p_str_facturacionElectronicaHabilitada = True AndAlso p_str_clienteAssociado = True Then
                    Dim imgPrincipalLogo As Image = e.Row.FindControl("imbPrincipalLogo")
                    imgPrincipalLogo.Visible = True
                    ' The check mark appears only on the row whose name equals the file found in
                    ' principalLogo by s_bindArchivosLogo.
                    If lblIdDb.Text = a_str_archivoPrincipalLogo Then
                        Dim imgPrincipalCheck As Image = e.Row.FindControl("imbPrincipalCheckLogo")
                        imgPrincipalCheck.Visible = True
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>Refresca los UpdatePanel que contienen el control: Mono no refresca solo el panel del botón del envío (.NET sí), ni
    ''' un panel dentro de otro que no se refresca.</summary>
    Private Sub s_actualizarPanel()
        Dim l_ctl As Control = Me.Parent
        While l_ctl IsNot Nothing
            ' Update is called only on Conditional panels, because UpdatePanel.Update throws on a
            ' panel whose mode is Always, and those refresh anyway.
            If TypeOf l_ctl Is UpdatePanel AndAlso CType(l_ctl, UpdatePanel).UpdateMode = UpdatePanelUpdateMode.Conditional Then CType(l_ctl, UpdatePanel).Update()
            l_ctl = l_ctl.Parent
        End While
    End Sub

    ''' <summary>
    ''' The first argument is the file name held in lbl_id; the row index lets s_eliminarArchivos
    ''' find the database id in the same row.
    ''' </summary>
    Protected Sub grvArchivos_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grvArchivos.RowDeleting

        s_eliminarArchivos(CType(grvArchivos.Rows(e.RowIndex).FindControl("lbl_id"), Label).Text, e.RowIndex)
        s_bindArchivos()
        s_bindArchivosLogo()
        archivosDB()
        s_actualizarPanel()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The script URL carries the application version as its query string, so the URL
            ' changes whenever that version changes.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" + Aplicacion.f_str_version())
        End If
        ' Column visibility is set on every request, before binding, from the upload row
        ' visibility set by a_bln_ocultarExaminar.
        grvArchivos.Columns(2).Visible = trCargar.Visible  'Si se puede subir datos se muestran las columnas
        grvArchivos.Columns(3).Visible = trCargar.Visible
        ' Permissions and the new-file type list are recomputed on every request, postbacks
        ' included.
        s_inicializarControles()
        ' En un envío la grilla vuelve del ViewState: llenarla aquí, antes de sus eventos, los pierde (eliminar, principal);
        ' quien la cambia la vuelve a llenar.
        If Not IsPostBack Then
            s_bindArchivos()
            s_bindArchivosLogo()
            archivosDB()
        End If
        ' Guarded by the row count since an empty grid may have no header row; the header checkbox
        ' passes the grid's client id and row count to habilitarTodos.
        If grvArchivos.Rows.Count > 0 Then
            Dim chb_habilitar As CheckBox = grvArchivos.HeaderRow.FindControl("chb_habilitar")
            chb_habilitar.Attributes("onclick") = "habilitarTodos(this,'" & grvArchivos.ClientID & "'," & grvArchivos.Rows.Count & ")"
        End If
    End Sub

    ''' <summary>
    ''' First syncs folder to database, then loads the active database rows for this record and,
    ''' when any of them lacks binary content, fills each grid row's description, id and type
    ''' controls from the database. It must run after the grid is bound.
    ''' </summary>
    Public Sub archivosDB()
        Dim p_archivos As DataTable
        Dim p_filtro As String = f_str_obtenerFiltroTipoArchivo()
        Dim p_bln_esFiltradoPorTipoArchivo As Boolean = Not String.IsNullOrEmpty(p_filtro)


        'esto hace que todos los archivos de una carpeta se inserten en la base de datos, esta for es para cuando se sube archivos por webservice
        Dim p_archivosFisicos As DataTable = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & "/" & IIf(a_int_id > 0, "/" & a_int_id, ""), p_filtro)
        ' Files that reached the folder without passing through this control get a database row
        ' here, with their name used as both file name and description and type 0.
        If p_archivosFisicos IsNot Nothing Then
            If p_archivosFisicos.Rows.Count > 0 Then
                For Each a_archivo As DataRow In p_archivosFisicos.Rows
                    ' Single quotes are doubled for the SQL literal, e.g. "d'Ana.pdf" becomes
                    ' 'd''Ana.pdf'.
                    Dim dttArchivo As DataTable = gen_archivo.f_dttgen_archivos(" archivo = '" & Replace(CStr(a_archivo("archivo")), "'", "''") & "' and idObjeto=" & a_int_id & " and tabla='" & Replace(a_str_tabla, "'", "''") & "' " & _
                                                                                " and " & vbTab & "active = 1 ", "", "", "")
                    If dttArchivo.Rows.Count = 0 Then
                        s_insertarArchivoBD(a_archivo("archivo"), a_archivo("archivo"))
                    End If
                Next
            End If
        End If

        ' The filter gets its " and " prefix only when it is not empty, so an empty filter leaves
        ' the WHERE clause valid.
        If p_bln_esFiltradoPorTipoArchivo Then p_filtro = " and " & p_filtro
        p_archivos = gen_archivo.f_dttgen_archivos("idObjeto=" & a_int_id & " and tabla='" & Replace(a_str_tabla, "'", "''") & "' " & p_filtro & " and " &
                                                   " active = 1 ",
                                                   "", "id,archivo_codigo,archivo,descripcion,archivoBinario,(select nombre from seg_usuario where seg_usuario.id=view_gen_archivo.id_usuario_creo) as usuario_creo,fechaCreacion,id_tipoArchivo",
                                                   f_str_empresaActual("gen_archivo"))

        'query de eliminar
        Dim p_archivos_eliminar As DataTable = p_archivos.Copy
        ' Builds a copy that keeps only rows without binary content. The index does not advance
        ' after a removal because the following rows shift down: rows A(binary), B(null),
        ' C(binary) remove at 0, leaving [B,C], then B moves the index to 1, then C is removed at
        ' 1, leaving [B].
        Dim p_filaArchivo As Integer = 0
        For Each Row As DataRow In p_archivos.Rows

            If Not Row("archivoBinario") Is DBNull.Value And p_archivos_eliminar.Rows.Count > p_filaArchivo Then
                p_archivos_eliminar.Rows.RemoveAt(p_filaArchivo)

            Else
                p_filaArchivo += 1
            End If
        Next
        'treae los archivos y pregunta si eliminalos compara la tabla que se envio en cuanto
        If p_archivos_eliminar.Rows.Count > 0 And grvArchivos.Rows.Count > 0 Then
            ' carga el tipo de archivo exite
            Dim dtt_tipoArchivo As DataTable = gen_tipoArchivo.f_dttgen_tipoArchivos("1=1 " & p_filtro.Replace("_tipoArchivo", ""), "id", "id,tipoArchivo", "")
            Dim hlk_archivoLink As HyperLink
            ' Each grid row is matched to its database row by file name. The type list loaded just
            ' above reuses the file filter with "_tipoArchivo" removed, so " and id_tipoArchivo in
            ' (3,7)" becomes " and id in (3,7)" on gen_tipoArchivo.
            For Each row As GridViewRow In grvArchivos.Rows

                hlk_archivoLink = row.FindControl("archivo_link")
                Dim dttArchivo As DataTable = gen_archivo.f_dttgen_archivos("idObjeto=" & a_int_id & " and tabla='" & Replace(a_str_tabla, "'", "''") & "' and archivo = '" & Replace(hlk_archivoLink.Text, "'", "''") & "'   and " & vbTab & "active = 1 ",
                                                                            "", "id,archivo_codigo,archivo,descripcion,archivoBinario,(select nombre from seg_usuario where seg_usuario.id=view_gen_archivo.id_usuario_creo) as usuario_creo,fechaCreacion,id_tipoArchivo",
                                                                            f_str_empresaActual("gen_archivo"))


                'webservice traer la descripcion
                Dim txt_edita As TextBox = row.FindControl("txt_editar")
                ' Rows(0) relies on an active database row existing for every listed file, which
                ' the sync step above provides; when duplicates exist the first one is used.
                txt_edita.Text = dttArchivo.Rows(0).Item("descripcion")
                Dim lbl_identificador As Label = row.FindControl("lbl_id_db")
                lbl_identificador.Text = dttArchivo.Rows(0).Item("id")

                'cargar el tipo de archivo

                Dim drp_tipoArchivo As DropDownList = row.FindControl("drp_id_tipoArchivo")
                ' The placeholder gets the value "" when types are filtered, so the save
                ' validation can detect it, and "0" otherwise.
                s_bindControl(drp_tipoArchivo, p_bln_esFiltradoPorTipoArchivo, dtt_tipoArchivo)

                ' The stored type id must be among the bound items; setting SelectedValue to a
                ' value missing from the list throws.
                drp_tipoArchivo.SelectedValue = dttArchivo.Rows(0).Item("id_tipoArchivo")

            Next
        End If

    End Sub

    ''' <summary>
    ''' The placeholder is inserted after DataBind because binding replaces the whole item list.
    ''' </summary>
    Sub s_bindControl(ByRef p_drp As DropDownList, p_bol_obligatorio As Boolean, p_dtt_tipoArchivo As DataTable)
        p_drp.DataSource = p_dtt_tipoArchivo
        p_drp.DataTextField = "tipoArchivo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Global.website.Resources.res_controles.seleccioneLista, IIf(p_bol_obligatorio, "", "0")))

    End Sub

    ''' <summary>
    ''' Creates a new gen_archivo linked to this record through table name and id, attributed to the
    ''' current user, and inserts it with the current licence and company.
    ''' </summary>
    Public Sub s_insertarArchivoBD(ByVal p_str_nombre As String, ByVal p_str_descripcion As String, Optional ByVal p_int_idTipoArchivo As Integer = 0)
        Dim p_archivos As New gen_archivo(f_int_usuarioActual)
        p_archivos.a_int_idObjeto = a_int_id
        p_archivos.a_str_archivo = p_str_nombre
        p_archivos.a_str_descripcion = p_str_descripcion
        p_archivos.a_str_tabla = a_str_tabla
        p_archivos.a_int_id_tipoArchivo = p_int_idTipoArchivo
        p_archivos.f_strInsertar(f_str_licencia(True), f_str_empresaActual)
    End Sub

#End Region

#Region "metodos"
    ''' <summary>
    ''' inicializa propiedades de los controles
    ''' </summary>
    Public Sub s_inicializarControles()
        ' valFile shows the size limit with no decimals, followed by the " Kb" unit.
        lbl_tamanioArchivo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanioArchivos")
        valFile.Text = String.Format("{0:F0}", f_int_tamanoMaximoArchivo)
        tipoTamano.Text = " Kb"
        Dim p_str_tabAdjuntos As String = Request.QueryString("tab")

        ' These settings are replaced a few lines below by the result of the toolbar "crear"
        ' permission.
        ibtAceptar.Enabled = a_bln_esEditable
        ibtAceptar.Enabled = a_bln_esEditable
        fulNuevoArchivo.Enabled = a_bln_esEditable

        s_inicializarTipoArchivoNuevo()
        'activar o no controles de archivo
        Dim p_seguridad As New Seguridad
        p_seguridad.s_setPermisos(f_str_rolActual)
        ' The generic rule is the toolbar permission on the record's table: "crear" controls
        ' uploading and "eliminar" controls column 10.
        Dim bolPermisoArchivosDeHerramientas As Boolean = p_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(f_str_rolActual, a_str_tabla, "crear")
        Dim bolPermisoEliminar As Boolean = False
        fulNuevoArchivo.Enabled = bolPermisoArchivosDeHerramientas
        ibtAceptar.Enabled = bolPermisoArchivosDeHerramientas
        bolPermisoArchivosDeHerramientas = p_seguridad.f_bol_tienePermisoArchivosDeBarraHerramientas(f_str_rolActual, a_str_tabla, "eliminar")
        grvArchivos.Columns(10).Visible = bolPermisoArchivosDeHerramientas

        ' On document comments, permissions that depend on the document type replace the generic
        ' ones; the key is "doc_documentoComentario_" followed by the type id of the comment's
        ' document.
        If Request.QueryString("tab") = "doc_documentoComentario" Then
            p_seguridad.s_setPermisos(f_str_rolActual)
            ' VB converts the "id" query string to Integer here, so a non-numeric value throws.
            Dim p_int_idcomentario As Integer = Request.QueryString("id")
            Dim p_comentario As New doc_documentoComentario(p_int_idcomentario, -1)
            Dim p_doc As New doc_documento(p_comentario.a_int_id_documento, -1)

            bolPermisoEliminar = p_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & p_doc.a_int_id_tipodocumento(), "EliminarArchivos")
            grvArchivos.Columns(10).Visible = bolPermisoEliminar

            'Permiso para adicionar archivos
            bolPermisoArchivosDeHerramientas = p_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & p_doc.a_int_id_tipodocumento(), "adjuntarArchivo")
            fulNuevoArchivo.Enabled = bolPermisoArchivosDeHerramientas
            ibtAceptar.Enabled = bolPermisoArchivosDeHerramientas

        End If

        ' On document items a single permission, "adjuntarArchivos" under "doc_documentoItem_"
        ' plus the type id, controls both the delete column and uploading.
        If Request.QueryString("tab") = "doc_itemDocumento" Then

            p_seguridad.s_setPermisos(f_str_rolActual)
            Dim p_int_iditem As Integer = Request.QueryString("id")
            Dim p_item As New doc_itemDocumento(p_int_iditem, -1)
            Dim p_doc As New doc_documento(p_item.a_int_id_documento, -1)
            'Eliminacion de archivos en doc_itemDocumento
            bolPermisoArchivosDeHerramientas = p_seguridad.f_bln_tienePermiso("doc_documentoItem_" & p_doc.a_int_id_tipodocumento(), "adjuntarArchivos")
            grvArchivos.Columns(10).Visible = bolPermisoArchivosDeHerramientas
            'Permiso para adicionar archivos
            fulNuevoArchivo.Enabled = bolPermisoArchivosDeHerramientas
            ibtAceptar.Enabled = bolPermisoArchivosDeHerramientas
        End If

        ' A user always sees their own files; viewing another user's files needs the "archivos"
        ' toolbar permission on seg_usuario.
        If Request.QueryString("tab") = "seg_usuario" Then
            If Request.QueryString("id") <> f_int_usuarioActual Then
                Dim p_bol_verAchivos As Boolean = p_seguridad.f_bol_tienePermisoEnBarraHerramientas(f_str_rolActual, "seg_usuario", "archivos")
                grvArchivos.Visible = p_bol_verAchivos  'valida que el usurio logueado tenga permisos para visualizar los archivos del usuario logueado
            End If
        End If

    End Sub

    ''' <summary>
    ''' busca los tipo de archivo del filtro y los pone en la lista para que el usuario pueda elegir cuando añade un archivo
    ''' se invocan estos metodos al inicializar los controles y cada vez que se añaden archivos al servidor
    ''' </summary>
    Public Sub s_inicializarTipoArchivoNuevo()

        ' Runs on every load and before each upload, so the new-file type list always reflects the
        ' current "tiar" value.
        If Request.QueryString("tiar") <> "" Then
            drp_tipoArchivo_nuevo.Visible = True
            ' An encoded "%2c" becomes a comma and every character other than digits and commas is
            ' dropped, e.g. "3%2c7;x" gives "3,7", which is then used in "id in (3,7)".
            Dim p_str_tiar As String = New String(Request.QueryString("tiar").Replace("%2c", ",").Where(Function(c) (c >= "0"c AndAlso c <= "9"c) OrElse c = ","c).ToArray())
            Dim dtt_tipoArchivo As DataTable = gen_tipoArchivo.f_dttgen_tipoArchivos("id in (" & p_str_tiar & ")", "id", "id,tipoArchivo", "")
            s_bindControl(drp_tipoArchivo_nuevo, True, dtt_tipoArchivo)
        Else
            drp_tipoArchivo_nuevo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checks the type choice, rejects the whole batch if any posted name already exists in the
    ''' folder, adds up the posted sizes, and saves each allowed file only when the total fits the
    ''' limit, inserting its database row and rebinding after each one.
    ''' </summary>
    Public Sub s_subirArchivo()
        lbl_mensaje.Text = ""
        Dim p_str_nombreArchivo As String
        Dim p_str_idTipoArchivo As String
        ' The listing is taken without a type filter so that duplicates of any type are detected.
        Dim p_dtt_archivosFisicos As DataTable = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & IIf(a_int_id > 0, "/" & a_int_id, ""), Nothing)
        Dim p_archivos As HttpFileCollection = Request.Files
        Dim p_tamanoArchivo As Integer = 0
        Dim p_int_tamanoMaximoArchivo As Integer = CInt(String.Format("{0:F2}", f_int_tamanoMaximoArchivo))
        Dim p_int_tamanoArchivoSubida As Integer = CInt(String.Format("{0:F2}", p_tamanoArchivo / 1024))
        If drp_tipoArchivo_nuevo.Visible Then
            ' Index 0 is the placeholder added by s_bindControl.
            If drp_tipoArchivo_nuevo.SelectedIndex = 0 Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccioneTipoArchivo")
                Exit Sub
            End If
        End If
        ' First pass: one existing name aborts the whole upload before anything is written. The
        ' posted FileName is compared as sent, before any client path is removed.
        For j As Integer = 0 To p_archivos.Count - 1
            Dim p_UploadedFile As System.Web.HttpPostedFile = p_archivos.Item(j)
            If p_dtt_archivosFisicos IsNot Nothing Then
                For Each row As DataRow In p_dtt_archivosFisicos.Rows
                    If CStr(row("archivo")) = p_UploadedFile.FileName Then
                        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "existeArchivo") & p_UploadedFile.FileName
                        Exit Sub
                    End If
                Next
            End If
            Dim p_tamanoArchivo_l As Integer = p_UploadedFile.ContentLength
            p_tamanoArchivo = p_tamanoArchivo + p_tamanoArchivo_l
        Next
        ' CInt rounds half to even: 1,536 bytes is 1.50 Kb and becomes 2, while 2,560 bytes is
        ' 2.50 Kb and also becomes 2.
        p_int_tamanoArchivoSubida = CInt(String.Format("{0:F2}", p_tamanoArchivo / 1024))
        If p_int_tamanoArchivoSubida <= p_int_tamanoMaximoArchivo Then
            lbl_tamanoArchivos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & p_int_tamanoArchivoSubida & " Kb"
        Else
            lbl_tamanoArchivos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & p_int_tamanoArchivoSubida & " Kb"
        End If
        ' Files are written only when the rounded total is within the limit; otherwise only the
        ' total size is shown.
        If p_int_tamanoArchivoSubida <= p_int_tamanoMaximoArchivo Then
            lbl_tamanoArchivos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & p_int_tamanoArchivoSubida & " Kb"
            ' Without a type list the files are saved with type "0".
            p_str_idTipoArchivo = IIf(String.IsNullOrEmpty(drp_tipoArchivo_nuevo.SelectedValue), "0", drp_tipoArchivo_nuevo.SelectedValue)


            For i As Integer = 0 To p_archivos.Count - 1
                Dim p_UploadedFile As System.Web.HttpPostedFile = p_archivos.Item(i)
                Dim p_tamanoArchivo_i As Integer = p_UploadedFile.ContentLength

                ' Removes a Windows client path, e.g. "C:\docs\a.pdf" gives "a.pdf"; GetFileName
                ' then removes any remaining "/" path part.
                If p_UploadedFile.FileName.Contains("\") Then
                    Dim p_arr_extensionArchivo As String() = p_UploadedFile.FileName.Split("\")
                    p_str_nombreArchivo = p_arr_extensionArchivo(p_arr_extensionArchivo.Length - 1)
                Else
                    p_str_nombreArchivo = p_UploadedFile.FileName
                End If
                p_str_nombreArchivo = Path.GetFileName(p_str_nombreArchivo)
                ' A blocked extension skips only this file; its message can be overwritten by the
                ' result for a later file.
                If f_bln_esExtensionNoPermitida(p_str_nombreArchivo) Then
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "extensionInvalida") & p_str_nombreArchivo
                    Continue For
                End If

                ' The id folder is used only for ids above 0 and is created on first use.
                Dim p_str_rutaArchivo As String = Server.MapPath("../../archivos/" & a_str_tabla) & "/" & IIf(a_int_id > 0, a_int_id & "/", "") & p_str_nombreArchivo
                If a_int_id > 0 Then
                    If Not Directory.Exists(Server.MapPath("../../archivos/" & a_str_tabla) & "/" & a_int_id) Then
                        Directory.CreateDirectory(Server.MapPath("../../archivos/" & a_str_tabla) & "/" & a_int_id)
                    End If
                End If
                'Sube el archivo al servidor
                lbl_mensaje.Text = f_str_subirArchivo(p_str_rutaArchivo, p_UploadedFile, "*")
                ' An empty result from f_str_subirArchivo is taken as success, and only then is
                ' the database row inserted and the grid rebound.
                If lbl_mensaje.Text = "" Then
                    s_insertarArchivoBD(p_str_nombreArchivo, p_str_nombreArchivo, p_str_idTipoArchivo)
                    s_bindArchivos()
                    archivosDB()
                End If
            Next
        Else
            lbl_tamanoArchivos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tamanoArchivos") & p_int_tamanoArchivoSubida & " Kb"
        End If

    End Sub

    ''' <summary>
    ''' llena la grilla de archivos con los archivos obtenidos por el WS DE escribe archivo.aspx.cs
    ''' </summary>
    Public Sub s_bindArchivosLogo()
        ' Stores the first file name found in principalLogo for the row markers, then binds the
        ' grid to the filtered folder listing. The save button shows only when this control's
        ' table equals the "tab" query string and the grid has rows.
        Dim grv As GridView
        Dim p_dtt_archivosPrincipalLogo As DataTable
        grv = grvArchivos
        p_dtt_archivosPrincipalLogo = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principalLogo/", Nothing)
        If p_dtt_archivosPrincipalLogo IsNot Nothing Then
            If p_dtt_archivosPrincipalLogo.Rows.Count > 0 Then
                a_str_archivoPrincipalLogo = p_dtt_archivosPrincipalLogo.Rows(0)("archivo")
            Else
                a_str_archivoPrincipalLogo = ""
            End If
        Else
            a_str_archivoPrincipalLogo = "" 'Se inicializa la variable a vacio
        End If
        grv.DataSource = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & IIf(a_int_id > 0, "/" & a_int_id, ""), f_str_obtenerFiltroTipoArchivo)
        grv.DataBind()
        grv = Nothing
        imbGuardar.Visible = False

        If a_str_tabla = Request.QueryString("tab") Then
            If grvArchivos.Rows.Count > 0 Then
                imbGuardar.Visible = True
            Else
                a_str_archivoPrincipalLogo = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' llena la grilla de archivos con los archivos obtenidos por el WS DE escribe archivo.aspx.cs
    ''' </summary>
    Public Sub s_bindArchivos()
        ' Same as s_bindArchivosLogo but for the principal folder, and it also toggles the
        ' download button under the same table and row conditions.
        Dim grv As GridView
        Dim p_dtt_archivosPrincipal As DataTable
        grv = grvArchivos

        p_dtt_archivosPrincipal = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principal/", Nothing)
        If p_dtt_archivosPrincipal IsNot Nothing Then
            If p_dtt_archivosPrincipal.Rows.Count > 0 Then
                a_str_archivoPrincipal = p_dtt_archivosPrincipal.Rows(0)("archivo")
            Else
                a_str_archivoPrincipal = ""
            End If
        Else
            a_str_archivoPrincipal = "" 'Se inicializa la variable a vacio
        End If
        grv.DataSource = f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla & IIf(a_int_id > 0, "/" & a_int_id, ""), f_str_obtenerFiltroTipoArchivo)
        grv.DataBind()
        grv = Nothing
        imbGuardar.Visible = False

        If a_str_tabla = Request.QueryString("tab") Then
            If grvArchivos.Rows.Count > 0 Then
                imbGuardar.Visible = True
                imbDescargar.Visible = True
            Else
                a_str_archivoPrincipal = False
                imbDescargar.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' lee la cadena de archivos pasada por QueryString y retorna un fragmento de SQL para utilizar en los query
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_str_obtenerFiltroTipoArchivo() As String
        ' Example: "tiar" of "2,5" gives "id_tipoArchivo in (2,5)"; with no "tiar" it returns an
        ' empty string, and callers add " and " themselves.
        Dim p_str_filtro As String = String.Empty
        If Request.QueryString("tiar") <> "" Then
            Dim p_str_tiar As String = New String(Request.QueryString("tiar").Replace("%2c", ",").Where(Function(c) (c >= "0"c AndAlso c <= "9"c) OrElse c = ","c).ToArray())
            p_str_filtro = "id_tipoArchivo" & " in (" & p_str_tiar & ")"
        End If
        Return p_str_filtro
    End Function

    ''' <summary>
    ''' marca el archivo como logo principal
    ''' </summary>
    ''' <param name="p_int_indice"></param>
    ''' <remarks></remarks>
    Private Sub s_marcarArchivoComoPrincipalLogo(p_int_indice As Integer)
        ' Every file in principalLogo is deleted first. If the chosen file was already there, the
        ' click acts as a toggle: the folder stays empty and the same URL is reloaded. Otherwise
        ' the file is copied in and resized to 140 by 90, and the resize result becomes the
        ' message.
        Dim p_str_ruta = "../../archivos/" & a_str_tabla & "/" & a_int_id & "/principalLogo/"
        Dim p_hlk As HyperLink
        Dim p_str_nombre As String
        Dim p_yaExiste As Boolean = False
        p_hlk = grvArchivos.Rows(p_int_indice).FindControl("archivo_link")
        p_str_nombre = p_hlk.Text


        If f_bln_esImagen(p_str_nombre) Then
            lbl_mensaje.Text = ""
            'Eliminando todas las imagenes del folder
            Try

                If Not Directory.Exists(Server.MapPath(p_str_ruta)) Then
                    Directory.CreateDirectory(Server.MapPath(p_str_ruta))
                Else

                    Dim p_str_arrArchivosEnRuta As String() = Directory.GetFiles(Server.MapPath(p_str_ruta))
                    Dim p_str_archivoEnRuta As String

                    For Each p_str_archivoEnRuta In p_str_arrArchivosEnRuta
                        'obtiene el archivo sin el path 
                        Dim p_str_nombreArchivo As String = p_str_archivoEnRuta.Substring(p_str_archivoEnRuta.LastIndexOf("\") + 1, p_str_archivoEnRuta.Length - (p_str_archivoEnRuta.LastIndexOf("\") + 1))
                        If p_str_nombreArchivo = p_str_nombre Then
                            p_yaExiste = True
                        End If
                        File.Delete(p_str_archivoEnRuta)

                    Next
                End If


                ' When the file was not already there, it was not the current logo, so it becomes
                ' the new one.
                If Not p_yaExiste Then
                    'Añadir la nueva imagen principal
                    File.Copy(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/" & p_str_nombre), Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principalLogo/" & p_str_nombre))

                    lbl_mensaje.Text = Miscelanea.f_str_redimencionarImagen(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principalLogo/" & p_str_nombre), 140, 90)

                    archivosDB()
                Else
                    a_str_archivoPrincipalLogo = ""
                    archivosDB()
                    ' Redirect reloads the same URL, so the page is rebuilt from a fresh first
                    ' request.
                    Response.Redirect(Request.Url.AbsoluteUri)
                End If


            Catch ex As Exception
                lbl_mensaje.Text = ex.Message
            End Try

        Else
            ' Files that are not images cannot be marked; only the message is set.
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "subirImagenes")
        End If
    End Sub

    ''' <summary>
    ''' marca el archivo como imagen principal
    ''' </summary>
    ''' <param name="p_int_indice"></param>
    ''' <remarks></remarks>
    Private Sub s_marcarArchivoComoPrincipal(p_int_indice As Integer)
        ' Works like the logo version on the principal folder and also keeps the database flag in
        ' step: every removed file's active rows get a_bol_esPrincipal False and a newly marked
        ' file gets True. Choosing the current main image therefore removes it from the folder,
        ' clears its flag and reloads the page.
        Dim p_str_ruta = "../../archivos/" & a_str_tabla & "/" & a_int_id & "/principal/"
        Dim lbl_id As Label
        Dim p_archivos As gen_archivo
        Dim p_hlk As HyperLink
        Dim p_str_nombre As String
        Dim p_yaExiste As Boolean = False
        lbl_id = grvArchivos.Rows(p_int_indice).FindControl("lbl_id_db")
        p_archivos = New gen_archivo(CInt(lbl_id.Text), f_int_usuarioActual)
        p_hlk = grvArchivos.Rows(p_int_indice).FindControl("archivo_link")
        p_str_nombre = p_hlk.Text

        If f_bln_esImagen(p_str_nombre) Then
            lbl_mensaje.Text = ""
            'Eliminando todas las imagenes del folder
            Try

                If Not Directory.Exists(Server.MapPath(p_str_ruta)) Then
                    Directory.CreateDirectory(Server.MapPath(p_str_ruta))
                Else

                    Dim p_str_arrArchivosEnRuta As String() = Directory.GetFiles(Server.MapPath(p_str_ruta))
                    Dim p_str_archivoEnRuta As String

                    For Each p_str_archivoEnRuta In p_str_arrArchivosEnRuta
                        'obtiene el archivo sin el path 
                        Dim p_str_nombreArchivo As String = p_str_archivoEnRuta.Substring(p_str_archivoEnRuta.LastIndexOf("\") + 1, p_str_archivoEnRuta.Length - (p_str_archivoEnRuta.LastIndexOf("\") + 1))
                        If p_str_nombreArchivo = p_str_nombre Then
                            p_yaExiste = True
                        End If

                        File.Delete(p_str_archivoEnRuta)
                        ' The removed file is looked up by name among this record's active rows,
                        ' limited to the current company.
                        Dim p_dtt_anterior As DataTable = gen_archivo.f_dttgen_archivos("idObjeto=" & a_int_id & " and tabla='" & Replace(a_str_tabla, "'", "''") & "' and archivo = '" & Replace(Path.GetFileName(p_str_archivoEnRuta), "'", "''") & "' and active = 1 ", "", "id", f_str_empresaActual("gen_archivo"))
                        For Each p_row_anterior As DataRow In p_dtt_anterior.Rows
                            Dim p_archivoAnterior As New gen_archivo(CInt(p_row_anterior("id")), f_int_usuarioActual)
                            p_archivoAnterior.a_bol_esPrincipal = False
                            p_archivoAnterior.f_strActualizar()
                        Next
                    Next
                End If


                If Not p_yaExiste Then
                    'Añadir la nueva imagen principal
                    File.Copy(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/" & p_str_nombre), Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principal/" & p_str_nombre))

                    lbl_mensaje.Text = Miscelanea.f_str_redimencionarImagen(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/principal/" & p_str_nombre), 140, 90)

                    p_archivos.a_bol_esPrincipal = True
                    p_archivos.f_strActualizar()
                Else
                    a_str_archivoPrincipal = ""
                    Response.Redirect(Request.Url.AbsoluteUri)
                End If


            Catch ex As Exception
                lbl_mensaje.Text = ex.Message
            End Try

        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "subirImagenes")
        End If
    End Sub

    ''' <summary>
    ''' A colon rejects the name outright. Trailing dots and spaces are trimmed before taking the
    ''' extension, so "x.aspx. " counts as ".aspx". The comparison is done in lowercase against the
    ''' listed extensions.
    ''' </summary>
    Friend Shared Function f_bln_esExtensionNoPermitida(ByVal p_str_nombre As String) As Boolean
        If p_str_nombre.Contains(":") Then Return True
        Dim p_str_extension As String = Path.GetExtension(p_str_nombre.TrimEnd("."c, " "c)).ToLowerInvariant()
        Dim p_arr_extensiones As String() = {".aspx", ".asp", ".ascx", ".ashx", ".asmx", ".asax", ".axd", ".config", ".cshtml", ".vbhtml", ".svc", ".master", ".shtml", ".shtm", ".stm", ".php"}
        Return Array.IndexOf(p_arr_extensiones, p_str_extension) >= 0
    End Function

    ''' <summary>
    ''' Lowercases the name, then checks its ending; ".bmp" however matches anywhere in the name, so
    ''' "a.bmp.txt" also counts as an image.
    ''' </summary>
    Public Function f_bln_esImagen(ByVal p_str As String) As Boolean
        p_str = p_str.ToLower
        Return p_str.EndsWith(".gif") Or p_str.EndsWith(".jpg") Or p_str.EndsWith(".png") Or p_str.Contains(".bmp") Or p_str.EndsWith(".jpeg")
    End Function

    ''' <summary>
    ''' desactiva el archivo en la base de datos y lo elimina del servidor, también de las carpetas principal y principalLogo
    ''' </summary>
    ''' <param name="p_string_indiceFilaGrilla"></param>
    ''' <remarks></remarks>
    Protected Sub s_eliminarArchivos(p_string_indiceFilaGrilla As String, p_int_indice As Integer)
        ' The database row is deactivated rather than removed, then the file is deleted from the
        ' record folder and from its principal and principalLogo copies. The first argument is the
        ' file name; the database id comes from the row at the given index.
        Dim lbl_id As Label
        Dim p_archivos As gen_archivo
        lbl_id = grvArchivos.Rows(p_int_indice).FindControl("lbl_id_db")
        p_archivos = New gen_archivo(CInt(lbl_id.Text), f_int_usuarioActual)
        p_archivos.a_bol_active = False
        lbl_mensaje.Text = p_archivos.f_strActivar()
        File.Delete(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & p_string_indiceFilaGrilla)
        'Si existe la imagen en principal, se debe eliminar también
        If File.Exists(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & "principal/" & p_string_indiceFilaGrilla) Then
            File.Delete(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & "principal/" & p_string_indiceFilaGrilla)
        End If

        If File.Exists(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & "principalLogo/" & p_string_indiceFilaGrilla) Then
            File.Delete(Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "") & "/" & "principalLogo/" & p_string_indiceFilaGrilla)
        End If
    End Sub

#End Region

#Region "Descargar archivos"
    Protected Sub imbDescargar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDescargar.Click
        Dim lbl_identificador As Label

        Dim contador As Integer = 0
        Dim selectedRow As GridViewRow
        ' VB array bounds are upper bounds, so this holds Rows.Count + 1 slots; the slots left
        ' empty stay Nothing and are skipped below.
        Dim arrFileSelected(grvArchivos.Rows.Count()) As String
        Dim strRuta As String
        Dim arrSelectedFiles As String() = Nothing
        Dim strCarpeta As String = ""

        For Each selectedRow In grvArchivos.Rows

            Dim chb_habilitar As CheckBox = selectedRow.FindControl("chb_habilitar")

            If chb_habilitar.Checked Then

                lbl_identificador = selectedRow.FindControl("lbl_id")

                Dim p_str_rutaArchivo As String = Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id & "/" & lbl_identificador.Text)
                arrFileSelected(contador) = p_str_rutaArchivo
                contador += 1
            End If
        Next

        ' Nothing checked means no zip is built.
        If contador = 0 Then
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionarParaDescargar")
            Exit Sub
        End If


        '---Comprimir Carpeta
        Dim z As New ZipUtil
        'Buscando archivos de la carpeta seleccionada
        For Each item As String In arrFileSelected
            If Not IsNothing(item) Then
                ' A checked path is kept only if it exactly matches a full path returned by
                ' GetFiles for the record folder.
                Dim arrDirectorios() As String = Directory.GetFiles(HttpContext.Current.Server.MapPath("../../archivos/" & a_str_tabla & "/" & a_int_id))
                For j As Integer = 0 To arrDirectorios.Length - 1

                    If item = arrDirectorios(j) Then
                        strCarpeta = strCarpeta + arrDirectorios(j) & ","
                    End If
                Next
            End If
        Next

        ' Drops everything from the last comma, e.g. "C:\a\x.pdf,C:\a\y.png," becomes
        ' "C:\a\x.pdf,C:\a\y.png", which splits into two paths.
        arrSelectedFiles = Split(strCarpeta.Remove(strCarpeta.Length - (strCarpeta.Length - (strCarpeta.LastIndexOf(",")))), ",")
        ' The zip goes to archivos/temp under the application root, named "<tabla>-<id>.zip", and
        ' is rebuilt on every download.
        strRuta = HttpContext.Current.Server.MapPath("~/archivos/temp/" & a_str_tabla & "-" & a_int_id & ".zip")

        '-- Creando Zip ------------------->
        Dim zipFileName As String = strRuta
        Dim createFolder As Boolean = False
        Dim prefixToStrip As String = "plantillas\"
        Dim sourceFileNames As String() = Nothing
        Dim crc As Crc32 = New Crc32
        Dim i As Integer = 0

        If zipFileName = "" Then
            zipFileName = "."
            createFolder = True
        End If
        If (createFolder) Then
            zipFileName = zipFileName + "\ZIP" & System.DateTime.Now.ToString("yyMMddHHmmss") & ".zip"
        End If

        Dim zipSalida As ICSharpCode.SharpZipLib.Zip.ZipOutputStream
        zipSalida = New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(zipFileName))
        ' Level 6 on SharpZipLib's 0 to 9 compression scale.
        zipSalida.SetLevel(6)

        i = 0
        Dim orignalFileName As String
        For Each fileName As String In arrSelectedFiles

            Dim fileLength As Int32
            Dim buffer As Byte()
            Dim newEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry
            ' Each file is read into a byte array sized from its length, so the whole file is held
            ' in memory.
            Dim streamArchivo As FileStream = File.OpenRead(fileName)
            ReDim buffer(streamArchivo.Length - 1)
            fileLength = buffer.Length
            streamArchivo.Read(buffer, 0, fileLength)
            If (sourceFileNames Is Nothing) Then
                orignalFileName = fileName
            Else
                orignalFileName = sourceFileNames(i)
                i = i + 1
            End If

            Dim sourceFileDirPos As Int32 = orignalFileName.IndexOf(prefixToStrip)

            If (sourceFileDirPos > -1) Then
                orignalFileName = orignalFileName.Substring(sourceFileDirPos + prefixToStrip.Length).TrimStart(New Char() {})
            End If

            Dim p_fileInfo As FileInfo = New FileInfo(fileName)
            ' The entry name is only the file name, so the zip has no folders; the prefix
            ' stripping above affects only orignalFileName.
            newEntry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(p_fileInfo.Name)
            newEntry.DateTime = p_fileInfo.LastWriteTime
            newEntry.Size = streamArchivo.Length

            streamArchivo.Close()
            ' The CRC is computed over the buffer and stored, with the size, on the entry before
            ' PutNextEntry writes its header.
            crc.Reset()
            crc.Update(buffer)
            newEntry.Crc = crc.Value
            zipSalida.PutNextEntry(newEntry)
            zipSalida.Write(buffer, 0, buffer.Length)

        Next
        ' Finish writes the zip's central directory; Close then closes the underlying file stream.
        zipSalida.Finish()
        zipSalida.Close()

        ' The path is resolved again relative to the control's page rather than the application
        ' root.
        strRuta = HttpContext.Current.Server.MapPath("../../archivos/temp/" & a_str_tabla & "-" & a_int_id & ".zip")

        ' Enviar el archivo al cliente
        Dim p_archivoZip As FileInfo = New FileInfo(strRuta)
        Response.AppendHeader("content-disposition", "attachment; filename=" & a_str_tabla & "-" & a_int_id & ".zip")
        Response.AppendHeader("content-length", p_archivoZip.Length.ToString())
        Response.ContentType = "application/x-compressed"
        ' TransmitFile sends the file from disk without loading it into memory.
        Response.TransmitFile(strRuta)

        Response.Flush() ' Vacía todo el buffer de memoria.
        ' Ending the response stops the page from appending its own markup after the zip data.
        Response.End()

        '<--------------------------------'
    End Sub

#End Region

End Class
End Namespace
