' Builds a pop-up form page whose content is chosen by the "t" query-string value (and, for mail,
' by "nc"), then sets the window title from resources. Each loader either adds a user control to
' one of two panels (pnl_formulario or pnl_formNoAjax) or redirects to a report page, so it ends
' the request. The dispatch runs on every request, postbacks included, so dynamically added
' controls exist again before their events and state are processed. On the first request only, a
' client script resizes the browser window to fit the loaded content. The related-files view also
' fills the grv_docs grid and lbl_titulo from records returned by Aplicacion.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports interfaces.componentes
Imports samm_logica
Imports samm_logica.Validaciones

Namespace samm_web
Public Class forms_general_frm_nuevo
    Inherits FormularioASPX
    ''' <summary>
    ''' Runs on the page's Load event, as its Handles clause says. Tests are made in order and the
    ''' first match wins, so "nc=enviarmail" is honoured only when "t" matches none of the earlier
    ''' values. The "empresa", "rdlReporte", "gas" and "item" branches leave Title unchanged, and
    ''' any unknown or missing "t" falls through to the generic new-record form.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Request.QueryString("t") = "imp" Then
            s_cargarImpresion()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_impresion
        ElseIf Request.QueryString("t") = "imp2" Then
            s_cargarImpresionDesdeMenu()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_impresion
        ElseIf Request.QueryString("t") = "com" Then
            s_cargarImportarExportar()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_importacion
        ElseIf Request.QueryString("t") = "col" Then
            s_cargarColumnas()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_columnas
        ElseIf Request.QueryString("t") = "arc" Then
            s_cargarArchivos()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_archivos
        ElseIf Request.QueryString("t") = "exi" Then
            s_cargarExistencias()
            Title = website.Resources.res_tituloPagina.forms_cat_catalogo_bodega
        ElseIf Request.QueryString("t") = "bod" Then
            s_cargarBodegas()
            Title = website.Resources.res_tituloPagina.forms_cat_catalogo_bodega
        ElseIf Request.QueryString("t") = "opc" Then
            s_opcionesRespuesta()
            Title = website.Resources.res_tituloPagina.forms_doc_opcionRespuesta
        ElseIf Request.QueryString("t") = "pre" Then
            s_importarPrecios()
            Title = website.Resources.res_tituloPagina.forms_cat_listaPrecio
        ElseIf Request.QueryString("t") = "ayu" Then
            s_cargarAyuda()
            Title = website.Resources.res_tituloPagina.forms_gui_ayuda
        ElseIf Request.QueryString("t") = "sal" Then
            s_importarSaldosIniciales()
            Title = website.Resources.res_tituloPagina.forms_gen_bodega
        ElseIf Request.QueryString("t") = "hor" Then
            s_importarHorometros()
            Title = website.Resources.res_tituloPagina.forms_equ_equipo
        ElseIf Request.QueryString("nc") = "enviarmail" Then
            s_cargarEnviarMail()
            Title = website.Resources.res_tituloPagina.forms_general_enviarmail
        ElseIf Request.QueryString("t") = "firma" Then
            s_cargarFirma()
            Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarFirma")

        ElseIf Request.QueryString("t") = "empresa" Then
            s_cargarImagenEmpresa()

        ElseIf Request.QueryString("t") = "rdlReporte" Then
            s_cargarRdlReporte()

        ElseIf Request.QueryString("t") = "gas" Then
            s_cargargastos()

        ElseIf Request.QueryString("t") = "item" Then
            s_cargarItemDocumento()
        ElseIf Request.QueryString("t") = "cgv" Then
            s_cargarVisitas()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_importacion
        Else
            s_cargarNuevo()
            Title = website.Resources.res_tituloPagina.forms_general_formNuevo_nuevo
        End If
        ' The resize script is registered only on the first request, so postbacks do not resize
        ' the window again.
        If Not IsPostBack Then
            s_redimensionar()
        End If
    End Sub


    ''' <summary>
    ''' Both scripts wait 500 ms so the content can render before it is measured, and both rely on a
    ''' client-side g_browser object to choose between the two sizing methods. The "com" variant
    ''' sets the width to the content's scroll width plus 30 px, sets the height to the screen's
    ''' available height and moves the window to the top edge. The other variant adjusts only the
    ''' width. Each uses its own script key, so the two registrations cannot replace each other.
    ''' </summary>
    Public Sub s_redimensionar()
        'definimos cambio de tamaño de pantalla para nueva pestaña
        If Request.QueryString("t") = "com" Then
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "rszNvo_com", "window.setTimeout('rszNvo_com()', 500);function rszNvo_com(){try {if(g_browser.isNS){window.innerWidth=30+Math.max(this.document.documentElement.offsetWidth, this.document.documentElement.scrollWidth);window.innerHeight=screen.availHeight;window.screenY=0;}if(g_browser.isIE){top.window.resizeTo(30+this.document.body.scrollWidth,screen.availHeight);window.moveTo(window.screenLeft,0);} }catch (ex) {alert(ex)}}", True)
        Else
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "rszNvo", "window.setTimeout('rszNvo()', 500);function rszNvo(){try {if(g_browser.isNS){window.innerWidth=Math.max(this.document.documentElement.offsetWidth, this.document.documentElement.scrollWidth)}if(g_browser.isIE){this.document.body.offsetWidth=this.document.body.scrollWidth;} }catch (ex) {}}", True)
        End If
    End Sub

    Private Sub s_importarPrecios()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(LoadControl("~/controles/cat/pop_importarPrecios.ascx"))
    End Sub

    ''' <summary>
    ''' Loads the form control named by "nc" from ~/controles/formsN/. Two conditions must hold:
    ''' "nc" must equal its own file name, so a value with folder parts such as "../x" is refused,
    ''' and the .ascx file must exist on disk. For example, "inv_item" maps to
    ''' ~/controles/formsN/inv_item.ascx. If either condition fails, the empty-grid message is shown
    ''' instead.
    ''' </summary>
    Public Sub s_cargarNuevo()
        Dim m_str_nombreControl As String = Request.QueryString("nc")
        If m_str_nombreControl = System.IO.Path.GetFileName(m_str_nombreControl) AndAlso (System.IO.File.Exists(Server.MapPath(f_str_rutaControl("~/controles/formsN/", m_str_nombreControl)))) Then

            Dim mc_control As Control = LoadControl(f_str_rutaControl("~/controles/formsN/", m_str_nombreControl))
            Dim m_seg As New samm_logica.Seguridad
            m_seg.s_setPermisos(web.f_str_rolActual)
            ' DirectCast throws InvalidCastException if the loaded control does not inherit
            ' formularioASCX.
            Dim formulario As formularioASCX = DirectCast(mc_control, formularioASCX)
            ' A fixed ID equal to "nc" gives the control the same ID on every request, which
            ' ASP.NET needs to restore its view state and route its postback events.
            mc_control.ID = Request.QueryString("nc")
            pnl_formulario.Controls.Add(mc_control)
            ' Create and edit rights are read on every request from the role permissions loaded
            ' just above, keyed by the form name.
            formulario.a_bln_puedeCrear = m_seg.f_bln_tienePermiso(Request.QueryString("nc"), "crear")
            formulario.a_bln_puedeEditar = m_seg.f_bln_tienePermiso(Request.QueryString("nc"), "editar")


            ' The form is put into the "new" state only on the first request, so a postback keeps
            ' whatever state the form moved to afterwards.
            If Not IsPostBack Then
                formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.forms_estado_nuevo
            End If
        Else
            pnl_formulario.Controls.Add(New LiteralControl(website.Resources.res_mensajes.grillaVacia))
        End If
    End Sub

    ''' <summary>
    ''' The rental-detail loader is chosen by its form name alone, without the "compartir" check.
    ''' Every other form needs that permission to get the generic file loader; without it the
    ''' empty-grid message is shown.
    ''' </summary>
    Public Sub s_cargarImportarExportar()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        If Request.QueryString("nc") = "equ_detalleAlquiler" Then
            pnl_formNoAjax.Controls.Add(LoadControl("~/controles/alq/inc_cargueElementos.ascx"))
        ElseIf m_seg.f_bln_tienePermiso(Request.QueryString("nc"), "compartir") Then
            pnl_formNoAjax.Controls.Add(LoadControl("~/controles/general/cargueArchivos.ascx"))
        Else
            pnl_formNoAjax.Controls.Add(New LiteralControl(website.Resources.res_mensajes.grillaVacia))
        End If
    End Sub

    Public Sub s_cargarColumnas()
        pnl_formulario.Controls.Add(LoadControl("~/controles/general/editarColumnas.ascx"))
    End Sub

    ''' <summary>
    ''' Without the "imprimir" permission the user is redirected to a static page. With it, the user
    ''' goes to the report page from getIndicadorPage with key=rfi. Pipes in "qry" become
    ''' ampersands, so nc=ort_orden, qry="a=1|b=2" and id=5 give
    ''' "../../forms/rep/rep_indicador.aspx?t=ort_orden&amp;key=rfi&amp;a=1&amp;b=2&amp;id=5".
    ''' </summary>
    Public Sub s_cargarImpresion()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        If (m_seg.f_bln_tienePermiso(Request.QueryString("nc"), "imprimir")) Then

            Dim m_str_url = "../../forms/" & getIndicadorPage() & "?t=" & Request.QueryString("nc") & "&key=rfi"
            If (Request.QueryString("qry") <> "") Then
                m_str_url &= "&" & Request.QueryString("qry").Replace("|", "&")
            End If
            If (Request.QueryString("id") <> "") Then
                m_str_url &= "&id=" & Request.QueryString("id")
            End If
            If (Request.QueryString("r") <> "") Then
                m_str_url &= "&r=" & Request.QueryString("r")
            End If

            ' Response.Redirect(url) ends the current response, so nothing after it in this
            ' request runs.
            Response.Redirect(m_str_url)

        Else
            Response.Redirect("../../forms/publica/actualizacion.htm")
        End If

    End Sub

    ''' <summary>
    ''' Opens the configured report page with an empty report name and key=ri.
    ''' </summary>
    Private Sub s_cargarImpresionDesdeMenu()
        Response.Redirect("../../forms/" & getIndicadorPage() & "?t=&key=ri")
    End Sub
    Public Sub s_cargarVisitas()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(LoadControl("~/controles/cnt/pop_cargarVisitas.ascx"))
    End Sub

    ''' <summary>
    ''' Needs both "tab" and "id". M_STR_POSICION chooses the storage mode: "0" lists folder files
    ''' through archivos.ascx, and any other value uses archivosBD.ascx. Each related record is an
    ''' "@"-separated string read by position: 0 is the table, 1 the id, 2 a show flag, 3 a
    ''' description and 4 a file flag. At least five fields are needed, or the indexing fails.
    ''' </summary>
    Public Sub s_cargarArchivos()
        If Request.QueryString("tab") <> "" And Request.QueryString("id") <> "" Then
            Dim M_STR_POSICION As String = Aplicacion.f_str_parametroGeneral(enu_config.tipoCargueArchivos.ToString(), "general", web.f_str_empresaActual("gen_config")) 'obtiene si ubica los archivos en carpeta general o en carpetas separadas por tipo
            Dim M_STR_RELACIONADOS() As String = Nothing
            Dim M_STR_FILTRO_TIPO_ARCHIVO As String = "" 'cuando se llama desde un formulario, se aplica filtro de tipo de archivo

            M_STR_RELACIONADOS = Aplicacion.f_strV_propiedadesArchivos(Request.QueryString("tab"), Request.QueryString("id"), web.f_str_empresaActual)

            Dim cArchivos As website.samm_controles.controlArchivo
            ' Rebuilds the first record, which belongs to the requested object, with its show flag
            ' forced to 1 so that it always gets a file control. Only the first five fields are
            ' kept. For example, "ort_orden@12@0@OT-5@1" becomes "ort_orden@12@1@OT-5@1".
            Dim m_str_reg0 As String = M_STR_RELACIONADOS(0).Split("@"c)(0) & "@" & M_STR_RELACIONADOS(0).Split("@"c)(1) & "@" & 1 & "@" & M_STR_RELACIONADOS(0).Split("@"c)(3) & "@" & M_STR_RELACIONADOS(0).Split("@"c)(4)
            M_STR_RELACIONADOS(0) = m_str_reg0
            ' "tiar" holds comma-separated file type ids, possibly URL-encoded as %2c. For
            ' example, "3%2c7" gives "id_tipoArchivo in (3,7)". Each entry goes through CInt, so a
            ' non-numeric entry raises an exception before any filter is built.
            If Request.QueryString("tiar") <> "" Then
                M_STR_FILTRO_TIPO_ARCHIVO = "id_tipoArchivo in (" & String.Join(",", Request.QueryString("tiar").Replace("%2c", ",").Split(","c).Select(Function(x) CInt(x).ToString())) & ")"
            End If

            ' The related-documents grid is filled before the file controls are added, using the
            ' same records, storage mode and type filter.
            s_cargarRelacionados(M_STR_RELACIONADOS, M_STR_POSICION, M_STR_FILTRO_TIPO_ARCHIVO)
            Dim m_int_cont As Integer = 0
            Dim m_bln_puedeEditar As Boolean = True

            ' Only records whose show flag is 1 get a control. The counter makes IDs unique, such
            ' as "ort_orden0" and "ort_orden1", and it advances only for controls actually built.
            ' The first record is always added. A later record is added only if the edit check
            ' with False passes; the flag is reset to True afterwards, so a refusal affects that
            ' record alone. The editable flag always comes from the check with True.
            If Not M_STR_POSICION = "0" Then
                For Each M_STR_REL As String In M_STR_RELACIONADOS
                    cArchivos = LoadControl("~/controles/general/archivosBD.ascx")
                    If M_STR_REL.Split("@"c)(2) = 1 Then
                        With cArchivos
                            .ID = M_STR_REL.Split("@"c)(0) & m_int_cont
                            .a_str_tabla = M_STR_REL.Split("@"c)(0)
                            .a_int_id = CInt(M_STR_REL.Split("@"c)(1))
                            .a_bln_ocultarExaminar = Not CBool(M_STR_REL.Split("@"c)(2))
                            ' The title is the resource text for "forms_" plus the table name,
                            ' followed by the record's description.
                            .a_str_titulo = website.Resources.res_tituloPagina.ResourceManager.GetString("forms_" & M_STR_REL.Split("@"c)(0)) & ": " & M_STR_REL.Split("@"c)(3)
                            If m_int_cont > 0 Then
                                m_bln_puedeEditar = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, False, web.f_str_rolActual)
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            Else
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            End If

                        End With
                        If m_bln_puedeEditar Then pnl_formNoAjax.Controls.Add(cArchivos)
                        m_bln_puedeEditar = True
                        m_int_cont += 1
                    End If
                Next
            Else
                ' Same loop as above, using the folder-based archivos.ascx control.
                For Each M_STR_REL As String In M_STR_RELACIONADOS
                    cArchivos = LoadControl("~/controles/general/archivos.ascx")
                    If M_STR_REL.Split("@"c)(2) = 1 Then
                        With cArchivos
                            .ID = M_STR_REL.Split("@"c)(0) & m_int_cont
                            .a_str_tabla = M_STR_REL.Split("@"c)(0)
                            .a_int_id = CInt(M_STR_REL.Split("@"c)(1))
                            .a_bln_ocultarExaminar = Not CBool(M_STR_REL.Split("@"c)(2))
                            .a_str_titulo = website.Resources.res_tituloPagina.ResourceManager.GetString("forms_" & M_STR_REL.Split("@"c)(0)) & ": " & M_STR_REL.Split("@"c)(3)
                            If m_int_cont > 0 Then
                                m_bln_puedeEditar = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, False, web.f_str_rolActual)
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            Else
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            End If

                        End With
                        If m_bln_puedeEditar Then pnl_formNoAjax.Controls.Add(cArchivos)
                        m_bln_puedeEditar = True
                        m_int_cont += 1
                    End If
                Next
            End If

        Else
            pnl_formNoAjax.Controls.Add(New LiteralControl(website.Resources.res_mensajes.grillaVacia))

        End If
    End Sub

    ''' <summary>
    ''' Fills grv_docs with one row per related document that has files, linking each row back to
    ''' this page in "arc" mode. The grid stays untouched unless the role may see related files for
    ''' "tab" and "tiar". A record is read from a folder when p_str_archivosDB is "0" and from its
    ''' table otherwise, and p_str_filtro is passed through.
    ''' </summary>
    Private Sub s_cargarRelacionados(ByVal p_str_relaciones() As String, ByVal p_str_archivosDB As String, ByVal p_str_filtro As String)
        Dim m_seg As New Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        'verifica si el rol actual tiene permiso de ver Archivos relacionados
        If (m_seg.f_bol_tienePermisoVerArchivosRelacionados(Request.QueryString("tab"), Request.QueryString("tiar"), web.f_str_empresaActual)) Then

            'obtiene los archivos relacionados a la tabla
            Dim m_dat_documento As DataTable = New DataTable
            m_dat_documento.Columns.Add("documento", GetType(String))
            m_dat_documento.Columns.Add("tipo", GetType(String))
            m_dat_documento.Columns.Add("archivo_doc", GetType(String))
            m_dat_documento.Columns.Add("tipo_relacion", GetType(String))
            m_dat_documento.Columns.Add("lnk", GetType(String))

            Dim m_dat_doc As DataRow
            ' For equipment, each active contract link of the equipment adds one row per distinct
            ' contract whose contract folder holds files. The grid's first two headers are then
            ' renamed to contract labels.
            If Request.QueryString("tab") = "equ_equipo" Then
                'agrego los contratos asosciados al equipo
                'cargo los contratos del equipo
                Dim m_dt_ctxequ As DataTable = samm_datos.cnt_contratoEquipo.f_dttcnt_contratoEquipos("active=1 and id_equipo=" & CInt(Request.QueryString("id")), "", "id,id_contrato,id_equipo", "")
                If m_dt_ctxequ.Rows.Count > 0 Then
                    For Each m_dr_cxe As DataRow In m_dt_ctxequ.Rows
                        'se toma de manera distinto los contratos
                        Dim m_dt_ctxcom As DataTable = samm_datos.cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_contrato=" & m_dr_cxe("id_contrato"), "1", "distinct id_contrato,cnt_contrato_contrato as contrato, cnt_contrato_numero as numero", web.f_str_empresaActual("equ_equipo"))
                        For Each m_dr_cxc As DataRow In m_dt_ctxcom.Rows

                            Dim dt_archivos As DataTable = web.f_dtt_archivosXcarpeta("../../archivos/cnt_contrato/" & IIf(m_dr_cxe("id_contrato") > 0, "/" & m_dr_cxe("id_contrato"), ""), "")
                            If Not dt_archivos Is Nothing Then
                                If dt_archivos.Rows.Count > 0 Then
                                    m_dat_doc = m_dat_documento.NewRow
                                    Dim m_str_archivos As String = ""
                                    For Each m_dr_archivo As DataRow In dt_archivos.Rows
                                        ' File names are joined with "<br/>" so that each name
                                        ' appears on its own line in the grid cell.
                                        m_str_archivos &= m_dr_archivo("archivo").ToString & "<br/>"
                                    Next
                                    m_dat_doc("documento") = m_dr_cxc("numero")
                                    m_dat_doc("tipo") = m_dr_cxc("contrato")
                                    m_dat_doc("archivo_doc") = m_str_archivos

                                    m_dat_doc("lnk") = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=cnt_contrato&id=" & m_dr_cxe("id_contrato")
                                    m_dat_documento.Rows.Add(m_dat_doc)
                                End If
                            End If
                        Next
                    Next
                    grv_docs.Columns(0).HeaderText = "Contrato"
                    grv_docs.Columns(1).HeaderText = "Numero"
                End If


            End If


            'recorro archivos relacionados
            For Each m_str_reg As String In p_str_relaciones
                m_dat_doc = m_dat_documento.NewRow
                Dim m_str_archivos As String = ""
                Dim dt_Archivos As DataTable = Nothing
                If p_str_archivosDB = "0" Then
                    dt_Archivos = web.f_dtt_archivosXcarpeta("../../archivos/" & m_str_reg.Split("@"c)(0) & IIf(m_str_reg.Split("@"c)(1) > 0, "/" & m_str_reg.Split("@"c)(1), ""), p_str_filtro)
                Else
                    dt_Archivos = web.f_dtt_archivosXTabla(m_str_reg.Split("@"c)(0), m_str_reg.Split("@"c)(1), p_str_filtro)
                End If

                ' A row is added only when files were found and the record's file flag (field 4)
                ' is not 0. A new row object is created on every pass but is added to the table
                ' only in this branch.
                If Not dt_Archivos Is Nothing AndAlso dt_Archivos.Rows.Count > 0 AndAlso m_str_reg.Split("@"c)(4) <> 0 Then
                    For Each m_dr_archivo As DataRow In dt_Archivos.Rows
                        m_str_archivos &= m_dr_archivo("archivo").ToString & "<br/>"
                    Next
                    m_dat_doc("documento") = Miscelanea.f_str_textoLargoCompleto(m_str_reg.Split("@"c)(3), 20)
                    m_dat_doc("tipo") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" & m_str_reg.Split("@"c)(0))
                    m_dat_doc("archivo_doc") = m_str_archivos

                    m_dat_doc("lnk") = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=" & m_str_reg.Split("@"c)(0) & "&id=" & m_str_reg.Split("@"c)(1)
                    m_dat_documento.Rows.Add(m_dat_doc)
                ElseIf m_str_reg.Split("@"c)(m_str_reg.Split("@"c).Length - 1) = 0 Then
                    'se consulta la relacion del archivo:
                    Dim m_dt_doc As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id=" & m_str_reg.Split("@"c)(1), "", "", "")
                    If Not m_dt_doc Is Nothing AndAlso m_dt_doc.Rows.Count > 0 AndAlso m_str_reg.Split("@"c)(0).Contains("doc_documento_") Then
                        lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relacionadosdoc") & m_dt_doc.Rows(0).Item("prefijo").ToString() & "-" & m_dt_doc.Rows(0).Item("documento_numero").ToString()
                    Else
                        lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relacionadosnodoc")
                    End If
                End If

            Next


            ' When the current id belongs to a document of type 4, a row is added for every other
            ' quotation that shares its prefix and number. Each row shows the version, for example
            ' "COT-45(2)", and has no file list.
            If Request.QueryString("id") <> "" Then
                'inserto los documentos de mismo prefijo y numero para poder visualizar las versiones
                Dim m_doc_docactual As New samm_datos.doc_documento(CInt(Request.QueryString("id")), -1)
                If (m_doc_docactual.a_int_id_tipodocumento = 4) Then
                    Dim dt_cotXno As DataTable = samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("doc_documento_cotizacion_prefijo ='" & m_doc_docactual.a_str_prefijo & "' and doc_documento_cotizacion_documento_numero= " & m_doc_docactual.a_int_documento_numero & " and id !=" & m_doc_docactual.a_int_id, "", "", web.f_str_empresaActual)
                    If (dt_cotXno.Rows.Count > 0) Then
                        For Each m_dr_Xno As DataRow In dt_cotXno.Rows
                            Dim m_doc_actual As New samm_datos.doc_documento(CInt(m_dr_Xno("id")), -1)
                            If (m_doc_actual.a_int_id_tipodocumento = 4) Then
                                m_dat_doc = m_dat_documento.NewRow
                                Dim m_doc_actualXno As New samm_datos.doc_documento_cotizacion(CInt(m_dr_Xno("id")), -1)
                                m_dat_doc("documento") = m_doc_actual.a_str_prefijo & "-" & m_doc_actual.a_int_documento_numero & "(" & m_doc_actualXno.a_int_version & ")"
                                m_dat_doc("tipo") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_cotizacion")
                                m_dat_doc("archivo_doc") = ""
                                m_dat_doc("lnk") = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=doc_documento_cotizacion&id=" & m_doc_actualXno.a_int_id
                                m_dat_documento.Rows.Add(m_dat_doc)
                            End If
                        Next
                    End If
                End If

            End If


            ' The grid is bound and shown only inside the permission branch, so without permission
            ' it keeps its markup state.
            grv_docs.DataSource = m_dat_documento
            grv_docs.DataBind()
            grv_docs.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' This loader and the two after it load the control named by "nc" from a fixed folder and bind
    ''' it to an integer taken from "id", "idd" or "p" respectively. CInt throws when that value is
    ''' missing or not numeric.
    ''' </summary>
    Private Sub s_cargarExistencias()
        Dim cControl As Control = LoadControl(f_str_rutaControl("~/controles/cat/", Request.QueryString("nc")))
        Me.pnl_formulario.Controls.Add(cControl)
        DirectCast(cControl, website.samm_componentes.Componente).s_enlazar(CInt(Request.QueryString("id")))
    End Sub

    Private Sub s_cargarBodegas()
        Dim cControl As Control = LoadControl(f_str_rutaControl("~/controles/doc/", Request.QueryString("nc")))
        Me.pnl_formulario.Controls.Add(cControl)
        DirectCast(cControl, website.samm_componentes.Componente).s_enlazar(CInt(Request.QueryString("idd")))
    End Sub

    Private Sub s_opcionesRespuesta()
        Dim cControl As Control = LoadControl(f_str_rutaControl("~/controles/doc/", Request.QueryString("nc")))
        Me.pnl_formulario.Controls.Add(cControl)
        DirectCast(cControl, website.samm_componentes.Componente).s_enlazar(CInt(Request.QueryString("p")))
    End Sub

    Private Sub s_cargarAyuda()
        Dim control As Control = LoadControl("~/controles/gui/pop_cargarAyuda.ascx")
        pnl_formNoAjax.Controls.Add(control)
        DirectCast(control, website.samm_componentes.Componente).s_enlazar(CInt(Request.QueryString("id")))

    End Sub

    ''' <summary>
    ''' Adds the opening-balance import control to pnl_formNoAjax after loading the current role's
    ''' permissions.
    ''' </summary>
    Private Sub s_importarSaldosIniciales()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(LoadControl("~/controles/cat/pop_importarSaldosIni.ascx"))
    End Sub
    ''' <summary>
    ''' The mail control is bound with 0 because it is not tied to any record id.
    ''' </summary>
    Private Sub s_cargarEnviarMail()
        Dim cControl As Control = LoadControl("~/controles/general/enviarmail.ascx")
        Me.pnl_formulario.Controls.Add(cControl)
        DirectCast(cControl, website.samm_componentes.Componente).s_enlazar(0)
    End Sub

    ''' <summary>
    ''' Unlike the print loader, this one always redirects to ort/rep_indicador.aspx rather than the
    ''' configured report page. It uses key=f with the expanded "qry" when "qry" is given, and
    ''' key=rfi with "id" otherwise. "&amp;firma=codigo" is appended when the current user signs
    ''' with an access code.
    ''' </summary>
    Private Sub s_cargarFirma()
        Dim m_str_firma As String = ""
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        If (f_bol_usuarioTerceroClave(web.f_int_usuarioActual) <> 0) Then
            m_str_firma = "&firma=codigo"
        End If
        If (Request.QueryString("qry") <> "") Then
            Response.Redirect("../../forms/ort/rep_indicador.aspx?t=" & Request.QueryString("nc") & "&key=f&" & Request.QueryString("qry").Replace("|", "&") & m_str_firma)
        Else
            Response.Redirect("../../forms/ort/rep_indicador.aspx?t=" & Request.QueryString("nc") & "&key=rfi&id=" & Request.QueryString("id") & m_str_firma)
        End If
    End Sub

    ''' <summary>
    ''' The Boolean result is returned as an Integer, and VB converts True to -1. The caller's
    ''' "&lt;&gt; 0" test therefore holds exactly when an active contact with a non-empty access
    ''' code is linked to the user.
    ''' </summary>
    Private Function f_bol_usuarioTerceroClave(p_int_idusuario As Integer) As Integer
        'verifica si el usuario esta configurado para firmar los documentos con contraseña
        Dim m_dt_terceros As DataTable = samm_datos.ter_contacto.f_dttter_contactos(" codigoacceso<>'' and active=1 and id_usuario=" & p_int_idusuario, "", "", web.f_str_empresaActual)
        Dim m_bol_tercerousuarioconclave As Boolean = False
        If (Not m_dt_terceros Is Nothing AndAlso m_dt_terceros.Rows.Count > 0) Then
            m_bol_tercerousuarioconclave = True
        End If
        Return m_bol_tercerousuarioconclave
    End Function

    ''' <summary>
    ''' Adds the hour-meter import control to pnl_formNoAjax after loading the current role's
    ''' permissions.
    ''' </summary>
    Private Sub s_importarHorometros()
        Dim m_seg As New samm_logica.Seguridad
        m_seg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(LoadControl("~/controles/equ/pop_importarHorometro.ascx"))
    End Sub

    Private Sub s_cargarImagenEmpresa()
        pnl_formNoAjax.Controls.Add(LoadControl("~/controles/gen/pop_logoEmpresa.ascx"))
    End Sub

    Private Sub s_cargarRdlReporte()
        Dim cControl As Control = LoadControl("~/controles/rep/pop_rdlReporte.ascx")
        Me.pnl_formNoAjax.Controls.Add(cControl)
        DirectCast(cControl, website.samm_componentes.Componente).s_enlazar(CInt(Request.QueryString("id")))
    End Sub
    ''' <summary>
    ''' This loader and the next add their control without binding it to any id.
    ''' </summary>
    Private Sub s_cargargastos()
        Dim cControl As Control = LoadControl("~/controles/gas/inc_cargarDetalleGastos.ascx")
        Me.pnl_formNoAjax.Controls.Add(cControl)
    End Sub

    Private Sub s_cargarItemDocumento()
        Dim cControl As Control = LoadControl("~/controles/doc/inc_cargarItemDocumento.ascx")
        Me.pnl_formNoAjax.Controls.Add(cControl)
    End Sub
    ''' <summary>
    ''' Path.GetFileName drops any folder parts of the name, so the control always comes from
    ''' p_str_carpeta. For example, "../../x" with "~/controles/cat/" gives
    ''' "~/controles/cat/x.ascx".
    ''' </summary>
    Private Function f_str_rutaControl(ByVal p_str_carpeta As String, ByVal p_str_nombre As String) As String
        'el control siempre se toma de la carpeta indicada
        Return p_str_carpeta & System.IO.Path.GetFileName(p_str_nombre) & ".ascx"
    End Function

    ''' <summary>
    ''' The returned path is relative to "../../forms/". The "reportePredeterminado" app setting
    ''' overrides the default, and a missing or empty setting gives "rep/rep_indicador.aspx".
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim m_str_reporte As String = System.Configuration.ConfigurationManager.AppSettings("reportePredeterminado")
        If (String.IsNullOrEmpty(m_str_reporte)) Then
            m_str_reporte = "rep/rep_indicador.aspx"
        End If
        Return m_str_reporte
    End Function
End Class
End Namespace
