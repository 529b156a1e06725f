' Builds the page header control that shows the signed-in user's name, profile, company, logo and
' photo, the session time span, and a panel comparing the installed version with the released one.
' Page_Load binds the company dropdown before filling the user data, because s_infoUsuario reads
' that dropdown's items and selection. Each photo and logo comes either from a per-record folder
' or from gen_archivo records, chosen by the general parameter logotipoClientePrincipal, where "0"
' means the folder. The remote version check is cached in Session("jsonDetalleVersion"), so the
' web API is called again only until one valid answer has been stored.
Imports AjaxControlToolkit
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports Newtonsoft.Json.Linq
Imports samm_logica.samm_notificacion
Imports System.Linq
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web


Namespace samm_controles
    Partial Class controles_general_cabecera
        Inherits System.Web.UI.UserControl

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

            ' Appending strVersion as a query string changes the script URL whenever the version
            ' changes, so browsers fetch the new cabecera.js instead of a cached copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "cabecera", "../../js/Interfaz/cabecera.js?" & New web().strVersion)
            ' Only the first GET builds the dropdown and the user labels, so postbacks do not
            ' rebind them; s_inicializarDRP has to run first because s_infoUsuario reads
            ' drpEmpresa.SelectedItem and Items.Count.
            If Not Page.IsPostBack Then

                s_inicializarDRP()
                s_infoUsuario()
            End If
            ' Runs on postbacks too, so the time span is recomputed on every request.
            s_informacionLBLTiempo()
        End Sub


        ''' <summary>
        ''' Configura el tiempo faltante para expirar sesión
        ''' </summary>
        Private Sub s_informacionLBLTiempo()
            If HttpContext.Current.User.Identity.IsAuthenticated Then
                ' The session id travels as text in the forms ticket's UserData and is converted
                ' implicitly to Integer; a non-numeric value or a non-forms identity throws here.
                Dim int_idSesion As Integer = CType(HttpContext.Current.User.Identity, System.Web.Security.FormsIdentity).Ticket.UserData
                Dim seg_sesion = New seg_sesion(int_idSesion, web.f_int_usuarioActual())
                ' Shows a span ending now and starting the number of minutes returned by
                ' f_int_diferenciaMinutos(0) earlier; for example, 25 minutes at 14:40 gives
                ' "14:15 - 14:40".
                Me.lblTiempo.Text = Format(Now.AddMinutes(0 - seg_sesion.f_int_diferenciaMinutos(0)), "HH:mm") & " - " & Format(Now, "HH:mm")
            End If
        End Sub

        ''' <summary>
        ''' Obtiene el nombre de la imagen con cargo con el id del cargo
        ''' </summary>
        Private Function f_str_imagenConCargo(ByVal a_int_idRegistro As Integer) As String

            ' Looks only at files whose last dot-separated part is exactly "jpg", in a
            ' case-sensitive comparison, and expects names of the form "<idCargo>_<name>.jpg".
            For Each File In IO.Directory.GetFiles(Server.MapPath("../../plantillas/cargos"))
                If File.Split(".")(File.Split(".").Length - 1) = "jpg" Then
                    File = File.Split("\")(File.Split("\").Length - 1)
                    ' CDbl throws if a jpg name does not start with a number before its first
                    ' underscore.
                    If CDbl(File.Split("_")(0)) = a_int_idRegistro Then
                        ' Returns everything after the first underscore, extension included;
                        ' "12_gerente.jpg" with id 12 gives "gerente.jpg", and the caller prefixes
                        ' "12_" again to rebuild the path.
                        Return File.Substring(File.IndexOf("_") + 1)
                    End If
                End If
            Next

            ' An empty result makes the caller keep whatever image imgCargo already had.
            Return ""
        End Function

        ''' <summary>
        ''' toma la información del usuario logeado
        ''' </summary>
        Public Sub s_infoUsuario()
            If HttpContext.Current.User.Identity.IsAuthenticated Then

                '' pestaña 1
                Dim usuarioTemp = New seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual())
                ' The controls ending in T mirror the first set for the second tab; only
                ' hpl_usuario gets the "--" placeholder when the name is empty.
                hpl_usuario.Text = usuarioTemp.a_str_nombre
                hpl_usuarioT.Text = usuarioTemp.a_str_nombre
                If hpl_usuario.Text = "" Then
                    hpl_usuario.Text = "--"
                End If
                hpl_usuario.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "misDatos")
                hpl_usuarioT.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "misDatos")
                hpl_usuario.NavigateUrl = "../../forms/general/cambiarclave.aspx"
                hpl_usuarioT.NavigateUrl = "../../forms/general/cambiarclave.aspx"

                lblPerfil.Text = New seg_perfil(usuarioTemp.a_int_id_perfil, 1).a_str_perfil

                'Verificar version y cargar datos del boton de version
                sub_obtenerDatosVersion()

                'pestaña 2
                lblPerfilT.Text = New seg_perfil(usuarioTemp.a_int_id_perfil, 1).a_str_perfil

                ' These defaults stand when no contact or third party is found: the id stays 0 and
                ' the company label ends up empty.
                Dim razon_ter As String = ""
                Dim int_id_tercero_ter As Integer = 0

                ' "0" selects the per-record folder lookup for the logo, and any other value
                ' selects the gen_archivo database lookup.
                Dim logotipoCliente As String = Aplicacion.f_str_parametroGeneral(enu_config.logotipoClientePrincipal.ToString(), "general", web.f_str_empresaActual("gen_archivo"))

                Dim seg_perfil As New seg_perfil(usuarioTemp.a_int_id_perfil, web.f_int_usuarioActual())
                If seg_perfil.a_bol_paraProveedor Or seg_perfil.a_bol_paraCliente Then

                    ' If the user has several active contacts, the loop leaves the last row's
                    ' id_tercero in place.
                    Dim dttContacto As DataTable = ter_contacto.f_dttter_contactos("active = 1 and id_usuario = " & usuarioTemp.a_int_id & " ", , "id,contacto,id_tercero", web.f_str_empresaActual)
                    For Each dtrContacto As DataRow In dttContacto.Rows
                        int_id_tercero_ter = dtrContacto.Item("id_tercero")
                    Next

                    ' Likewise, the name of the last matching third-party row wins.
                    Dim dttTercero As DataTable = ter_tercero.f_dttter_terceros("active = 1 and id = " & int_id_tercero_ter & " ", , , web.f_str_empresaActual)
                    For Each dtrTercero As DataRow In dttTercero.Rows
                        razon_ter = dtrTercero.Item("tercero")
                    Next

                    lbl_empresa.Text = razon_ter
                    lbl_empresaT.Text = razon_ter

                    If logotipoCliente = "0" Then
                        ' The folder lookup falls back to the default company logo when the folder
                        ' is empty, but returns "" when no folder table comes back.
                        img_cliente.Src = f_str_fotoDesdeArchivoLogo("ter_tercero", int_id_tercero_ter)
                    Else
                        img_cliente.Src = f_str_fotoDesdeBDLogo("ter_tercero", int_id_tercero_ter)
                    End If
                    img_clienteT.Src = img_cliente.Src

                Else

                    ' Internal users see the company selected in the dropdown; this relies on
                    ' s_inicializarDRP having bound and selected an item first.
                    lbl_empresa.Text = drpEmpresa.SelectedItem.Text
                    lbl_empresaT.Text = drpEmpresa.SelectedItem.Text
                    img_clienteT.Src = "~/images/interfaz/logoEmpresa.png"
                    img_cliente.Src = "~/images/interfaz/logoEmpresa.png"

                End If

                ' The CSS class tells a leaf company ("usuario") from a non-leaf one ("agencia").
                If web.f_bln_empresaActualEsHoja() Then
                    lbl_empresa.CssClass = "usuario"
                    lbl_empresaT.CssClass = "usuario"
                Else
                    lbl_empresa.CssClass = "agencia"
                    lbl_empresaT.CssClass = "agencia"
                End If

                'halla foto o imagen del cargo
                If imgCargo.Src = "../../images/personajes/no-foto.jpg" Then
                    ' The photo is searched only while imgCargo still holds the default no-photo
                    ' path: first the user's main photo, then the job-title template image,
                    ' otherwise the default stays.
                    Dim strFoto As String = f_str_imagenPrincipalUsuario(usuarioTemp.a_int_id)
                    If strFoto <> "" Then
                        imgCargo.Src = strFoto
                        imgCargoT.Src = strFoto
                    Else
                        Dim strCargo As String = f_str_imagenConCargo(usuarioTemp.a_int_id_cargo)
                        If strCargo <> "" Then
                            imgCargo.Src = "../../plantillas/cargos/" & usuarioTemp.a_int_id_cargo & "_" & strCargo
                            imgCargoT.Src = "../../plantillas/cargos/" & usuarioTemp.a_int_id_cargo & "_" & strCargo
                        End If
                    End If
                End If

                ' With a single company to choose from, the dropdown is hidden and the plain
                ' labels are shown instead, filled again from the same sources as above.
                If drpEmpresa.Items.Count = 1 Then
                    If seg_perfil.a_bol_paraProveedor Or seg_perfil.a_bol_paraCliente Then
                        lbl_empresa.Text = razon_ter
                        lbl_empresaT.Text = razon_ter
                        If logotipoCliente = "0" Then
                            img_cliente.Src = f_str_fotoDesdeArchivoLogo("ter_tercero", int_id_tercero_ter)
                        Else
                            img_cliente.Src = f_str_fotoDesdeBDLogo("ter_tercero", int_id_tercero_ter)
                        End If
                    Else
                        lbl_empresa.Text = drpEmpresa.Items(0).Text
                        lbl_empresaT.Text = drpEmpresa.Items(0).Text
                        img_cliente.Src = "~/images/interfaz/logoEmpresa.png"
                    End If
                    lbl_empresa.Visible = True
                    lbl_empresaT.Visible = True
                    drpEmpresa.Visible = False
                    drpEmpresaT.Visible = False
                End If

            End If
        End Sub

        ''' <summary>
        ''' Unlike f_str_imagenConCargo, this version resolves from the application root, skips
        ''' names without a numeric prefix, has no extension filter, and returns only the text
        ''' between the first and second underscores: "12_gerente.jpg" gives "gerente.jpg", but
        ''' "12_jefe_area.jpg" gives "jefe".
        ''' </summary>
        Public Function f_str_nombreImagen(p_int_idCargo As Integer) As String

            For Each List In IO.Directory.GetFiles(Server.MapPath("~/plantillas/cargos"))
                If IsNumeric(List.Split("\")(List.Split("\").Length - 1).Split("_")(0)) Then
                    If CDbl(List.Split("\")(List.Split("\").Length - 1).Split("_")(0)) = p_int_idCargo Then
                        Return List.Split("\")(List.Split("\").Length - 1).Split("_")(1)
                    End If
                End If
            Next

            Return ""
        End Function

        Protected Sub drpEmpresa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpEmpresa.SelectedIndexChanged
            ' The selected code and its leaf flag are stored in the session, then the redirect
            ' reloads the same URL as a fresh GET, so Page_Load rebuilds the dropdown and labels
            ' for the new company; Response.Redirect ends the current response.
            Session("samm_eid") = Me.drpEmpresa.SelectedValue
            Session("samm_nodoHoja") = Aplicacion.f_bol_esEmpresaHoja(Me.drpEmpresa.SelectedValue)
            Response.Redirect(Request.RawUrl)

        End Sub

        Private Sub s_inicializarDRP()

            Dim LST As samm_logica.Aplicacion
            LST = New samm_logica.Aplicacion

            ' Lists the companies reachable from the user's own company, showing "empresa" and
            ' using "codigo" as the value.
            Me.drpEmpresa.DataSource = LST.f_dtt_listadoEmpresas(web.f_str_empresaUsuario())
            Me.drpEmpresa.DataTextField = "empresa"
            Me.drpEmpresa.DataValueField = "codigo"

            Me.drpEmpresa.DataBind()
            ' Setting SelectedValue after DataBind to a code that is not in the list throws
            ' ArgumentOutOfRangeException.
            Me.drpEmpresa.SelectedValue = web.f_str_empresaActual()

        End Sub

        ''' <summary>
        ''' foto  principal del usuario
        ''' </summary>
        ''' <param name="p_id">id del usuario</param>
        Private Function f_str_imagenPrincipalUsuario(ByVal p_id As Integer) As String
            ' Uses the same parameter as the logos to decide between the folder lookup and the
            ' database lookup for the user's photo.
            Dim logotipoCliente As String = Aplicacion.f_str_parametroGeneral(enu_config.logotipoClientePrincipal.ToString(), "general", web.f_str_empresaActual("gen_archivo"))
            Dim strFoto As String = ""
            If logotipoCliente = "0" Then
                strFoto = f_str_fotoDesdeArchivo("seg_usuario", p_id)
            Else
                strFoto = f_str_fotoDesdeBD("seg_usuario", p_id)
            End If

            Return strFoto
        End Function

        ''' <summary>
        ''' halla la foto principal de un registro en la carpeta de archivos
        ''' </summary>
        Private Function f_str_fotoDesdeArchivo(ByVal p_str_tabla As String, ByVal p_int_id As Integer) As String
            Dim str_imagen As String = ""
            ' For seg_usuario id 7 this is "../../archivos/seg_usuario/7/principal/"; the first
            ' listed file is used, and "" is returned when there is none.
            Dim ruta As String = "../../archivos/" & p_str_tabla & "/" & p_int_id & "/principal/"

            Dim dtt_archivos As DataTable = web.f_dtt_archivosXcarpeta(ruta, Nothing)

            If dtt_archivos IsNot Nothing AndAlso dtt_archivos.Rows.Count > 0 Then
                str_imagen = ruta & dtt_archivos.Rows(0).Item("archivo")
            End If
            Return str_imagen

        End Function

        ''' <summary>
        ''' halla el logo principal de un registro en la carpeta de archivos
        ''' </summary>
        Private Function f_str_fotoDesdeArchivoLogo(ByVal p_str_tabla As String, ByVal p_int_id As Integer) As String
            Dim str_imagen As String = ""
            ' Reads the "principalLogo" subfolder instead and, unlike the photo lookup, falls back
            ' to the default logo when the folder has no files.
            Dim ruta As String = "../../archivos/" & p_str_tabla & "/" & p_int_id & "/principalLogo/"

            Dim dtt_archivos As DataTable = web.f_dtt_archivosXcarpeta(ruta, Nothing)

            If dtt_archivos IsNot Nothing Then
                If dtt_archivos.Rows.Count > 0 Then
                    str_imagen = ruta & dtt_archivos.Rows(0).Item("archivo")
                Else
                    str_imagen = "~/images/interfaz/logoEmpresa.png"
                End If
            End If
            Return str_imagen
        End Function

        ''' <summary>
        ''' halla la foto principal de un registro en la base de datos
        ''' </summary>
        Private Function f_str_fotoDesdeBD(ByVal p_str_tabla As String, ByVal p_int_id As Integer) As String
            Dim str_imagen As String = ""

            ' Main-photo records are those with esPrincipal=1 for the given table and object id,
            ' read through the company connection chosen for gen_archivo.
            Dim dtt_archivos As DataTable = gen_archivo.f_dttgen_archivos("tabla='" & p_str_tabla & "' and idObjeto=" & p_int_id & " and esPrincipal=1", "", "id,archivo,descripcion", web.f_str_empresaActual("gen_archivo"))

            If dtt_archivos.Rows.Count > 0 Then
                Dim n_gen_archivo As New gen_archivo(dtt_archivos.Rows(0).Item("id"), -1)
                ' The URL points under the site's /archivos/temp/ folder with the name "<record
                ' id>_<archivo>", using the first matching record; the found rows are then passed
                ' to s_validarArchivosEnTemporal.
                str_imagen = web.f_str_sitioWeb() & "/archivos/temp/" & n_gen_archivo.a_int_id.ToString & "_" & n_gen_archivo.a_str_archivo
                web.s_validarArchivosEnTemporal(dtt_archivos)
            End If
            Return str_imagen
        End Function

        Private Function f_str_fotoDesdeBDLogo(ByVal p_str_tabla As String, ByVal p_int_id As Integer) As String
            Dim str_imagen As String = ""

            ' The logo is selected by archivo_codigo instead of esPrincipal, and when no record
            ' matches the default company logo is returned rather than "".
            Dim dtt_archivos As DataTable = gen_archivo.f_dttgen_archivos("tabla='" & p_str_tabla & "' and idObjeto=" & p_int_id & " and archivo_codigo='ARC_CB'", "", "id,archivo,descripcion", web.f_str_empresaActual("gen_archivo"))

            If dtt_archivos.Rows.Count > 0 Then
                Dim n_gen_archivo As New gen_archivo(dtt_archivos.Rows(0).Item("id"), -1)
                str_imagen = web.f_str_sitioWeb() & "/archivos/temp/" & n_gen_archivo.a_int_id.ToString & "_" & n_gen_archivo.a_str_archivo
                web.s_validarArchivosEnTemporal(dtt_archivos)
            Else
                str_imagen = "~/images/interfaz/logoEmpresa.png"
            End If
            Return str_imagen
        End Function

        Private Sub sub_obtenerDatosVersion()
            ' The installed database version comes from the general parameter "versionbd"; it is
            ' both sent to the API and compared with the released version.
            Dim str_versionActual As String = Aplicacion.f_str_parametroGeneral("versionbd", "general", web.f_str_empresaActual())
            ' Failed or invalid answers are not cached, so later requests keep retrying the call
            ' until one succeeds.
            If Session("jsonDetalleVersion") Is Nothing Then
                Dim str_urlApi As String = CStr(New System.Configuration.AppSettingsReader().GetValue("urlApiQUAVAVAN", GetType(String)))
                ' An empty urlApiQUAVAVAN setting skips the check, leaving the session empty, so
                ' the outdated icon and the error message are shown.
                If Not str_urlApi = String.Empty Then
                    ' License text and version are joined with "|", ASCII-encoded, Base64-encoded
                    ' and URL-encoded into one path segment; for example, "abc|1.2" becomes
                    ' "YWJjfDEuMg%3d%3d".
                    Dim byt_licencia As Byte() = Encoding.ASCII.GetBytes(web.f_str_licencia(True) & "|" & str_versionActual)
                    Dim str_licencia As String = HttpContext.Current.Server.UrlEncode(Convert.ToBase64String(byt_licencia, 0, byt_licencia.Length))
                    Dim n_webServices = New WebServices()
                    ' The setting is concatenated directly with "api/...", so it must end with a
                    ' slash.
                    Dim str_jsonDetalleVersion As String = n_webServices.f_str_consumirSAMMAPI("GET", str_urlApi & "api/actualizacion/validarVersion/" & str_licencia, String.Empty, False, Nothing)
                    ' AndAlso makes the body parse only after a successful call; the answer is
                    ' cached only if it carries VersionLiberada, which s_inicializarDetalleVersion
                    ' reads without a null check.
                    If n_webServices.m_bol_exitoso AndAlso JObject.Parse(str_jsonDetalleVersion).Item("VersionLiberada") IsNot Nothing Then
                        Session("jsonDetalleVersion") = str_jsonDetalleVersion
                    End If
                End If
            End If
            ' Runs whether or not the check succeeded, so the panel is always filled from whatever
            ' the session holds.
            s_inicializarDetalleVersion(str_versionActual)
        End Sub

        Private Sub s_inicializarDetalleVersion(p_str_versionActual As String)
            If Session("jsonDetalleVersion") IsNot Nothing Then
                Dim jsonObject = JObject.Parse(CStr(Session("jsonDetalleVersion")))
                Dim str_versionLiberada = jsonObject.Item("VersionLiberada").ToString()
                ' An exact string comparison: any difference from the released version, formatting
                ' included, shows the outdated icon.
                If p_str_versionActual = str_versionLiberada Then
                    bti_detalleVersion_updated.Visible = True
                    bti_detalleVersion_outdated.Visible = False
                Else
                    bti_detalleVersion_updated.Visible = False
                    bti_detalleVersion_outdated.Visible = True
                End If
                lbl_versionLiberada.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "versionliberadadetalleversion")
                lbl_versionLiberadaValor.Text = str_versionLiberada

                lbl_verDetalleVersionCliente.Visible = True
                lbl_verDetalleVersionCliente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "verEstadoVersion")
                ' The raw JSON text of DetalleVersionCliente and the localized label object are
                ' written into the onclick as JavaScript literal arguments.
                lbl_verDetalleVersionCliente.Attributes.Add("onclick", "mostrarEstadoVersion(" & jsonObject.Item("DetalleVersionCliente").ToString() & ", " & f_job_camposDetalleVersion() & ");")

                lbl_verDetalleMejoras.Visible = True
                lbl_verDetalleMejoras.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "verMejorasDetalleVersion")
                ' The improvements list from SolicitudesAcercaQUAVAVAN is passed to mostrarMejoras
                ' in the same way.
                lbl_verDetalleMejoras.Attributes.Add("onclick", "mostrarMejoras(" & jsonObject.Item("SolicitudesAcercaQUAVAVAN").ToString() & ");")
            Else
                ' With no cached answer, the released-version fields are hidden and the error
                ' message is shown alongside the outdated icon.
                bti_detalleVersion_updated.Visible = False
                bti_detalleVersion_outdated.Visible = True
                lbl_versionLiberada.Visible = False
                lbl_versionLiberadaValor.Visible = False
                lbl_mensajeError.Visible = True
                lbl_mensajeError.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "mensajeErrorDetalleVersionDetalleVersion")
            End If
            lbl_versionActual.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "versionActualDetalleVersion")
            ' Shows the application version followed by " bd:" and the database version, for
            ' example "<strVersion> bd:<versionbd>".
            lbl_versionActualValor.Text = New web().strVersion() & " bd:" & p_str_versionActual
            lblBocadilloVers.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloDetalleVersion")
        End Sub

        Private Function f_job_camposDetalleVersion() As String
            ' The key names, including "soporteAcivo" as spelled, must match what the client
            ' function reads from this object.
            Dim job = New JObject()
            job.Add("horas", web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "horasDetalleVersion"))
            job.Add("soporteAcivo", web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "soporteActivoDetalleVersion"))
            job.Add("fechaVencimiento", web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaVencimientoDetalleVersion"))
            ' The text is returned unquoted, so it is inserted into the onclick as an object
            ' literal.
            Return job.ToString()
        End Function


    End Class
End Namespace
