' Shows the principal photo of a record, identified by a table name and an id, in either a
' vertical or a horizontal layout, and lets the user rotate that photo. s_eligeTabla chooses the
' image URL from one of three sources: a cargo template, the record's "principal" folder on disk,
' or a database binary served from a temp folder. When none of these gives a picture, it uses a
' no-image placeholder, and records without a photo of their own can borrow their equipment's or
' catalogue model's photo. The record key, the storage mode and the chosen file row are kept in
' ViewState, so the rotate handlers can find the same file on a postback. s_boton_girar and
' Page_Load decide whether the rotate buttons show, based on the requesting page's name and the
' folder segment of the image URL.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Aplicacion
Imports website.samm_web.web

Namespace samm_controles
Partial Public Class controles_general_informacionMovil
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Set to True once the host page assigns a_bln_orientacionVertical. After that, s_eligeTabla
    ''' keeps the layout the property chose instead of asking f_bol_formularioHorizontal, and
    ''' Page_Load skips all of its first-load work.
    ''' </summary>
    Dim m_bln_propertyEstablecido As Boolean = False

    ''' <summary>
    ''' Builds the image URL for the current a_str_tabla and a_int_id, puts it in the image of the
    ''' visible table, and sets which tables and labels show. a_str_tabla and a_int_id must already
    ''' be set before this runs.
    ''' </summary>
    Public Sub s_eligeTabla()
        Dim t_str_urlImagen As String = ""
        Dim t_str_unic As String = New Random().Next.ToString
        ' Empties ~/images/temp before a new URL is built, so copies made by f_str_imagenPublica
        ' on earlier requests are removed. s_eliminarDirectorio only acts when a_bool_esPublica is
        ' True.
        Me.s_eliminarDirectorio(Server.MapPath("~/images/temp/"))

        ' With no table or a zero id there is no record to look up, so the placeholder is used. An
        ' unset ViewState key reads as Nothing, which VB compares equal to "" and converts to 0,
        ' so a control that was never configured also lands here.
        If a_str_tabla = "" Or a_int_id = 0 Then
            t_str_urlImagen = "../../images/informacion/noimagen.jpg"
        Else
            ' Reads the tomaFotoEnBD general parameter. The value "0" sends the lookup to record
            ' folders on disk, and any other value sends it to binaries in the gen_archivo table.
            Dim t_str_imageFromDB As String = f_str_parametroGeneral(enu_config.tomaFotoEnBD.ToString, "general", f_str_empresaActual("gen_archivo"))
            ' seg_cargo records ignore the storage parameter. Their picture is a file named
            ' "<id>_<name>" under plantillas/cargos, and no rotate-button rules are applied to it.
            If a_str_tabla = "seg_cargo" Then
                Dim t_str_urlCargo As String = "../../plantillas/cargos/" & a_int_id & "_" & Me.f_str_imagenConCargo
                ' For id 7 with a file named 7_jefe.jpg, f_str_imagenConCargo returns "jefe.jpg",
                ' giving ../../plantillas/cargos/7_jefe.jpg. With no match the path ends in "7_",
                ' and File.Exists decides whether that path or the placeholder is used.
                t_str_urlImagen = IIf(System.IO.File.Exists(Server.MapPath(t_str_urlCargo)), t_str_urlCargo, "../../images/informacion/noimagen.jpg")
            Else
                ' Stores the parameter in a_int_db so the rotate handlers on a later postback know
                ' which storage the shown photo came from. A non-numeric parameter makes
                ' Convert.ToInt64 throw.
                a_int_db = CInt(System.Convert.ToInt64(t_str_imageFromDB))
                If t_str_imageFromDB = "0" Then
                    ' File mode. f_str_fotoDesdeArchivo may return an equipment or model photo
                    ' when the record's own folder is empty.
                    t_str_urlImagen = Me.f_str_fotoDesdeArchivo()
                    Me.s_boton_girar(t_str_urlImagen)
                Else
                    ' Database mode. When the row has no binary, f_str_fotoDesdeBD itself resets
                    ' a_int_db to 0 and calls s_boton_girar, so s_boton_girar runs twice with the
                    ' same URL.
                    t_str_urlImagen = Me.f_str_fotoDesdeBD()
                    Me.s_boton_girar(t_str_urlImagen)
                End If

            End If

        End If

        ' Any lookup that finds nothing returns "", so every path ends with the placeholder rather
        ' than an empty ImageUrl.
        If t_str_urlImagen = "" Then
            t_str_urlImagen = "../../images/informacion/noimagen.jpg"
        End If

        ' With no host-chosen layout, the layout comes from f_bol_formularioHorizontal. With one,
        ' the URL goes to whichever table the property made visible, and the texts are copied
        ' across.
        If Not m_bln_propertyEstablecido Then
            If Not f_bol_formularioHorizontal() Then
                tblV.Visible = True
                ' a_str_textoHtmlMovil reads the label of the table visible at this moment, so the
                ' check looks at the state from before tblV was switched on.
                If a_str_textoHtmlMovil <> "" Then
                    Me.lbl_informacionV.Visible = True
                End If
                lbl_informacionH.Visible = True
                tblH.Visible = False
                imgV.ImageUrl = t_str_urlImagen
            Else
                tblH.Visible = True
                tblV.Visible = False
                imgH.ImageUrl = t_str_urlImagen
            End If
        Else
            If tblV.Visible Then
                imgV.ImageUrl = t_str_urlImagen
                ' Copies the main text from lblH so the vertical table also shows text that was
                ' written into the horizontal label.
                lblV.Text = lblH.Text
                If a_str_textoHtmlMovil <> "" Then
                    lbl_informacionV.Text = a_str_textoHtmlMovil
                    lbl_informacionV.Visible = True
                End If
            Else
                imgH.ImageUrl = t_str_urlImagen
                ' The copy is skipped while lblV still holds the literal text "Label".
                If lblV.Text <> "Label" Then
                    lblH.Text = lblV.Text
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports the layout through tblV's visibility. Setting it marks the layout as host-chosen,
    ''' shows one table and hides the other. It also copies the image URL and main text from the
    ''' table being hidden into the one being shown, so switching keeps the current picture.
    ''' </summary>
    Public Property a_bln_orientacionVertical() As Boolean

        Get
            Return Me.tblV.Visible
        End Get
        Set(ByVal value As Boolean)
            m_bln_propertyEstablecido = True
            Me.tblV.Visible = value
            Me.tblH.Visible = Not value
            If Not value Then
                Me.imgH.ImageUrl = Me.imgV.ImageUrl
                Me.lblH.Text = Me.lblV.Text
            Else
                Me.imgV.ImageUrl = Me.imgH.ImageUrl
                Me.lblV.Text = Me.lblH.Text
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the main label of whichever table is visible when it is called. A value set
    ''' before the layout is decided therefore goes into the table visible at that moment.
    ''' </summary>
    Public Property a_str_textoHtml() As String
        Get
            If Me.tblH.Visible Then
                Return Me.lblH.Text
            Else
                Return Me.lblV.Text
            End If
        End Get
        Set(ByVal value As String)
            If Me.tblH.Visible Then
                Me.lblH.Text = value
            Else
                Me.lblV.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same visible-table rule as a_str_textoHtml, but for the secondary information
    ''' labels.
    ''' </summary>
    Public Property a_str_textoHtmlMovil() As String
        Get
            If Me.tblH.Visible Then
                Return Me.lbl_informacionH.Text
            Else
                Return Me.lbl_informacionV.Text
            End If
        End Get
        Set(ByVal value As String)
            If Me.tblH.Visible Then
                Me.lbl_informacionH.Text = value
            Else
                Me.lbl_informacionV.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This and the following properties live in ViewState, so they survive postbacks and reach the
    ''' rotate handlers. Unset keys read as Nothing, which turns into "", 0 or False.
    ''' </summary>
    Public Property a_str_tabla() As String
        Get
            Return ViewState("a_str_tabla")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property

    Public Property a_int_id() As Integer
        Get
            Return ViewState("a_int_id")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id") = value
        End Set
    End Property

    ''' <summary>
    ''' 0 means the shown photo came from a record folder, and any other value means it came from a
    ''' database binary. s_eligeTabla sets it, and f_str_fotoDesdeBD resets it to 0 when the row has
    ''' no binary.
    ''' </summary>
    Public Property a_int_db() As Integer
        Get
            Return ViewState("a_int_db")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_db") = value
        End Set
    End Property

    ''' <summary>
    ''' When True, images are copied into ~/images/temp and served through f_str_sitioWeb(). That
    ''' folder is also emptied at the start of each s_eligeTabla.
    ''' </summary>
    Public Property a_bool_esPublica() As Boolean
        Get
            Return ViewState("a_bool_esPublica")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bool_esPublica") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the gen_archivo row whose binary is shown. The database branch of the rotate handlers
    ''' writes the rotated bytes back to this row.
    ''' </summary>
    Public Property a_int_id_img() As Integer
        Get
            Return ViewState("a_int_id_img")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_img") = value
        End Set
    End Property

    ''' <summary>
    ''' Set by f_str_fotoDesdeBD when the record has no principal row and a photo from elsewhere is
    ''' shown. In database mode, s_boton_girar shows the rotate buttons only while this is still
    ''' empty.
    ''' </summary>
    Public Property a_str_fotoRecurso() As String
        Get
            Return ViewState("a_str_fotoRecurso")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_fotoRecurso") = value
        End Set
    End Property


    ''' <summary>
    ''' Runs only on the first load and only when the host has not set the layout. It picks the
    ''' image, hides both buttons, then decides their visibility again from the final URL. Whatever
    ''' s_boton_girar set is replaced, and on pages other than the two named below the buttons stay
    ''' hidden.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            If Not m_bln_propertyEstablecido Then
                Call s_eligeTabla()

                Me.button_imagen.Visible = False
                Me.button_imagenH.Visible = False

                Dim t_str_pageRequest As String = ""

                ' Keeps the last path segment of the request URL and strips a single query string.
                ' For example, …/forms/equ_equipo.aspx?id=5 gives equ_equipo.aspx. A segment
                ' containing more than one "?" is left whole.
                t_str_pageRequest = Page.Request.Url.AbsoluteUri
                Dim t_arr_str() As String = Split(t_str_pageRequest, "/")
                t_str_pageRequest = t_arr_str(t_arr_str.Length - 1)

                Dim t_arr_str2() As String = Split(t_str_pageRequest, "?")
                If t_arr_str2.Length = 2 Then
                    t_str_pageRequest = t_arr_str2(t_arr_str2.Length - 2)
                End If

                Dim t_obj_random As New Random
                Dim t_str_unic As String = t_obj_random.Next.ToString

                ' Uses the URL of whichever image control received one; imgV wins unless it is
                ' empty.
                Dim t_str_urlVisible As String = IIf(imgV.ImageUrl = "", imgH.ImageUrl, imgV.ImageUrl)
                If t_str_pageRequest = "equ_equipo.aspx" Then
                    If t_str_urlVisible = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    Else
                        ' For a folder URL such as ../../archivos/equ_equipo/5/principal/foto.jpg,
                        ' the split gives seven parts, and the fourth from the end is equ_equipo,
                        ' the table folder the rules test.
                        Dim array2 As String() = Split(t_str_urlVisible, "/")

                        ' On the equipment page, equipment and work-order photos get both buttons
                        ' and catalogue photos get none. Any other folder name leaves the buttons
                        ' hidden.
                        If array2(array2.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If
                    End If
                End If

                ' On the work-order page, the placeholder hides both buttons and ends the handler
                ' early.
                If t_str_pageRequest = "doc_documento_ot.aspx" Then
                    If t_str_urlVisible = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                        Exit Sub
                    Else
                        Dim array2 As String() = Split(t_str_urlVisible, "/")

                        ' Here an equipment photo on the work-order page shows only
                        ' button_imagenH, whereas s_boton_girar hides both buttons for the same
                        ' case.
                        If array2(array2.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets rotate-button visibility as soon as a URL is chosen, and does nothing for an empty URL.
    ''' In file mode it applies the page-name and folder-segment rules also used by Page_Load. In
    ''' database mode it does not inspect the URL, and shows the buttons on the two pages only while
    ''' a_str_fotoRecurso is empty.
    ''' </summary>
    Private Sub s_boton_girar(ByVal t_str_urlImagen As String)
        If t_str_urlImagen <> "" Then
            Dim t_str_pageRequest As String = ""

            t_str_pageRequest = Page.Request.Url.AbsoluteUri
            Dim t_arr_str() As String = Split(t_str_pageRequest, "/")
            t_str_pageRequest = t_arr_str(t_arr_str.Length - 1)

            Dim t_arr_str2() As String = Split(t_str_pageRequest, "?")
            If t_arr_str2.Length = 2 Then
                t_str_pageRequest = t_arr_str2(t_arr_str2.Length - 2)
            End If

            Dim t_obj_random As New Random
            Dim t_str_unic As String = t_obj_random.Next.ToString

            If Me.a_int_db = 0 Then

                If t_str_pageRequest = "equ_equipo.aspx" Then
                    If t_str_urlImagen = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    Else
                        ' Applies the same segment rule as Page_Load. For
                        ' ../../archivos/doc_documento_ot/9/principal/a.jpg, the fourth part from
                        ' the end is doc_documento_ot.
                        Dim array2 As String() = Split(t_str_urlImagen, "/")
                        t_str_urlImagen = t_str_urlImagen & "?a=" & t_str_unic

                        If array2(array2.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If
                    End If
                End If

                If t_str_pageRequest = "doc_documento_ot.aspx" Then
                    If t_str_urlImagen = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                        Exit Sub
                    Else
                        Dim array2 As String() = Split(t_str_urlImagen, "/")
                        t_str_urlImagen = t_str_urlImagen & "?a=" & t_str_unic

                        If array2(array2.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If

                        If array2(array2.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If

                        If array2(array2.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                            Exit Sub
                        End If

                    End If
                End If
            Else
                ' Database mode: an empty a_str_fotoRecurso means the record had its own principal
                ' row, so the buttons show on these two pages; otherwise both are hidden.
                If t_str_pageRequest = "equ_equipo.aspx" And a_str_fotoRecurso = "" Then
                    Me.button_imagen.Visible = True
                    Me.button_imagenH.Visible = True
                    Exit Sub
                End If

                If t_str_pageRequest = "doc_documento_ot.aspx" And a_str_fotoRecurso = "" Then
                    Me.button_imagen.Visible = True
                    Me.button_imagenH.Visible = True
                    Exit Sub
                End If

                Me.button_imagen.Visible = False
                Me.button_imagenH.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans plantillas/cargos for files whose extension is exactly "jpg" (case-sensitive) and
    ''' whose name before the first "_" matches a_int_id. It returns the rest of the name, so
    ''' "12_gerente.jpg" with id 12 gives "gerente.jpg", and it returns "" when nothing matches.
    ''' </summary>
    Private Function f_str_imagenConCargo() As String
        Dim t_arr_str() As String = System.IO.Directory.GetFiles(Server.MapPath("../../plantillas/cargos"))
        For Each t_str_archivo As String In t_arr_str
            ' The extension is the text after the last dot, so "a.b.jpg" gives "jpg".
            Dim p_str_extencion As String = t_str_archivo.Split(".")(t_str_archivo.Split(".").Length - 1)
            If p_str_extencion = "jpg" Then
                ' Keeps only the file name after the last backslash of the full path that GetFiles
                ' returned.
                t_str_archivo = t_str_archivo.Split("\")(t_str_archivo.Split("\").Length - 1)
                If t_str_archivo.Split("_")(0) = Me.a_int_id Then
                    Return t_str_archivo.Substring(t_str_archivo.IndexOf("_") + 1)
                End If
            End If
        Next
        Return ""

    End Function

    ''' <summary>
    ''' Copies an existing file into ~/images/temp under its bare name and returns the site-absolute
    ''' URL, or "" when the source is missing. An existing copy with the same name is kept rather
    ''' than overwritten, so stale copies stay until s_eligeTabla empties the folder.
    ''' </summary>
    Private Function f_str_imagenPublica(ByVal p_str_archivo As String, ByVal p_str_servidorUbicacion As String) As String
        Dim t_str_fileLocalServer As String = p_str_servidorUbicacion
        Dim t_str_diskFileSystemLocation As String = Server.MapPath("~/images/")

        If System.IO.File.Exists(t_str_fileLocalServer) Then
            If Not (System.IO.Directory.Exists(t_str_diskFileSystemLocation & "temp")) Then
                System.IO.Directory.CreateDirectory(t_str_diskFileSystemLocation & "temp")
            End If
            If Not (System.IO.File.Exists(t_str_diskFileSystemLocation & "temp\" & p_str_archivo)) Then
                System.IO.File.Copy(t_str_fileLocalServer, t_str_diskFileSystemLocation & "temp\" & p_str_archivo)
            End If
            Return samm_web.web.f_str_sitioWeb() & "/images/temp/" & p_str_archivo
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Deletes every file and then the folder itself, but only for public controls.
    ''' Directory.Delete without the recursive flag throws if the folder still has subfolders.
    ''' </summary>
    Private Sub s_eliminarDirectorio(ByVal p_str_directorio As String)
        If System.IO.Directory.Exists(p_str_directorio) And a_bool_esPublica Then
            'Elimino los archivos
            Dim t_arr_str() As String = System.IO.Directory.GetFiles(p_str_directorio)
            If t_arr_str.Length > 0 Then
                For Each t_str_file As String In t_arr_str
                    System.IO.File.Delete(t_str_file)
                Next
            End If
            System.IO.Directory.Delete(p_str_directorio)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the esPrincipal gen_archivo row for this table and id. If the row has a binary, the
    ''' result points at archivos/temp/&lt;id&gt;_&lt;name&gt;, the rows are passed to
    ''' s_validarArchivosEnTemporal, and the row id is kept for rotation. A row with a null binary
    ''' switches to file mode; with no row, documents and equipment fall back to equipment or
    ''' catalogue photos.
    ''' </summary>
    Private Function f_str_fotoDesdeBD() As String
        Dim t_str_urlImg As String = ""
        Dim t_dtt_arc As DataTable
        ' Single quotes in the table name are doubled inside the filter string. The id is an
        ' Integer, so it goes in unquoted.
        t_dtt_arc = gen_archivo.f_dttgen_archivos("tabla='" & Replace(Me.a_str_tabla, "'", "''") & "' and idObjeto=" & Me.a_int_id & " and esPrincipal=1", "", "id,archivo,descripcion,archivoBinario", f_str_empresaActual("gen_archivo"))
        If t_dtt_arc.Rows.Count > 0 Then
            If Not IsDBNull(t_dtt_arc.Rows(0)("archivoBinario")) Then
                Dim t_gen_archivo As New gen_archivo(CInt(t_dtt_arc.Rows(0)("id")), -1)
                Me.a_int_id_img = t_gen_archivo.a_int_id
                ' For row 31 named foto.png, this gives …/archivos/temp/31_foto.png. The rotate
                ' handlers later use the last two URL segments to find this file on disk.
                t_str_urlImg = samm_web.web.f_str_sitioWeb() & "/archivos/temp/" & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo
                s_validarArchivosEnTemporal(t_dtt_arc)

                If Me.a_bool_esPublica Then
                    t_str_urlImg = Me.f_str_imagenPublica(t_gen_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo)
                End If
            Else
                ' The row exists but holds no binary, so a_int_db becomes 0 and rotation treats
                ' the photo as a folder file. The function returns early with that URL.
                t_str_urlImg = Me.f_str_fotoDesdeArchivo()
                Me.a_int_db = 0
                Me.s_boton_girar(t_str_urlImg)
                Return t_str_urlImg
            End If
        Else
            ' With no principal row, each document table uses its linked equipment's photo, and
            ' equ_equipo goes straight to the equipment/catalogue lookup. Any other table returns
            ' "", and a_str_fotoRecurso notes which branch supplied the picture.
            If Me.a_str_tabla = "doc_documento_ot" Then
                Dim t_doc_documento_ot As New doc_documento_ot(Me.a_int_id, f_int_usuarioActual())
                t_str_urlImg = Me.f_str_fotoEquipoModeloDesdeBD(t_doc_documento_ot.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_ot"
            End If

            If Me.a_str_tabla = "doc_documento_solicitud" Then
                Dim t_doc_documento_solicitud As New doc_documento_solicitud(Me.a_int_id, f_int_usuarioActual())
                t_str_urlImg = Me.f_str_fotoEquipoModeloDesdeBD(t_doc_documento_solicitud.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_solicitud"
            End If

            If Me.a_str_tabla = "doc_documento_cotizacion" Then
                Dim t_doc_documento_cotizacion As New doc_documento_cotizacion(Me.a_int_id, f_int_usuarioActual())
                t_str_urlImg = Me.f_str_fotoEquipoModeloDesdeBD(t_doc_documento_cotizacion.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_cotizacion"
            End If

            If Me.a_str_tabla = "equ_equipo" Then
                t_str_urlImg = Me.f_str_fotoEquipoModeloDesdeBD(Me.a_int_id)
                Me.a_str_fotoRecurso = "equ_equipo"
            End If
        End If

        Return t_str_urlImg
    End Function

    ''' <summary>
    ''' Returns the equipment's principal photo, or failing that the principal photo of its
    ''' catalogue model, as a temp URL. It returns "" when neither exists, and it does not check for
    ''' a null binary or change a_int_id_img.
    ''' </summary>
    Private Function f_str_fotoEquipoModeloDesdeBD(ByVal p_int_idEquipo As Integer) As String
        Dim t_str_urlImg As String = ""
        Dim t_dtt_arc As DataTable
        t_dtt_arc = gen_archivo.f_dttgen_archivos("tabla='equ_equipo' and idObjeto=" & p_int_idEquipo & " and esPrincipal=1", "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))

        Dim t_equ_equipo As New equ_equipo(p_int_idEquipo, f_int_usuarioActual())

        If t_dtt_arc.Rows.Count > 0 Then
            Dim t_gen_archivo As New gen_archivo(CInt(t_dtt_arc.Rows(0)("id")), -1)
            t_str_urlImg = samm_web.web.f_str_sitioWeb() & "/archivos/temp/" & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo
            s_validarArchivosEnTemporal(t_dtt_arc)

            If Me.a_bool_esPublica Then
                t_str_urlImg = Me.f_str_imagenPublica(t_gen_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo)
            End If
        Else
            ' The catalogue lookup is keyed by the equipment's a_int_id_catalogo_equipo.
            t_dtt_arc = gen_archivo.f_dttgen_archivos("tabla='cat_catalogo_equipo' and idObjeto=" & t_equ_equipo.a_int_id_catalogo_equipo & " and esPrincipal=1", "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))
            If t_dtt_arc.Rows.Count > 0 Then
                Dim t_gen_archivo As New gen_archivo(CInt(t_dtt_arc.Rows(0)("id")), -1)
                t_str_urlImg = samm_web.web.f_str_sitioWeb() & "/archivos/temp/" & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo
                s_validarArchivosEnTemporal(t_dtt_arc)

                If Me.a_bool_esPublica Then
                    t_str_urlImg = Me.f_str_imagenPublica(t_gen_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_gen_archivo.a_int_id.ToString & "_" & t_gen_archivo.a_str_archivo)
                End If
            End If
        End If

        Return t_str_urlImg
    End Function

    ''' <summary>
    ''' Lists the files in archivos/&lt;tabla&gt;/&lt;id&gt;/principal and uses the first row,
    ''' copying it to images/temp when the control is public. If nothing is found, documents fall
    ''' back through f_str_fotoEquipo and equipment through f_str_fotoModelo.
    ''' </summary>
    Private Function f_str_fotoDesdeArchivo() As String
        Dim t_str_urlImg As String = ""

        ' For tabla equ_equipo and id 5 this is ../../archivos/equ_equipo/5/principal/. The
        ' segment checks and the rotate handlers depend on this exact shape.
        Dim t_dir_dattosTemp As String = "../../archivos/" & Me.a_str_tabla & "/" & Me.a_int_id & "/principal/"
        Dim t_dtt_fotoTemp As DataTable = f_dtt_archivosXcarpeta(t_dir_dattosTemp, Nothing)
        ' A Nothing result from the folder listing is handled the same way as an empty folder.
        If t_dtt_fotoTemp IsNot Nothing Then
            If t_dtt_fotoTemp.Rows.Count > 0 Then
                t_str_urlImg = t_dir_dattosTemp & t_dtt_fotoTemp.Rows(0)("archivo")
                If Me.a_bool_esPublica Then
                    ' The disk path mirrors the relative URL, built with backslashes from the
                    ' archivos root.
                    t_str_urlImg = Me.f_str_imagenPublica(t_dtt_fotoTemp.Rows(0)("archivo"), Server.MapPath("~/archivos/") & Me.a_str_tabla & "\" & Me.a_int_id & "\principal\" & t_dtt_fotoTemp.Rows(0)("archivo"))
                End If
            End If
        End If

        If t_str_urlImg = "" Then
            If Me.a_str_tabla = "doc_documento_ot" Then
                Dim t_doc_documento_ot As New doc_documento_ot(Me.a_int_id, -1)
                t_str_urlImg = f_str_fotoEquipo(New equ_equipo(t_doc_documento_ot.a_int_id_equipo, -1))
            End If

            If Me.a_str_tabla = "doc_documento_solicitud" Then
                Dim t_doc_documento_solicitud As New doc_documento_solicitud(Me.a_int_id, -1)
                t_str_urlImg = f_str_fotoEquipo(New equ_equipo(t_doc_documento_solicitud.a_int_id_equipo, -1))
            End If

            If Me.a_str_tabla = "doc_documento_cotizacion" Then
                Dim t_doc_documento_cotizacion As New doc_documento_cotizacion(Me.a_int_id, -1)
                t_str_urlImg = f_str_fotoEquipo(New equ_equipo(t_doc_documento_cotizacion.a_int_id_equipo, -1))
            End If

            If Me.a_str_tabla = "equ_equipo" Then
                t_str_urlImg = f_str_fotoModelo(New equ_equipo(Me.a_int_id, -1).a_int_id_catalogo_equipo)
            End If
        End If

        Return t_str_urlImg
    End Function

    ''' <summary>
    ''' Rotates the photo in imgV by 270 degrees clockwise, overwrites the file on disk and reloads
    ''' it with a new query value. It finds the file by parsing imgV.ImageUrl, so it depends on the
    ''' URL shapes built by f_str_fotoDesdeArchivo and f_str_fotoDesdeBD. In database mode the new
    ''' bytes also go to the gen_archivo row in a_int_id_img.
    ''' </summary>
    Protected Sub button_imagen_Click(sender As Object, e As ImageClickEventArgs) Handles button_imagen.Click
        Dim t_str_surlImag As String = ""
        t_str_surlImag = imgV.ImageUrl

        ' Drops a "?a=" suffix left by an earlier rotation, so the last segment is the bare file
        ' name.
        Dim t_arr_str2() As String = Split(t_str_surlImag, "?")
        If t_arr_str2.Length = 2 Then
            t_str_surlImag = t_arr_str2(0).ToString
        End If


        Dim urlpagina() As String = Split(t_str_surlImag, "/")
        Dim t_str_nombreImagen As String = ""
        t_str_nombreImagen = urlpagina(urlpagina.Length - 1)
        If Me.a_int_db = 0 Then
            Dim t_str_idArchivo As String = ""

            ' For ../../archivos/equ_equipo/5/principal/foto.jpg, the third part from the end is 5
            ' and the fourth is equ_equipo, giving the folder ../../archivos/equ_equipo/5.
            t_str_idArchivo = urlpagina(urlpagina.Length - 3)

            Dim t_str_nombreCarpeta As String = ""
            t_str_nombreCarpeta = urlpagina(urlpagina.Length - 4)

            Dim t_str_urlImagenCarpeta As String = ""

            t_str_urlImagenCarpeta = "../../archivos/" & t_str_nombreCarpeta & "/" & t_str_idArchivo

            Dim t_str_urlImagenFisica As String = ""
            t_str_urlImagenFisica = System.Web.HttpContext.Current.Server.MapPath(t_str_urlImagenCarpeta)

            Dim t_bmp_img As Drawing.Bitmap
            ' The bytes are loaded into memory before the Bitmap is built, so GDI+ does not keep
            ' the file open and Save can overwrite the same path.
            t_bmp_img = New Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\principal\" & t_str_nombreImagen)))
            Try
                t_bmp_img.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                t_bmp_img.Save(t_str_urlImagenFisica & "\principal\" & t_str_nombreImagen)
            Finally
                t_bmp_img.Dispose()
            End Try

            Dim randomIdImg As Random = New Random()
            Dim sfromdom As Integer = randomIdImg.Next()
            Dim uniqueImg As String = sfromdom.ToString()

            ' A fresh random query value makes the browser fetch the rotated file instead of a
            ' cached copy.
            Me.imgV.ImageUrl = t_str_urlImagenCarpeta & "/principal/" & t_str_nombreImagen & "?a=" & uniqueImg
        Else
            Dim t_str_NameArchivoCarpeta As String = ""

            ' In database mode the URL looks like …/archivos/temp/31_foto.png, so the second
            ' segment from the end is temp and the folder becomes ../../archivos/temp.
            t_str_NameArchivoCarpeta = urlpagina(urlpagina.Length - 2)

            Dim t_str_urlImagenCarpeta As String = ""

            t_str_urlImagenCarpeta = "../../archivos/" & t_str_NameArchivoCarpeta

            Dim t_str_urlImagenFisica As String = ""
            t_str_urlImagenFisica = System.Web.HttpContext.Current.Server.MapPath(t_str_urlImagenCarpeta)

            Dim t_bmp_img As Drawing.Bitmap
            t_bmp_img = New Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\" & t_str_nombreImagen)))
            Try
                t_bmp_img.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                t_bmp_img.Save(t_str_urlImagenFisica & "\" & t_str_nombreImagen)
            Finally
                t_bmp_img.Dispose()
            End Try

            Dim randomIdImg As Random = New Random()
            Dim sfromdom As Integer = randomIdImg.Next()
            Dim uniqueImg As String = sfromdom.ToString()

            Me.imgV.ImageUrl = t_str_urlImagenCarpeta & "/" & t_str_nombreImagen & "?a=" & uniqueImg

            'Grabado en base de datos

            Dim t_gen_archivo As New gen_archivo(Me.a_int_id_img, f_int_usuarioActual())
            ' Re-reads the rotated temp file so the database row holds the same bytes the page now
            ' shows.
            t_gen_archivo.a_str_archivoBinario = System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\" & t_str_nombreImagen)
            t_gen_archivo.f_strActualizar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Horizontal counterpart of button_imagen_Click, using the same parsing, rotation and database
    ''' write-back on imgH instead of imgV.
    ''' </summary>
    Protected Sub button_imagenH_Click(sender As Object, e As ImageClickEventArgs) Handles button_imagenH.Click
        Dim t_str_surlImag As String = ""
        t_str_surlImag = imgH.ImageUrl

        Dim t_arr_str2() As String = Split(t_str_surlImag, "?")
        If t_arr_str2.Length = 2 Then
            t_str_surlImag = t_arr_str2(0).ToString
        End If


        Dim urlpagina() As String = Split(t_str_surlImag, "/")
        Dim t_str_nombreImagen As String = ""
        t_str_nombreImagen = urlpagina(urlpagina.Length - 1)
        ' A file photo is rotated in its record folder. When a_int_db is not 0, the temp copy is
        ' rotated and written back to the database row.
        If Me.a_int_db = 0 Then
            Dim t_str_idArchivo As String = ""
            ' With the folder URL shape, this yields the record id, and the next step yields the
            ' table folder.
            t_str_idArchivo = urlpagina(urlpagina.Length - 3)

            Dim t_str_nombreCarpeta As String = ""
            t_str_nombreCarpeta = urlpagina(urlpagina.Length - 4)

            Dim t_str_urlImagenCarpeta As String = ""

            t_str_urlImagenCarpeta = "../../archivos/" & t_str_nombreCarpeta & "/" & t_str_idArchivo

            Dim t_str_urlImagenFisica As String = ""
            t_str_urlImagenFisica = System.Web.HttpContext.Current.Server.MapPath(t_str_urlImagenCarpeta)

            Dim t_bmp_img As Drawing.Bitmap
            t_bmp_img = New Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\principal\" & t_str_nombreImagen)))
            Try
                t_bmp_img.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                t_bmp_img.Save(t_str_urlImagenFisica & "\principal\" & t_str_nombreImagen)
            Finally
                t_bmp_img.Dispose()
            End Try

            Dim randomIdImg As Random = New Random()
            Dim sfromdom As Integer = randomIdImg.Next()
            Dim uniqueImg As String = sfromdom.ToString()

            ' Only imgH gets the new URL; imgV keeps its previous value.
            Me.imgH.ImageUrl = t_str_urlImagenCarpeta & "/principal/" & t_str_nombreImagen & "?a=" & uniqueImg
        Else
            Dim t_str_NameArchivoCarpeta As String = ""
            t_str_NameArchivoCarpeta = urlpagina(urlpagina.Length - 2)

            Dim t_str_urlImagenCarpeta As String = ""
            t_str_urlImagenCarpeta = "../../archivos/" & t_str_NameArchivoCarpeta

            Dim t_str_urlImagenFisica As String = ""
            t_str_urlImagenFisica = System.Web.HttpContext.Current.Server.MapPath(t_str_urlImagenCarpeta)

            Dim t_bmp_img As Drawing.Bitmap
            t_bmp_img = New Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\" & t_str_nombreImagen)))
            Try
                t_bmp_img.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                t_bmp_img.Save(t_str_urlImagenFisica & "\" & t_str_nombreImagen)
            Finally
                t_bmp_img.Dispose()
            End Try

            Dim randomIdImg As Random = New Random()
            Dim sfromdom As Integer = randomIdImg.Next()
            Dim uniqueImg As String = sfromdom.ToString()

            Me.imgH.ImageUrl = t_str_urlImagenCarpeta & "/" & t_str_nombreImagen & "?a=" & uniqueImg

            'Grabado en base de datos
            Dim t_gen_archivo As New gen_archivo(Me.a_int_id_img, f_int_usuarioActual())
            ' The row updated is the one remembered in a_int_id_img when the photo was loaded.
            t_gen_archivo.a_str_archivoBinario = System.IO.File.ReadAllBytes(t_str_urlImagenFisica & "\" & t_str_nombreImagen)
            t_gen_archivo.f_strActualizar(Nothing)
        End If
    End Sub
End Class
End Namespace
