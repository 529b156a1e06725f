' Shows one principal picture for a record, chosen by a table name and id kept in view state,
' inside either a vertical or a horizontal layout, and offers buttons that rotate that picture on
' disk. s_eligeTabla picks the source in this order: a seg_cargo template file, the record's
' principal folder under archivos, or a gen_archivo row. Documents and equipment can then fall
' back to a picture found through the related equ_equipo record, and the last fallback is a fixed
' no-image picture. When a_bool_esPublica is set, the chosen file is copied into images/temp, and
' s_eligeTabla clears that folder first. The rotate handlers rebuild the physical path from the
' displayed URL, so they depend on the URL shapes the loaders produce; in database mode they also
' store the rotated bytes in the gen_archivo row whose id was kept in a_int_id_img.
Imports samm_logica
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports website.samm_web
Imports System.IO
Imports System.Data.Common
Imports System.Web
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace samm_controles
''' <summary>
''' Callers set a_str_tabla and a_int_id, and optionally a_bool_esPublica, before the first load, or
''' call s_eligeTabla themselves after changing them. Setting the orientation in the same request
''' makes Page_Load skip the automatic call.
''' </summary>
Public Class controles_general_informacion
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Only the a_bln_orientacionVertical setter sets this. As a plain field it is False again on
    ''' every request, so it only marks an orientation set during the current request. While True,
    ''' Page_Load does nothing, and s_eligeTabla keeps the chosen table instead of asking
    ''' f_bol_formularioHorizontal.
    ''' </summary>
    Private m_bln_propertyEstablecido As Boolean = False
    ''' <summary>
    ''' Resolves the picture URL and puts it into whichever layout is active. It also sets the
    ''' rotate buttons through s_boton_girar, although Page_Load overrides them on the first
    ''' request.
    ''' </summary>
    Public Sub s_eligeTabla()
        Dim t_str_imagen As String = ""
        ' Removes the public copies from the previous render. s_eliminarDirectorio does nothing
        ' unless a_bool_esPublica is set, so private mode never deletes anything here.
        s_eliminarDirectorio(Server.MapPath("~/images/temp/"))
        ' An unset a_str_tabla reads back as Nothing, and Nothing = "" is True in Visual Basic, so
        ' a missing table also takes the no-image branch. An unset id reads back as 0.
        If Me.a_str_tabla = "" Or Me.a_int_id = 0 Then 'Si la tabla es vacia entonces pongase imagen de no tener foto
            t_str_imagen = "../../images/informacion/noimagen.jpg"
        Else  ' cargar foto elegida y poner botones 
            ' The ver_fotos_publicas setting picks the storage: "0" reads the record's folder on
            ' disk, and any other value reads gen_archivo rows.
            Dim t_str_verFotosPublicas As String = f_str_parametroGeneral(enu_config.ver_fotos_publicas.ToString, "general", f_str_empresaActual("gen_archivo"))
            If Me.a_str_tabla = "seg_cargo" Then
                ' Cargo pictures are files named <id>_<name>.jpg. For example, id 7 and file
                ' 7_jefe.jpg make f_str_imagenConCargo return "jefe.jpg", giving the path
                ' ../../plantillas/cargos/7_jefe.jpg. If no file matches, the path ends in "7_"
                ' and the File.Exists check falls back to the no-image picture.
                Dim t_str_imagenConCargo As String = "../../plantillas/cargos/" & Me.a_int_id & "_" & f_str_imagenConCargo()
                t_str_imagen = IIf(File.Exists(Server.MapPath(t_str_imagenConCargo)), t_str_imagenConCargo, "../../images/informacion/noimagen.jpg")
            Else
                ' Stores the mode for later postbacks, because s_boton_girar and the rotate
                ' handlers branch on a_int_db = 0. Convert.ToInt64 throws on non-numeric text, so
                ' the setting must hold a number.
                a_int_db = CInt(Convert.ToInt64(t_str_verFotosPublicas))
                If t_str_verFotosPublicas = "0" Then 'Archivo 
                    t_str_imagen = f_str_fotoDesdeArchivo()
                    Call s_boton_girar(t_str_imagen)
                Else 'BD 
                    t_str_imagen = f_str_fotoDesdeBD()
                    Call s_boton_girar(t_str_imagen)
                End If
            End If
        End If
        ' Any loader may return "" (no file, no row, or a public copy whose source is missing), so
        ' this is the final fallback.
        If t_str_imagen = "" Then
            t_str_imagen = "../../images/informacion/noimagen.jpg"
        End If
        ' Without an explicit orientation the form type decides which table is shown, and only the
        ' visible layout's image receives the URL.
        If m_bln_propertyEstablecido = False Then
            If Not f_bol_formularioHorizontal() Then
                'Formulario vertical 
                Me.tblV.Visible = True
                Me.tblH.Visible = False
                Me.imgV.ImageUrl = t_str_imagen
            Else
                'Formulario horizontal 
                Me.tblH.Visible = True
                Me.tblV.Visible = False
                Me.imgH.ImageUrl = t_str_imagen
            End If
        Else
            'Significa que alguien me estableció un valor de orientación (vertical si es verdadero)
            If Me.tblV.Visible Then
                ' An orientation set earlier in this request already chose the table, so the label
                ' text is carried over to the visible side. The copy into lblH is skipped while
                ' lblV still holds the literal "Label".
                Me.imgV.ImageUrl = t_str_imagen
                Me.lblV.Text = Me.lblH.Text
            Else
                Me.imgH.ImageUrl = t_str_imagen
                If Me.lblV.Text <> "Label" Then
                    Me.lblH.Text = Me.lblV.Text
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reading returns whether the vertical table is shown. Setting it raises
    ''' m_bln_propertyEstablecido and copies the image URL and label text from the layout being
    ''' hidden into the one being shown, so values set before the switch are kept.
    ''' </summary>
    Public Property a_bln_orientacionVertical() As Boolean
        Get
            Return tblV.Visible
        End Get
        Set(value As Boolean)
            m_bln_propertyEstablecido = True
            tblV.Visible = value
            tblH.Visible = Not value
            If value = True Then
                imgV.ImageUrl = imgH.ImageUrl
                lblV.Text = lblH.Text
            Else
                imgH.ImageUrl = imgV.ImageUrl
                lblH.Text = lblV.Text
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unset reads back as False, because CType of Nothing to Boolean gives False. When True,
    ''' pictures are served as copies under images/temp, and that folder is emptied on each
    ''' s_eligeTabla call.
    ''' </summary>
    Public Property a_bool_esPublica() As Boolean
        Get
            Return CType(ViewState("a_bool_esPublica"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bool_esPublica") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes only the label of the currently visible layout. Text set before an
    ''' orientation switch is carried across by the orientation setter, and by s_eligeTabla when an
    ''' orientation was set.
    ''' </summary>
    Public Property a_str_textoHtml() As String
        Get
            If tblH.Visible Then
                Return lblH.Text
            Else
                Return lblV.Text
            End If
        End Get
        Set(value As String)
            If tblH.Visible Then
                lblH.Text = value
            Else
                lblV.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Table name that decides where the picture is looked up; seg_cargo, equ_equipo and the three
    ''' doc_documento tables get their own branches. It is kept in view state so it survives
    ''' postbacks.
    ''' </summary>
    Public Property a_str_tabla() As String
        Get
            Return CType(ViewState("a_str_tabla"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property
    ''' <summary>
    ''' Record id within a_str_tabla. A value of 0 means no record and yields the no-image picture.
    ''' </summary>
    Public Property a_int_id() As Integer
        Get
            Return CType(ViewState("a_int_id"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id") = value
        End Set
    End Property
    ''' <summary>
    ''' Storage mode taken from the ver_fotos_publicas setting: 0 means files on disk and any other
    ''' value means database rows. f_str_fotoDesdeBD resets it to 0 when the row has no binary
    ''' content.
    ''' </summary>
    Public Property a_int_db() As Integer
        Get
            Return CType(ViewState("a_int_db"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_db") = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the gen_archivo row whose picture is shown in database mode. Only f_str_fotoDesdeBD
    ''' sets it, and the rotate handlers use it to save the rotated bytes back.
    ''' </summary>
    Public Property a_int_id_img() As Integer
        Get
            Return CType(ViewState("a_int_id_img"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_img") = value
        End Set
    End Property
    ''' <summary>
    ''' Names the table whose related equipment supplied the picture when the record had no
    ''' principal row of its own. In database mode, s_boton_girar hides the rotate buttons whenever
    ''' it is non-empty.
    ''' </summary>
    Public Property a_str_fotoRecurso() As String
        Get
            Return CType(ViewState("a_str_fotoRecurso"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_fotoRecurso") = value
        End Set
    End Property

    ''' <summary>
    ''' Runs only on the first request, and only when no orientation was set in this request. On
    ''' postbacks the image URLs and button visibility come back from the controls' view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack AndAlso m_bln_propertyEstablecido = False Then
            Call s_eligeTabla()
            ' Both buttons are hidden again after s_eligeTabla, so on the first load the rules
            ' below decide visibility, not s_boton_girar.
            Me.button_imagen.Visible = False
            Me.button_imagenH.Visible = False
            Dim t_str_url As String = ""
            t_str_url = Page.Request.Url.AbsoluteUri
            Dim t_str_urlFinal() As String = Split(t_str_url, "/")
            t_str_url = t_str_urlFinal(t_str_urlFinal.Length - 1)

            Dim t_str_urlFinalGET() As String = Split(t_str_url, "?")
            If t_str_urlFinalGET.Length = 2 Then
                t_str_url = t_str_urlFinalGET(t_str_urlFinalGET.Length - 2)
            End If
            Dim r As New Random()
            Dim number As Integer = r.Next()
            Dim num As String = number.ToString()
            ' Uses whichever layout received the image; imgV is empty when the horizontal table is
            ' active.
            Dim t_str_urlVisible As String = IIf(imgV.ImageUrl = "", imgH.ImageUrl, imgV.ImageUrl)
            ' On the equipment page, rotation is offered for pictures stored in the equ_equipo or
            ' doc_documento_ot folders, but not for catalog model pictures.
            If t_str_url = "equ_equipo.aspx" Then
                If t_str_urlVisible = "../../images/informacion/noimagen.jpg" Then
                    Me.button_imagen.Visible = False
                    Me.button_imagenH.Visible = False
                Else
                    Dim t_str_urlImagen As String() = Split(t_str_urlVisible, "/")
                    ' A file-mode URL such as ../../archivos/equ_equipo/12/principal/foto.jpg
                    ' splits into seven parts, and Length - 4 is index 3, the table folder
                    ' "equ_equipo". This index needs the URL to have at least four segments.
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "equ_equipo" Then
                        Me.button_imagen.Visible = True
                        Me.button_imagenH.Visible = True
                    End If
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "doc_documento_ot" Then
                        Me.button_imagen.Visible = True
                        Me.button_imagenH.Visible = True
                    End If
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "cat_catalogo_equipo" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    End If

                End If

            End If
            ' On the work order page, an equipment picture shows only the horizontal button, while
            ' the work order's own pictures show both buttons.
            If t_str_url = "doc_documento_ot.aspx" Then
                If t_str_urlVisible = "../../images/informacion/noimagen.jpg" Then
                    Me.button_imagen.Visible = False
                    Me.button_imagenH.Visible = False
                Else
                    Dim t_str_urlImagen As String() = Split(t_str_urlVisible, "/")
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "equ_equipo" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = True
                    End If
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "doc_documento_ot" Then
                        Me.button_imagen.Visible = True
                        Me.button_imagenH.Visible = True
                    End If
                    If t_str_urlImagen(t_str_urlImagen.Length - 4) = "cat_catalogo_equipo" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    End If

                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets rotate-button visibility for a newly chosen image URL; an empty URL leaves the buttons
    ''' unchanged. In file mode the table folder inside the URL decides. In database mode, rotation
    ''' is offered on the two pages only when a_str_fotoRecurso is empty.
    ''' </summary>
    Private Sub s_boton_girar(ByVal t_str_urlImagen As String)
        If Not t_str_urlImagen = "" Then
            Dim t_str_url As String = ""
            t_str_url = Page.Request.Url.AbsoluteUri
            Dim t_str_urlFinal() As String = Split(t_str_url, "/")
            ' Extracts the page name the same way as Page_Load.
            t_str_url = t_str_urlFinal(t_str_urlFinal.Length - 1)

            Dim t_str_urlFinalGET() As String = Split(t_str_url, "?")
            If t_str_urlFinalGET.Length = 2 Then
                t_str_url = t_str_urlFinalGET(t_str_urlFinalGET.Length - 2)
            End If
            Dim r As New Random()
            Dim number As Integer = r.Next()
            Dim num As String = number.ToString()
            ' a_int_db was set by s_eligeTabla, or reset to 0 by f_str_fotoDesdeBD just before it
            ' calls here, so this branch matches the URL shape that was actually produced.
            If Me.a_int_db = 0 Then
                If t_str_url = "equ_equipo.aspx" Then
                    If t_str_urlImagen = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    Else
                        Dim t_are_urlImagen As String() = Split(t_str_urlImagen, "/")

                        t_str_urlImagen += "?a=" + num
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If

                    End If

                End If
                If t_str_url = "doc_documento_ot.aspx" Then
                    If t_str_urlImagen = "../../images/informacion/noimagen.jpg" Then
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    Else
                        Dim t_are_urlImagen As String() = Split(t_str_urlImagen, "/")
                        t_str_urlImagen += "?a=" + num
                        ' Here an equipment picture on the work order page hides both buttons.
                        ' When Page_Load runs on the first request, its later rule shows the
                        ' horizontal button instead.
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "equ_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "doc_documento_ot" Then
                            Me.button_imagen.Visible = True
                            Me.button_imagenH.Visible = True
                        End If
                        If t_are_urlImagen(t_are_urlImagen.Length - 4) = "cat_catalogo_equipo" Then
                            Me.button_imagen.Visible = False
                            Me.button_imagenH.Visible = False
                        End If

                    End If

                End If
            Else
                ' A non-empty a_str_fotoRecurso means the picture was borrowed from related
                ' equipment or its catalog model. An unset value reads back as Nothing and counts
                ' as empty.
                If t_str_url = "equ_equipo.aspx" And a_str_fotoRecurso = "" Then
                    Me.button_imagen.Visible = True
                    Me.button_imagenH.Visible = True
                Else
                    If t_str_url = "doc_documento_ot.aspx" And a_str_fotoRecurso = "" Then
                        Me.button_imagen.Visible = True
                        Me.button_imagenH.Visible = True
                    Else
                        Me.button_imagen.Visible = False
                        Me.button_imagenH.Visible = False
                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans the cargo template folder for a .jpg file whose name starts with a_int_id followed by
    ''' "_", and returns the part after the first underscore, or "" when none matches. The extension
    ''' test is case-sensitive, so .JPG files are skipped, and CDbl throws if a .jpg name does not
    ''' start with a number. Server.MapPath resolves the relative path against the current request's
    ''' folder.
    ''' </summary>
    Private Function f_str_imagenConCargo() As String
        Dim t_are_archivos As String()
        t_are_archivos = Directory.GetFiles(Server.MapPath("../../plantillas/cargos"))
        For Each t_str_archivo In t_are_archivos
            Dim t_str_arreglo As String
            Dim t_str_arregloExtension As String
            t_str_arreglo = t_str_archivo
            t_str_arregloExtension = t_str_arreglo.Split("."c)(t_str_arreglo.Split("."c).Length - 1)
            If t_str_arregloExtension = "jpg" Then
                'Aqui tengo que dividir todo en _
                t_str_arreglo = t_str_arreglo.Split("\"c)(t_str_arreglo.Split("\"c).Length - 1)
                ' For example, C:\...\cargos\7_jefe_2.jpg becomes 7_jefe_2.jpg, its prefix 7
                ' matches id 7, and "jefe_2.jpg" is returned.
                If CDbl(t_str_arreglo.Split("_"c)(0)) = a_int_id Then
                    Return t_str_arreglo.Substring(t_str_arreglo.IndexOf("_") + 1)
                End If
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Copies a physical file into ~/images/temp under p_str_archivo and returns its site URL, or
    ''' "" when the source does not exist. An existing copy with the same name is kept, not
    ''' overwritten; only the folder being emptied on each s_eligeTabla call refreshes it.
    ''' </summary>
    Private Function f_str_imagenPublica(ByVal p_str_archivo As String, ByVal p_str_servidorUbicacion As String) As String
        Dim t_str_directorioOrigen As String = p_str_servidorUbicacion
        Dim t_str_directorioDestino As String = Server.MapPath("~/images/")
        If File.Exists(t_str_directorioOrigen) Then
            If Not Directory.Exists(t_str_directorioDestino & "temp") Then
                Directory.CreateDirectory(t_str_directorioDestino & "temp")
            End If
            If Not File.Exists(t_str_directorioDestino & "temp" & "\" & p_str_archivo) Then
                File.Copy(t_str_directorioOrigen, t_str_directorioDestino & "temp" & "\" & p_str_archivo)
            End If
            Return f_str_sitioWeb() & "/" & "images" & "/" & "temp" & "/" & p_str_archivo
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Deletes every file and then the folder itself, and only in public mode. Directory.Delete
    ''' without the recursive flag throws if the folder still contains subfolders.
    ''' </summary>
    Private Sub s_eliminarDirectorio(ByVal p_str_directorio As String)
        If Directory.Exists(p_str_directorio) And a_bool_esPublica Then
            Dim are_str_archivos() As String = Directory.GetFiles(p_str_directorio)
            If are_str_archivos.Length > 0 Then
                For Each t_str_archivo As String In are_str_archivos
                    File.Delete(t_str_archivo)
                Next
            End If
            Directory.Delete(p_str_directorio)
        End If
    End Sub
    ''' <summary>
    ''' Looks up the record's principal gen_archivo row and returns a URL under archivos/temp named
    ''' &lt;id&gt;_&lt;archivo&gt;. For example, row 15 with file foto.jpg gives
    ''' &lt;site&gt;/archivos/temp/15_foto.jpg. Single quotes in the table name are doubled before
    ''' it goes into the filter string.
    ''' </summary>
    Private Function f_str_fotoDesdeBD() As String
        Dim t_str_imagen As String = ""
        Dim t_dtt_tablaCargos As DataTable = gen_archivo.f_dttgen_archivos("tabla='" & Replace(Me.a_str_tabla, "'", "''") & "' and idObjeto=" & Me.a_int_id & " and esPrincipal=1", "", "id,archivo,descripcion,archivoBinario", f_str_empresaActual("gen_archivo"))
        If t_dtt_tablaCargos.Rows.Count > 0 Then
            ' A row without binary content means the picture is on disk. The file loader is used
            ' instead, the mode switches to 0 for the rotate logic and handlers, and the buttons
            ' are set here before returning.
            If t_dtt_tablaCargos.Rows(0)("archivoBinario") IsNot DBNull.Value Then
                Dim t_obj_archivo As New gen_archivo(CInt(t_dtt_tablaCargos.Rows(0)("id")), -1)
                ' Kept so that a later rotate can write the new bytes into this row.
                a_int_id_img = t_obj_archivo.a_int_id
                t_str_imagen = f_str_sitioWeb() & "/" & "archivos" & "/" & "temp" & "/" & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo
                Call s_validarArchivosEnTemporal(t_dtt_tablaCargos)
                ' Public mode copies the physical archivos/temp file into images/temp and serves
                ' that URL instead.
                If Me.a_bool_esPublica Then
                    t_str_imagen = f_str_imagenPublica(t_obj_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo)
                End If
            Else
                t_str_imagen = f_str_fotoDesdeArchivo()
                Me.a_int_db = 0
                Call s_boton_girar(t_str_imagen)
                Return t_str_imagen
            End If
        Else
            ' When a document has no principal row of its own, it borrows its equipment's picture;
            ' an equ_equipo record goes through the equipment-then-model lookup. a_str_fotoRecurso
            ' records the borrowing table, and any other table returns "".
            If Me.a_str_tabla = "doc_documento_ot" Then
                Dim objDocumento As New doc_documento_ot(Me.a_int_id, f_int_usuarioActual())
                t_str_imagen = f_str_fotoEquipoModeloDesdeBD(objDocumento.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_ot"
            End If
            If Me.a_str_tabla = "doc_documento_solicitud" Then
                Dim objDocumentoS As New doc_documento_solicitud(Me.a_int_id, f_int_usuarioActual())
                t_str_imagen = f_str_fotoEquipoModeloDesdeBD(objDocumentoS.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_solicitud"
            End If
            If Me.a_str_tabla = "doc_documento_cotizacion" Then
                Dim objDocumentoC As New doc_documento_cotizacion(Me.a_int_id, f_int_usuarioActual())
                t_str_imagen = f_str_fotoEquipoModeloDesdeBD(objDocumentoC.a_int_id_equipo)
                Me.a_str_fotoRecurso = "doc_documento_cotizacion"
            End If
            If Me.a_str_tabla = "equ_equipo" Then
                t_str_imagen = f_str_fotoEquipoModeloDesdeBD(Me.a_int_id)
                Me.a_str_fotoRecurso = "equ_equipo"
            End If
        End If
        Return t_str_imagen
    End Function
    ''' <summary>
    ''' Returns the equipment's principal picture; if it has none, the principal picture of its
    ''' a_int_id_catalogo_equipo; otherwise "". Unlike f_str_fotoDesdeBD, it does not check
    ''' archivoBinario and does not set a_int_id_img.
    ''' </summary>
    Private Function f_str_fotoEquipoModeloDesdeBD(p_int_idEquipo As Integer) As String
        Dim t_str_imagen As String = ""
        Dim t_dtt_tablaCargos As DataTable = gen_archivo.f_dttgen_archivos("tabla='equ_equipo' and idObjeto=" & p_int_idEquipo & " and esPrincipal=1", "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))
        Dim objEquipo As New equ_equipo(p_int_idEquipo, f_int_usuarioActual())
        If t_dtt_tablaCargos.Rows.Count > 0 Then
            Dim t_obj_archivo As New gen_archivo(CInt(t_dtt_tablaCargos.Rows(0)("id")), -1)
            t_str_imagen = f_str_sitioWeb() & "/" & "archivos" & "/" & "temp" & "/" & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo
            Call s_validarArchivosEnTemporal(t_dtt_tablaCargos)
            If Me.a_bool_esPublica Then
                t_str_imagen = f_str_imagenPublica(t_obj_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo)
                'Parte pública 
            End If
        Else
            ' Falls back to the principal row of the catalog entry linked to the equipment.
            t_dtt_tablaCargos = gen_archivo.f_dttgen_archivos("tabla='cat_catalogo_equipo' and idObjeto=" & objEquipo.a_int_id_catalogo_equipo & " and esPrincipal=1", "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))
            If t_dtt_tablaCargos.Rows.Count > 0 Then
                Dim t_obj_archivo As New gen_archivo(CInt(t_dtt_tablaCargos.Rows(0)("id")), -1)
                t_str_imagen = f_str_sitioWeb() & "/" & "archivos" & "/" & "temp" & "/" & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo
                Call s_validarArchivosEnTemporal(t_dtt_tablaCargos)
                If Me.a_bool_esPublica Then
                    t_str_imagen = f_str_imagenPublica(t_obj_archivo.a_str_archivo, Server.MapPath("~/archivos/temp/") & t_obj_archivo.a_int_id.ToString() & "_" & t_obj_archivo.a_str_archivo)
                    'Parte pública 
                End If
            End If
        End If
        Return t_str_imagen
    End Function
    ''' <summary>
    ''' File-mode loader: the picture is the first file listed in
    ''' ../../archivos/&lt;tabla&gt;/&lt;id&gt;/principal/. For example, table equ_equipo and id 12
    ''' give ../../archivos/equ_equipo/12/principal/foto.jpg, the shape the rotate handlers parse
    ''' back.
    ''' </summary>
    Private Function f_str_fotoDesdeArchivo() As String
        Dim t_str_imagen As String = ""
        Dim t_str_ubicaCarpeta = "../../archivos/" & Me.a_str_tabla & "/" & Me.a_int_id & "/" & "principal" & "/"
        Dim t_dtt_archivos As DataTable = f_dtt_archivosXcarpeta(t_str_ubicaCarpeta, Nothing)
        If Not t_dtt_archivos Is Nothing Then
            If t_dtt_archivos.Rows.Count > 0 Then
                t_str_imagen = t_str_ubicaCarpeta & t_dtt_archivos.Rows(0)("archivo")
                ' Public mode copies the same file, addressed by its physical path, into
                ' images/temp.
                If Me.a_bool_esPublica Then
                    'Parte pública 
                    t_str_imagen = f_str_imagenPublica(t_dtt_archivos.Rows(0)("archivo"), Server.MapPath("~/archivos/") & Me.a_str_tabla & "\" & Me.a_int_id & "\" & "principal" & "\" & t_dtt_archivos.Rows(0)("archivo"))
                End If
            End If
        End If
        ' With no file in the folder, documents pass their related equ_equipo to f_str_fotoEquipo,
        ' and equipment passes its a_int_id_catalogo_equipo to f_str_fotoModelo. Other tables
        ' return "".
        If t_str_imagen = "" Then
            If Me.a_str_tabla = "doc_documento_ot" Then
                Dim objDocumento As New doc_documento_ot(Me.a_int_id, -1)
                t_str_imagen = f_str_fotoEquipo(New equ_equipo(objDocumento.a_int_id_equipo, -1))
            End If
            If Me.a_str_tabla = "doc_documento_solicitud" Then
                Dim objDocumentoS As New doc_documento_solicitud(Me.a_int_id, -1)
                t_str_imagen = f_str_fotoEquipo(New equ_equipo(objDocumentoS.a_int_id_equipo, -1))
            End If
            If Me.a_str_tabla = "doc_documento_cotizacion" Then
                Dim objDocumentoC As New doc_documento_cotizacion(Me.a_int_id, -1)
                t_str_imagen = f_str_fotoEquipo(New equ_equipo(objDocumentoC.a_int_id_equipo, -1))
            End If
            If Me.a_str_tabla = "equ_equipo" Then
                t_str_imagen = f_str_fotoModelo(New equ_equipo(Me.a_int_id, -1).a_int_id_catalogo_equipo)
            End If
        End If
        Return t_str_imagen
    End Function

    ''' <summary>
    ''' Rotates the vertical layout's picture by Rotate270FlipNone, a quarter turn counterclockwise,
    ''' saves it over the original file and refreshes the URL.
    ''' </summary>
    Protected Sub button_imagen_Click(sender As Object, e As ImageClickEventArgs) Handles button_imagen.Click
        Dim t_str_url As String = ""
        t_str_url = imgV.ImageUrl
        ' Drops the ?a= suffix left by an earlier rotate, so that the last segment is the bare
        ' file name.
        Dim t_str_urlFinalGET() As String = Split(t_str_url, "?")
        If t_str_urlFinalGET.Length = 2 Then
            t_str_url = t_str_urlFinalGET(0).ToString
        End If
        Dim t_str_urlImagen As String() = Split(t_str_url, "/")
        Dim NombreArchivo As String = ""
        NombreArchivo = t_str_urlImagen(t_str_urlImagen.Length - 1)
        If Me.a_int_db = 0 Then
            Dim Directorio2 As String = ""
            Dim Directorio3 As String = ""
            ' For ../../archivos/equ_equipo/12/principal/foto.jpg, Length - 3 is "12" and Length -
            ' 4 is "equ_equipo", giving ../../archivos/equ_equipo/12. The "principal" folder is
            ' added back below.
            Directorio2 = t_str_urlImagen(t_str_urlImagen.Length - 3)
            Directorio3 = t_str_urlImagen(t_str_urlImagen.Length - 4)
            Dim RelativoDirectorio As String = ""
            RelativoDirectorio = "../../archivos/" & Directorio3 & "/" & Directorio2
            Dim PhysicalDirectorio As String = ""
            PhysicalDirectorio = HttpContext.Current.Server.MapPath(RelativoDirectorio)


            ' The bytes are read into memory first so the Bitmap does not keep the file open,
            ' which lets Save overwrite the same path.
            Using ms As New MemoryStream(File.ReadAllBytes(PhysicalDirectorio & "\principal" & "\" & NombreArchivo)), img As New Bitmap(ms)
                img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                img.Save(PhysicalDirectorio & "\principal" & "\" & NombreArchivo)
            End Using
            Dim r As New Random()
            Dim number As Integer = r.Next()
            Dim num As String = number.ToString()
            ' A random query value makes the browser fetch the rotated file instead of its cached
            ' copy. The URL keeps its shape, so a second click parses it the same way.
            imgV.ImageUrl = RelativoDirectorio & "/principal/" & NombreArchivo & "?a=" + num
        Else
            Dim Directorio2 As String = ""
            ' Database-mode URLs end in archivos/temp/<id>_<archivo>, so Length - 2 is "temp" and
            ' the file is rotated inside ../../archivos/temp.
            Directorio2 = t_str_urlImagen(t_str_urlImagen.Length - 2)
            Dim RelativoDirectorio As String = ""
            RelativoDirectorio = "../../archivos/" & Directorio2
            Dim PhysicalDirectorio As String = ""
            PhysicalDirectorio = HttpContext.Current.Server.MapPath(RelativoDirectorio)
            Using ms As New MemoryStream(File.ReadAllBytes(PhysicalDirectorio & "\" & NombreArchivo)), img As New Bitmap(ms)
                img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                img.Save(PhysicalDirectorio & "\" & NombreArchivo)
            End Using
            Dim r As New Random()
            Dim number As Integer = r.Next()
            Dim num As String = number.ToString()

            imgV.ImageUrl = RelativoDirectorio & "/" & NombreArchivo & "?a=" + num
            ' The rotated bytes are also stored in the gen_archivo row kept in a_int_id_img, so
            ' the database copy matches the temp file.
            Dim objArchivo As New gen_archivo(Me.a_int_id_img, f_int_usuarioActual())
            objArchivo.a_str_archivoBinario = File.ReadAllBytes(PhysicalDirectorio & "\" & NombreArchivo)
            objArchivo.f_strActualizar(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' In database mode the rotated file is also written back to the gen_archivo record a_int_id_img.
    ''' </summary>
    Protected Sub button_imagenH_Click(sender As Object, e As ImageClickEventArgs) Handles button_imagenH.Click
        Dim t_str_url As String = ""
        ' Follows the same steps as button_imagen_Click, applied to the horizontal layout's image.
        t_str_url = imgH.ImageUrl
        Dim t_str_urlFinalGET() As String = Split(t_str_url, "?")
        If t_str_urlFinalGET.Length = 2 Then
            t_str_url = t_str_urlFinalGET(0).ToString
        End If
        Dim t_str_urlImagen As String() = Split(t_str_url, "/")
        Dim NombreArchivo As String = ""
        NombreArchivo = t_str_urlImagen(t_str_urlImagen.Length - 1)
        If Me.a_int_db = 0 Then
            Dim Directorio2 = t_str_urlImagen(t_str_urlImagen.Length - 3)
            Dim Directorio3 As String = ""
            Directorio3 = t_str_urlImagen(t_str_urlImagen.Length - 4)
            Dim RelativoDirectorio As String = ""
            RelativoDirectorio = "../../archivos/" & Directorio3 & "/" & Directorio2
            Dim PhysicalDirectorio As String = ""
            PhysicalDirectorio = HttpContext.Current.Server.MapPath(RelativoDirectorio)
            Using ms As New MemoryStream(File.ReadAllBytes(PhysicalDirectorio & "\principal" & "\" & NombreArchivo)), img As New Bitmap(ms)
                img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                img.Save(PhysicalDirectorio & "\principal" & "\" & NombreArchivo)
            End Using
            Dim r As New Random()
            Dim number As Integer = r.Next()
            Dim num As String = number.ToString()
            imgH.ImageUrl = RelativoDirectorio & "/principal/" & NombreArchivo & "?a=" + num
        Else
            ' The same temp-folder path as in the vertical handler, taken from the segment before
            ' the file name.
            Dim Directorio2 As String = t_str_urlImagen(t_str_urlImagen.Length - 2)
            Dim RelativoDirectorio As String = "../../archivos/" & Directorio2
            Dim PhysicalDirectorio As String = HttpContext.Current.Server.MapPath(RelativoDirectorio)
            Using ms As New MemoryStream(File.ReadAllBytes(PhysicalDirectorio & "\" & NombreArchivo)), img As New Bitmap(ms)
                img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                img.Save(PhysicalDirectorio & "\" & NombreArchivo)
            End Using
            Dim r As New Random()
            imgH.ImageUrl = RelativoDirectorio & "/" & NombreArchivo & "?a=" + r.Next().ToString()
            Dim objArchivo As New gen_archivo(Me.a_int_id_img, f_int_usuarioActual())
            objArchivo.a_str_archivoBinario = File.ReadAllBytes(PhysicalDirectorio & "\" & NombreArchivo)
            objArchivo.f_strActualizar(Nothing)
        End If

    End Sub
End Class
End Namespace
