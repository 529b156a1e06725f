' Runs the purchase-order document page: a grid of orders, a set of tabbed section controls, a
' toolbar and a popup. Page_PreInit picks the horizontal or vertical master page, and Page_Init
' builds one MultiView view per configured section, including the main form control. Page_Load
' then applies permissions to the buttons and, on a first request, applies the URL parameters and
' binds the grid. Selecting a row stores its id in ViewState, and s_mostrarTab, the info panel,
' the toolbar and the print and sign scripts all read that id. s_estadoInicial returns the page to
' the no-selection state after search, new, duplicate, sort, paging and delete.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
    Public Class frm_doc_documento_ordenCompra
        Inherits FormularioDocumento

        ''' <summary>
        ''' Built in s_crearViews on every request and added to cph_general in
        ''' s_inicializarControles. Each view's ID is "svw_" plus the name of the control it holds,
        ''' and s_mostrarTab and imbNuevo_Click look views up by that ID.
        ''' </summary>
        Dim m_mvw As MultiView
        ''' <summary>
        ''' The main form control whose nombreControl equals m_str_tabla. s_crearViews assigns it,
        ''' and later code reads its state, filter and selected id.
        ''' </summary>
        Dim m_obj_formulario As formularioASCX
        ''' <summary>
        ''' The page file name without ".aspx". It also names the main section view, the main form
        ''' control and the permission keys.
        ''' </summary>
        Dim m_str_tabla As String
        Dim m_bln_puedeEliminar As Boolean

        ''' <summary>
        ''' Kept in ViewState so it survives postbacks. It holds the last filter from an
        ''' "ActualizaGrilla" command, which s_enlazarGrilla joins to an advanced filter when that
        ''' filter's third field is True.
        ''' </summary>
        Public Property t_str_filtroFormulario() As String
            Get
                Return ViewState("t_str_filtroFormulario")
            End Get
            Set(ByVal value As String)
                ViewState("t_str_filtroFormulario") = value
            End Set
        End Property

        ''' <summary>
        ''' Kept in ViewState; 0 means no record is selected. The setter and getter rely on
        ''' late-bound conversion between Integer and the stored Object.
        ''' </summary>
        Public Property a_int_idRegistroSeleccionado() As Integer
            Get
                Return ViewState("a_int_idRegistroSeleccionado")
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistroSeleccionado") = value
            End Set
        End Property

        Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
            If Not IsPostBack Then
                ' The version string is appended as a query value, so browsers fetch the scripts
                ' again when it changes. The scripts are registered only on the first request.
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" + samm_logica.Aplicacion.f_str_version)
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" + samm_logica.Aplicacion.f_str_version)
            End If
            ' Takes the last path segment and cuts it at ".aspx". For example, a path ending in
            ' "/doc/doc_documento_ordenCompra.aspx" gives "doc_documento_ordenCompra". This must
            ' run before s_inicializarControles, because the views and controls are named from it.
            m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
            ' Dynamic views and controls are recreated here on every request, postbacks included,
            ' so that ASP.NET can restore their view state and route their events.
            s_inicializarControles()
            popup = popupInterno
        End Sub

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Runs on every request, because permissions and client scripts are set on the buttons
            ' each time rather than kept in view state.
            s_inicializarBotones()
            If Not IsPostBack Then
                s_parametrosURL()
                s_enlazarGrilla(sender, Nothing)
                ' s_parametrosURL has already set the grid filter to "id=N", plus any registered
                ' qry filter. This count shows whether the requested record is visible under that
                ' filter for the current company.
                If Request.QueryString("id") <> "" AndAlso CInt(capadatos.samm_datos.doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(griPrincipal.a_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.ordenCompra")).Rows(0)("cuenta")) > 0 Then
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
                ElseIf Request.QueryString("id") <> "" Then
                    a_int_idRegistroSeleccionado = 0
                    m_obj_documento = Nothing
                    s_estadoInicial()
                    s_llenarInformacion()
                End If
            End If
        End Sub

        Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
            s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
            ' The button works in two steps. While the form is in the parcial (search) state, a
            ' click resets the page and binds the grid with the form's filter. Otherwise the click
            ' only switches the form into the search state and clears the selection.
            If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.parcial Then
                s_estadoInicial()
                s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", CStr(m_obj_formulario.f_str_obtenerFiltro)))
                m_obj_formulario.Focus()
            Else
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.parcial
                a_int_idRegistroSeleccionado = 0
                s_llenarInformacion()
                s_estadoInicial()
            End If
        End Sub

        Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
            ' The main view is activated before the form is touched, so the new record is always
            ' entered on the main section, whatever tab was open.
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" + m_str_tabla))
            CType(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
            a_int_idRegistroSeleccionado = 0
            s_estadoInicial()
            m_obj_formulario.Focus()
            ' The creation state is set after s_estadoInicial. On a first request (for example,
            ' nuevo=1 in s_parametrosURL), that method puts the form back into parcial, which
            ' would undo an earlier assignment.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creacion
            s_llenarInformacion()
        End Sub

        Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
            popupInterno.a_str_titulo = Resources.res_controles.eliminar
            popupInterno.a_str_control = ""
            popupInterno.a_bol_mostrarSAMM = True
            ' The popup gets a pipe-separated parameter: action, confirmation text, table and id.
            ' popup_aceptar deletes when it receives the aceptarConfirmar command with the
            ' argument eliminar.
            popupInterno.a_str_parametro = CStr("eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + CStr(a_int_idRegistroSeleccionado))
            popupInterno.a_bol_visible = True
            ' The popup lives in the master's upp_barra panel, so that panel is refreshed for the
            ' popup to appear on a partial postback.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
            Dim lc_disp As HttpCookie
            ' Writes the opposite of the current layout. "1" makes Page_PreInit choose the
            ' vertical master, and "0" chooses the horizontal one.
            If f_bol_formularioHorizontal() Then
                lc_disp = New HttpCookie("samm_disposicionPantalla", "1")
            Else
                lc_disp = New HttpCookie("samm_disposicionPantalla", "0")
            End If
            lc_disp.Expires = DateTime.Now.AddYears(100)
            Response.Cookies.Add(lc_disp)
            ' The redirect starts a new request, so Page_PreInit runs again and can apply the
            ' other master page. A master page can only be changed during PreInit.
            Response.Redirect(Request.RawUrl)
        End Sub

        Protected Sub Page_LoadComplete1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
            ' Association links post back with their own IDs, and no server event is wired to them
            ' here. Their source control ID (__EVENTTARGET) and argument (__EVENTARGUMENT) are
            ' read once loading has finished.
            If Page.IsPostBack Then
                'Obtenemos el parametro que desencadeno el evento para este IsPostback
                If Page.Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                    s_asociar(Page.Request.Params(postEventArgumentID).ToString())
                End If
                ' "lkb_desasociar" does not contain "lkb_asociar", so at most one of the two
                ' branches runs for a given source.
                If Page.Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                    s_desasociar(Page.Request.Params(postEventArgumentID).ToString())
                End If
            End If
        End Sub

        Public Sub s_desasociar(ByVal p_str_argumento As String)
            ' The first pipe field of the argument is the id of the linked document. Setting its
            ' a_int_id_documento to 0 and saving removes the link. The current record is then
            ' selected again so the panels show the change.
            Dim lc_docPublico As New capadatos.samm_datos.doc_documento(CInt(p_str_argumento.Split("|")(0)), f_int_usuarioActual)
            lc_docPublico.a_int_id_documento = 0
            lc_docPublico.f_strActualizar(Nothing)
            s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
        End Sub

        Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
            ' An empty preference, or "1", gives the vertical layout; any other value gives the
            ' horizontal one. s_crearViews uses the same test to choose between formsH and formsV.
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        End Sub

        Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
            ' Handles tab command events by passing the command argument, a control name, to the
            ' string overload.
            s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
        End Sub

        Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
            ' The command argument is the record id. It is converted implicitly to the Integer
            ' property.
            a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
            ' On a first request with nc=1, the comments tab opens when the tab strip has its
            ' link. Otherwise the current view is shown again for the new record.
            If Not IsPostBack And Request.QueryString("nc") = "1" And Not Tabs.FindControl("lnk_inc_comentarios") Is Nothing Then
                s_mostrarTab("inc_comentarios")
            Else
                ' Strips the four-character "svw_" prefix from the active view's ID. For example,
                ' "svw_inc_comentarios" becomes "inc_comentarios".
                s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
            End If
            s_llenarInformacion()
            m_obj_formulario.Focus()
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
            If m_bln_puedeEliminar Then
                imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(CStr(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
            Else
                imbEliminar.Enabled = False
            End If
            ' Locks the main form according to the document's state. This runs after the tab has
            ' been bound, so the binding does not override the lock.
            s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
            barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
            ' The toolbar receives a pipe-separated list of link parameters: the general document
            ' parameters, then itemDocumento, archivos and atributosDocumento entries, each
            ' carrying the selected id.
            barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), False) + "|itemDocumento,d=" + CStr(a_int_idRegistroSeleccionado) + "|archivos,t=arc&tab=" + m_str_tabla + "&id=" + CStr(a_int_idRegistroSeleccionado) + "|atributosDocumento,id_documento=" + CStr(a_int_idRegistroSeleccionado)

            barraHerramientas.a_bln_inhabilitarTodos = False
            barraHerramientas.s_enlazar(True)

            ' When a report exists for the document and the usar_ImpresionPDF preference is "1",
            ' printing opens the PDF export directly in a new window. Every other case, including
            ' an empty preference or no report, opens the print preview popup.
            Dim l_int_idReporte As Integer = samm_logica.Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, f_int_usuarioActual(), f_str_empresaActual())
            If l_int_idReporte > 0 Then
                If f_str_leerPreferencia(enu_preferencias.usar_ImpresionPDF.ToString) <> "" Then
                    'Verifica si el usuario quiere imprimir directamente PDF o mostrar vista previa 
                    If f_str_leerPreferencia(enu_preferencias.usar_ImpresionPDF.ToString) = "1" Then
                        imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" + CStr(l_int_idReporte) + "&acep=1&t=doc_documento_salida&key=rfi&id=" + CStr(a_int_idRegistroSeleccionado) + "&exportPDF=1','_blank')"
                    Else
                        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + CStr(a_int_idRegistroSeleccionado) + "');return false;"
                    End If
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + CStr(a_int_idRegistroSeleccionado) + "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + CStr(a_int_idRegistroSeleccionado) + "');return false;"
            End If
            ' The sign action uses the report found from the "formatos/ordenCompra" definition for
            ' the current company. The link and the image button get the same script, and only
            ' while the image button is enabled.
            Dim lc_int_idReporteRP = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/ordenCompra", f_str_empresaActual("rep_reporte"))
            If Me.barraHerramientas.FindControl("imb_firmar") IsNot Nothing Then
                If CType(Me.barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).Enabled = True Then
                    CType(Me.barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_ordenCompra','firma',null,null,'&qry=r=" + CStr(lc_int_idReporteRP) + "|id=" + CStr(a_int_idRegistroSeleccionado) + "|acep=1');return false;"
                    CType(Me.barraHerramientas.FindControl("imb_firmar"), controles.BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('doc_documento_ordenCompra','firma',null,null,'&qry=r=" + CStr(lc_int_idReporteRP) + "|id=" + CStr(a_int_idRegistroSeleccionado) + "|acep=1');return false;"
                End If
            End If

            ' Both master update panels are refreshed so the buttons and the toolbar show the new
            ' selection on a partial postback.
            CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        End Sub

        Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
            ' Sorting changes which row sits at each index, so the selection and the tabs are
            ' reset.
            s_estadoInicial()
        End Sub

        Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
            ' Paging has the same effect on row positions, so the page is returned to the
            ' no-selection state.
            s_estadoInicial()
        End Sub

        Public Sub s_inicializarBotones()

            ' Permissions are loaded for the current role and checked per action against
            ' m_str_tabla as the key.
            Dim lc_seguridad As New samm_logica.Seguridad()
            lc_seguridad.s_setPermisos(f_str_rolActual())
            m_bln_puedeEliminar = False

            'Se asignan los permisos de acciones relacionadas con la grilla
            imbImprimir.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
            imbExportar.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
            imbBuscar.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
            m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
            ' The default print script opens the print popup without an id. It is set only on a
            ' first request; selecting a record replaces it with a script that carries the id.
            If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"

            'Se verifica si la empresa actual es HOJA
            If f_bln_empresaActualEsHoja() Then
                imbNuevo.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.ordenCompra") Then
                imbNuevo.Enabled = CBool(False)
            Else
                imbNuevo.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If

            ' Without a src parameter, the document flow must also allow creating this document
            ' type. It is checked with a document object built from id -1.
            If imbNuevo.Enabled And Request.QueryString("src") = "" Then
                imbNuevo.Enabled = samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(-1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujoDocumento"))
            End If

            ' The main form receives the final create, search and edit rights so its own buttons
            ' match the page.
            m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
            imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

            m_obj_formulario.a_bln_puedeEditar = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")
            If f_bol_formularioHorizontal() Then
                imbGirar.ImageUrl = "~/images/botones/girarV.gif"
            Else
                imbGirar.ImageUrl = "~/images/botones/girarH.gif"
            End If
            imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
            imbDuplicar.Enabled = lc_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
            ' The help page receives the page's file name, with any query string removed.
            imbAyuda.OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"
            imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"

            ' Registers the client function that lnk_nuevoDoc relies on, on every request.
            s_scriptPostBackNuevoDoc()
        End Sub

        Public Sub s_inicializarControles()
            ' The views must exist before s_llenarInformacion and before m_mvw is added to the
            ' content area. The main form referenced by later calls is created here.
            s_crearViews()
            s_llenarInformacion()
            Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
            Tabs.s_enlazar()
            barraHerramientas.s_enlazar(False)
            ' The reset runs only on the first request. On postbacks, the selection and form state
            ' come back from view state.
            If Not IsPostBack Then
                s_estadoInicial()
            End If
        End Sub

        Public Sub s_llenarInformacion()
            ' The info panel is given plain HTML rendered from the table built by
            ' f_tbl_Informacion, plus the table name and selected id so it can choose its own
            ' layout.
            infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion, False)
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End Sub

        Public Function f_tbl_Informacion() As Table
            Dim ltbl As New Table
            Dim ltr As New TableRow
            Dim ltc As New TableCell
            'Cargamos el bojeto documento
            If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            ElseIf m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If

            ' Details render only for a document with a positive id. Otherwise a single 100px-high
            ' empty cell keeps the panel's height.
            If m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id > 0 Then
                With m_obj_documento
                    ltbl.Controls.Add(f_tr_estadoDocumento(m_obj_documento))
                    Dim l_lbl_campo As New Label
                    Dim l_lbl_etiqueta As New Label

                    l_lbl_campo.CssClass = "lbl_textoInformacion"
                    l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                    l_lbl_etiqueta.Text = Resources.res_metadata.doc_documento_documento + ": "
                    l_lbl_campo.Text = .a_str_documento

                    ' Display order: document number, the document label, the exchange-rate block,
                    ' the document text, the document links, then attributes. The state row sits
                    ' above them in its own row.
                    ltc.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                    ltc.Controls.Add(New LiteralControl("<br/>"))
                    ltc.Controls.Add(l_lbl_etiqueta)
                    ltc.Controls.Add(New LiteralControl("<br/>"))
                    ltc.Controls.Add(New LiteralControl("<br/>"))

                    ltc.Controls.Add(f_lbl_trm(a_int_idRegistroSeleccionado, f_int_usuarioActual))

                    ltc.Controls.Add(New LiteralControl("<br/>"))
                    ltc.Controls.Add(l_lbl_campo)
                    ltc.Controls.Add(New LiteralControl("<br/>"))
                    ltc.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado))
                    ltc.Controls.Add(New LiteralControl("<br/>"))
                    s_agregarInfoAtributo(ltc, m_obj_documento)
                End With
            Else
                ltc.Style.Item("height") = "100px"
            End If
            ltr.Controls.Add(ltc)
            ltbl.Controls.Add(ltr)
            Return ltbl
        End Function

        Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_documento As capadatos.samm_datos.doc_documento)
            Dim ldt_queryquery As DataTable = New DataTable()
            Dim lbl_etiqueta, lbl_documento As Label

            If ldt_queryquery.Rows.Count > 0 Then
                p_td.Controls.Add(New LiteralControl("<br/>"))
                ' Etiquteta de Atributo-Opcion
                lbl_etiqueta = New Label()
                lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                lbl_etiqueta.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo + ": "
                p_td.Controls.Add(lbl_etiqueta)
                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
            For Each ldr_query As DataRow In ldt_queryquery.Rows
                If ldr_query("documentoAtributo").GetType().ToString() <> "System.DBNull" Or ldr_query("id_opcionAtributo").GetType().ToString() <> "System.DBNull" Then
                    ' Etiquteta de Atributo
                    lbl_etiqueta = New Label()
                    lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                    lbl_etiqueta.Text = ldr_query("cat_atributo_atributo") & ": "
                    p_td.Controls.Add(lbl_etiqueta)
                    lbl_documento = New Label()
                    lbl_documento.CssClass = "lbl_textoInformacion"
                    If CInt(ldr_query("id_opcionAtributo")) > 0 Then
                        lbl_documento.Text = New capadatos.samm_datos.equ_opcionAtributo(CInt(ldr_query("id_opcionAtributo")), f_int_usuarioActual()).a_str_opcionAtributo
                    Else
                        lbl_documento.Text = ldr_query("documentoAtributo")
                    End If
                    p_td.Controls.Add(lbl_documento)
                    p_td.Controls.Add(New LiteralControl("<br/>"))
                End If
            Next
        End Sub

        Public Function f_lbl_trm(ByVal p_int_id As Integer, ByVal id_usuario As Integer) As Table
            Dim ltbl As New Table
            Dim ltr As New TableRow
            Dim ltc As New TableCell
            ' Reads only the trm column of the document with this id. The id is written into the
            ' filter text as a number.
            Dim ldt_documento As DataTable = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id = " & p_int_id, "trm", "trm", "")

            ' With no matching row the table still has one row, but the row has no cells, so
            ' nothing is shown.
            If ldt_documento.Rows.Count <> 0 Then
                ltc.Controls.Add(New LiteralControl("<span class='lbl_etiquetaInformacion'>"))
                ltc.Controls.Add(New LiteralControl(Resources.res_metadata.doc_documento_trm & ": "))
                ltc.Controls.Add(New LiteralControl("</span>"))
                ltc.Controls.Add(New LiteralControl("</br>"))
                ltc.Controls.Add(New LiteralControl("<span class='lbl_docResaltado'>"))
                ' The exchange rate is shown as the raw value of the trm column.
                ltc.Controls.Add(New LiteralControl(ldt_documento.Rows(0)("trm")))
                ltc.Controls.Add(New LiteralControl("</span>"))
                ltc.Controls.Add(New LiteralControl("</br>"))

                ltr.Controls.Add(ltc)
            End If
            ltbl.Controls.Add(ltr)
            Return ltbl
        End Function

        Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
            Dim lc_ctrl As Object
            ' Only the comments tab is remapped. When the documentos/UsarHilosConversacion setting
            ' contains "False", the older inc_comentariosAnt control is shown instead. Rows(0)
            ' requires that setting row to exist for the current company.
            If m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then ' no se evaluan tablas adicionales, sino se evalue si son los comentarios
                Dim ldt_genConfig As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual)
                Dim lstr_usarHilos = ldt_genConfig.Rows(0)("valor").ToString()
                If lstr_usarHilos <> "" And lstr_usarHilos.Contains("False") Then
                    p_str_nombreControl = "inc_comentariosAnt"
                End If
            End If
            ' Activates the view named "svw_" plus the control name, then finds the control of the
            ' same name inside it. These are the IDs given in s_crearViews.
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
            lc_ctrl = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
            Try
                If m_str_tabla <> p_str_nombreControl Then
                    ' Secondary section controls are called by reflection. They must expose
                    ' s_establecerBloqueo(Boolean) and s_enlazar(Integer), and are locked whenever
                    ' the document cannot be edited.
                    lc_ctrl.GetType.GetMethod("s_establecerBloqueo").Invoke(lc_ctrl, New Object() {Not (samm_logica.Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado))})
                End If
                ' Every section, the main form included, is bound to the selected id. An id of 0
                ' binds it empty.
                lc_ctrl.GetType.GetMethod("s_enlazar").Invoke(lc_ctrl, New Object() {a_int_idRegistroSeleccionado})
                If IsPostBack And a_int_idRegistroSeleccionado > 0 Then
                    s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
                End If
            Catch ex As Exception

                ' Reflection wraps exceptions in TargetInvocationException, so the inner exception
                ' is unwrapped to keep the real message and cause.
                Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))

            End Try
        End Sub

        Public Sub s_crearViews()
            Dim ldt_form, ldt_funcionalidades As DataTable
            Dim lvw_secVistas As View
            Dim lstr_nombreControl As String
            Dim lctl_formulariosASCX As Control
            Dim ltbl_contenedorCTL As System.Web.UI.WebControls.Table
            Dim ltbl_fila As System.Web.UI.WebControls.TableRow
            Dim ltbl_celda As System.Web.UI.WebControls.TableCell
            Dim lintcta As Integer = 0
            Dim limg_esquina As Image

            ' Finds the form entry of type Formularios whose nombreControl equals m_str_tabla.
            ' When none matches, no MultiView is built.
            ldt_funcionalidades = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(TipoFuncionalidad.Formularios) & " and nombreControl='" & m_str_tabla & "'", "", "", "")

            If ldt_funcionalidades.Rows.Count > 0 Then

                'Consultamos las secciones que tanga como hijo la funcionalidad Formularios
                ldt_form = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(TipoFuncionalidad.Secciones) & " and id_funcionalidad=" & CInt(ldt_funcionalidades.Rows(0).Item("id")), "orden", "", "")
                m_mvw = New MultiView

                'Recorremos cada seccion de la funcionalidad formularios
                For Each ldr_grpFuncionalidad As DataRow In ldt_form.Rows
                    lvw_secVistas = New View()
                    ' For example, a section named inc_comentarios gets the view ID
                    ' svw_inc_comentarios. The ID is changed below if the older comments control
                    ' is used.
                    lvw_secVistas.ID = "svw_" & ldr_grpFuncionalidad("nombreControl")

                    ltbl_contenedorCTL = New System.Web.UI.WebControls.Table
                    ltbl_contenedorCTL.CellPadding = 0
                    ltbl_contenedorCTL.CellSpacing = 0
                    ltbl_contenedorCTL.Width = New Unit(100, UnitType.Percentage)
                    'Creamos la primer fila con el control correspondiente
                    ltbl_fila = New System.Web.UI.WebControls.TableRow
                    ltbl_celda = New System.Web.UI.WebControls.TableCell
                    ' The control's cell spans three columns. This matches the footer row below,
                    ' which has two 8px corner cells around a middle cell.
                    ltbl_celda.ColumnSpan = 3
                    ltbl_celda.CssClass = "tbl_marcoFormulario"
                    If ldr_grpFuncionalidad.Item("nombreControl") <> m_str_tabla Then
                        lstr_nombreControl = CStr(ldr_grpFuncionalidad("nombreControl"))
                        If lstr_nombreControl = "inc_comentarios" Then
                            Dim ldt_genConfig As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual)
                            Dim lstr_usarHilos = ldt_genConfig.Rows(0)("valor").ToString()

                            ' The same UsarHilosConversacion test as in s_mostrarTab. The view ID
                            ' is renamed too, so s_mostrarTab can find "svw_inc_comentariosAnt"
                            ' after its own remapping.
                            If lstr_usarHilos <> "" And lstr_usarHilos.Contains("False") Then
                                lstr_nombreControl = "inc_comentariosAnt"
                                lvw_secVistas.ID = "svw_inc_comentariosAnt"
                            End If
                        End If
                        lctl_formulariosASCX = LoadControl("~/controles/doc/" & lstr_nombreControl & ".ascx")
                        ' Secondary sections raise ActualizaGrilla through the Componente base
                        ' type, which rebinds the grid.
                        AddHandler CType(lctl_formulariosASCX, website.samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                    Else
                        lstr_nombreControl = m_str_tabla

                        ' The main form control comes from formsH or formsV, using the same layout
                        ' preference as Page_PreInit, so the form fits the chosen master.
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            lctl_formulariosASCX = LoadControl("~/controles/formsH/" & lstr_nombreControl & ".ascx")
                        Else
                            lctl_formulariosASCX = LoadControl("~/controles/formsV/" & lstr_nombreControl & ".ascx")
                        End If
                        m_obj_formulario = lctl_formulariosASCX
                        m_obj_formulario.popup = popupInterno
                        'Evento que será usado para forzar el postback lanzado desde el formulario
                        AddHandler CType(lctl_formulariosASCX, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                    End If
                    ' The control ID equals the name used to find it in s_mostrarTab and
                    ' imbNuevo_Click.
                    lctl_formulariosASCX.ID = lstr_nombreControl
                    ltbl_celda.Controls.Add(lctl_formulariosASCX)
                    ltbl_fila.Controls.Add(ltbl_celda)
                    ltbl_contenedorCTL.Controls.Add(ltbl_fila)
                    'Creamos La Fila Para los esquineros de la tabla de la forma
                    ltbl_fila = New System.Web.UI.WebControls.TableRow
                    'Esquinero Inferior Izquierdo
                    ltbl_celda = New System.Web.UI.WebControls.TableCell
                    limg_esquina = New Image
                    limg_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                    ltbl_celda.Controls.Add(limg_esquina)
                    ltbl_celda.HorizontalAlign = HorizontalAlign.Left
                    ltbl_celda.Width = New Unit(8, UnitType.Pixel)
                    ltbl_fila.Controls.Add(ltbl_celda)

                    'CElda del centro
                    ltbl_celda = New System.Web.UI.WebControls.TableCell
                    ltbl_celda.CssClass = "td_pieFormulario"
                    ltbl_fila.Controls.Add(ltbl_celda)

                    'Esquinero Inferior Derecho
                    ltbl_celda = New System.Web.UI.WebControls.TableCell
                    limg_esquina = New Image
                    limg_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                    ltbl_celda.Controls.Add(limg_esquina)
                    ltbl_celda.HorizontalAlign = HorizontalAlign.Right
                    ltbl_celda.Width = New Unit(8, UnitType.Pixel)
                    ltbl_fila.Controls.Add(ltbl_celda)
                    ltbl_contenedorCTL.Controls.Add(ltbl_fila)
                    lvw_secVistas.Controls.Add(ltbl_contenedorCTL)
                    m_mvw.Views.Add(lvw_secVistas)
                    lintcta += 1
                Next
                m_mvw.ActiveViewIndex = 0
                m_mvw.ID = "mvw_secciones"
            End If
        End Sub

        Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
            ' The client and provider profiles and the authenticated third party limit which
            ' orders the grid can show.
            Dim lbln_perfilCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaUsuario)
            Dim lbln_perfilProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaUsuario)
            Dim lintId_terceroAutenticad As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
            Dim ldt_resultado As DataTable
            Dim lstr_filtro As String = ""
            Dim lbln_ordenDescendente As Boolean
            Dim lstr_filtrar As String = ""
            Dim lstr_terceroSucursal As String = samm_logica.Perfil.f_str_sucursalAutenticado(f_int_usuarioActual, f_str_empresaActual())
            ' The command name selects the filter. "actualizagrilla" (any case) replaces the
            ' filter and remembers it. "guardarregistro" keeps the grid's filter and selects the
            ' saved record. "filtroAvanzado" (exact case) parses an advanced filter. Without
            ' CommandEventArgs, the grid's current filter is used.
            If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
                If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                    lstr_filtro = CStr(CType(e, CommandEventArgs).CommandArgument)
                    t_str_filtroFormulario = lstr_filtro
                ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                    lstr_filtro = griPrincipal.a_str_filtro
                    ' With no sort column, or sorting by modification date, the saved record is
                    ' newest and sorts first, so index 0 is selected.
                    If Session.Item("columna_Ordenar") = "fechaModificacion" Or Session.Item("columna_Ordenar") = Nothing Then
                        griPrincipal.a_int_indiceSeleccionado = 0
                    End If
                    griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                    s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                    ' After saving from the equipment-data section, that tab stays open with the
                    ' other links and the toolbar disabled, and only the main tab enabled.
                    If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                        Tabs.s_inhabilitarLinks()
                        s_mostrarTab("inc_datosEquipo")
                        Tabs.a_str_tabActivo = "inc_datosEquipo"
                        Tabs.s_habilitarTab(m_str_tabla)
                        barraHerramientas.a_bln_inhabilitarTodos = True
                        barraHerramientas.a_int_idDocumento = 0
                        barraHerramientas.s_enlazar(False)
                    End If
                    If CType(e, CommandEventArgs).CommandArgument.ToString.Contains("actualiza") Then
                        ' The id must start at the eleventh character of the argument. For
                        ' example, "actualiza_57" with Remove(0, 10) leaves "57".
                        s_seleccionarItemGrilla(Me, New CommandEventArgs("", CType(e, CommandEventArgs).CommandArgument.ToString.Remove(0, 10)))
                    End If
                ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                    lstr_filtrar = CStr(CType(e, CommandEventArgs).CommandArgument)

                    If lstr_filtrar <> "" Then
                        ' The argument has three "@"-separated fields: the filter, the message
                        ' shown above the grid, and a Boolean. For example, "estado=1@Estado =
                        ' 1@True", with a remembered form filter "x=2", gives "estado=1 and x=2".
                        lbln_ordenDescendente = Boolean.Parse(lstr_filtrar.Split("@")(2).TrimStart())
                        griPrincipal.a_str_mensajeFiltro = lstr_filtrar.Split("@")(1)
                        lstr_filtrar = lstr_filtrar.Split("@")(0)

                        If (Request.QueryString("st") <> "") Then
                            ' With an st parameter, the subtype's name is appended to the grid's
                            ' filter message.
                            griPrincipal.a_str_mensajeFiltro &= "," + Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo + " = " + New capadatos.samm_datos.cat_subtipoCatalogo(CInt(Request.QueryString("st")), f_int_usuarioActual()).a_str_subtipoCatalogo
                        End If

                        If lbln_ordenDescendente Then
                            If t_str_filtroFormulario <> Nothing Then
                                lstr_filtro = lstr_filtrar + " and " + t_str_filtroFormulario
                            Else
                                lstr_filtro = lstr_filtrar
                            End If
                        Else
                            lstr_filtro = lstr_filtrar
                        End If
                    End If
                End If
            Else
                lstr_filtro = griPrincipal.a_str_filtro
            End If

            ' The export link and the grid are left unchanged after a save from the equipment-data
            ' section.
            If e Is Nothing OrElse Not (TypeOf e Is CommandEventArgs) OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                If lstr_filtro Is Nothing Then
                    imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=','_blank');return false;"
                Else
                    ' Before registration, "'%", "%'" and "'" are replaced with the placeholder
                    ' tokens shown. The "+" in the result is encoded as %2B, so it is not read as
                    ' a space in the query string.
                    imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(lstr_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"
                End If
            End If

            ' Client profiles get the client third-party condition, plus the branch clause when
            ' there is one. Provider profiles get the provider condition. With no filter the
            ' condition stands alone; otherwise it is appended with " and ".
            If lstr_filtro Is Nothing Then
                If lbln_perfilCliente Then
                    If lintId_terceroAutenticad > 0 Then
                        If lstr_terceroSucursal <> "" Then
                            lstr_filtro = "doc_documento_ordencompra_id_tercero_cliente=" + CStr(lintId_terceroAutenticad) + " and " + lstr_terceroSucursal
                        Else
                            lstr_filtro = "doc_documento_ordencompra_id_tercero_cliente=" + CStr(lintId_terceroAutenticad)
                        End If
                    End If
                ElseIf lbln_perfilProveedor Then
                    If lintId_terceroAutenticad > 0 Then
                        lstr_filtro = "doc_documento_ordencompra_id_tercero_proveedor=" + CStr(lintId_terceroAutenticad)
                    End If
                End If
            Else
                If lbln_perfilCliente Then
                    If lintId_terceroAutenticad > 0 Then
                        If lstr_terceroSucursal <> "" Then
                            lstr_filtro += " and doc_documento_ordencompra_id_tercero_cliente=" + CStr(lintId_terceroAutenticad) + " and " + lstr_terceroSucursal
                        Else
                            lstr_filtro += " and doc_documento_ordencompra_id_tercero_cliente=" + CStr(lintId_terceroAutenticad)
                        End If
                    End If
                ElseIf lbln_perfilProveedor Then
                    If lintId_terceroAutenticad > 0 Then
                        lstr_filtro += " and doc_documento_ordencompra_id_tercero_proveedor=" + CStr(lintId_terceroAutenticad)
                    End If
                End If

            End If
            If lstr_filtro Is Nothing Then
                lstr_filtro = ""
            End If

            If e Is Nothing OrElse Not (TypeOf e Is CommandEventArgs) OrElse Not CType(e, CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

                ' The count runs on the same filter as the rows, so the grid can show the full
                ' total while only the top rows are fetched.
                ldt_resultado = capadatos.samm_datos.doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(lstr_filtro, "1", "count(*) as cuenta", f_str_empresaActual("doc_documento.ordenCompra"))

                griPrincipal.s_establecerCantidadTotalRegistros(ldt_resultado.Rows(0)("cuenta"))

                ' Rows are sorted by most recent modification. The company argument is passed only
                ' for multi-company tables.
                ldt_resultado = capadatos.samm_datos.doc_documento_ordenCompra.f_dttdoc_documento_ordenCompras(lstr_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(lstr_filtro, griPrincipal.s_obtenerNumeroRegistros) + f_str_columnasGrilla("doc_documento.ordenCompra", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.ordenCompra"), f_str_empresaActual(), ""))
                griPrincipal.a_str_filtro = lstr_filtro
                griPrincipal.s_enlazar(ldt_resultado, False)

                ' A single result is selected automatically unless a new record is being created,
                ' so the form is not replaced during creation.
                If ldt_resultado.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.creacion Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                    s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", ldt_resultado.Rows(0)("id")))
                Else
                    s_llenarInformacion()
                End If
            End If
        End Sub

        Public Sub s_estadoInicial()
            ' Removes this user's temporary serialized file for the page, then clears the grid
            ' selection, the form's id, the tabs and the toolbar.
            s_eliminarSerializado()
            griPrincipal.a_int_indiceSeleccionado = -1
            griPrincipal.a_int_valorSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0
            If Not IsPostBack Then
                ' The form is forced into the parcial state only on the first request. On
                ' postbacks, the callers set the state they need before or after this call.
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.parcial
            End If
            s_mostrarTab(m_str_tabla)
            Tabs.s_inhabilitarLinks()
            imbEliminar.Enabled = False
            ' The toolbar is rebound with every action disabled and only the search button shown.
            barraHerramientas.a_str_mostrarBotonBarra = "buscar"
            barraHerramientas.a_bln_inhabilitarTodos = True
            barraHerramientas.a_int_idDocumento = 0
            barraHerramientas.s_enlazar(False)
            s_removerSeleccionGrilla(griPrincipal)
        End Sub

        Private Sub s_accionBarra(ByVal p_str_comando As String)
            ' Uses the first three characters of the second-to-last URL segment as the module. For
            ' example, ".../forms/doc/page.aspx" gives "doc". The module selects the
            ' res_etiquetas_doc resource file.
            Dim l_str_ns As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
            Dim l_rsm As System.Resources.ResourceManager
            l_rsm = New System.Resources.ResourceManager("Resources.res_etiquetas_" + l_str_ns, System.Reflection.Assembly.Load("App_GlobalResources"))
            ' The command's second pipe field is both the resource key for the popup title and the
            ' name of the control, loaded from the module folder.
            popup.a_str_titulo = l_rsm.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = l_str_ns + "/" + p_str_comando.Split("|")(1) + ".ascx"
            popup.a_str_parametro = a_int_idRegistroSeleccionado
            popup.a_bol_visible = True
        End Sub

        Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
            If e IsNot Nothing Then
                If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.actualizacion
                    s_estadoInicial()
                    s_enlazarGrilla(sender, e)
                End If
                ' Delete deactivates the order by saving it with a_bol_active False. A non-empty
                ' error string from f_strActivar is thrown. The grid is rebound before the page is
                ' reset.
                If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_error As String = ""
                    Dim lc_docOrdenCompra As New capadatos.samm_datos.doc_documento_ordenCompra(f_int_usuarioActual)
                    lc_docOrdenCompra.a_int_id = a_int_idRegistroSeleccionado
                    lc_docOrdenCompra.a_bol_active = False
                    l_str_error = lc_docOrdenCompra.f_strActivar(Nothing)
                    If l_str_error <> "" Then Throw New Exception(l_str_error)

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.actualizacion
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
                If CType(e, CommandEventArgs).CommandName = "cambioEstado" Then
                    ' The command argument must be the record id, because it is passed straight on
                    ' as the selection.
                    s_seleccionarItemGrilla(Nothing, e)
                    CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                    CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
                End If
            End If
        End Sub

        Private Sub s_parametrosURL()
            ' nuevo=1 opens the page in creation mode before any id parameter is handled.
            If Request.QueryString("nuevo") = "1" Then
                imbNuevo_Click(Nothing, Nothing)
            End If
            If Request.QueryString("id") <> "" Then
                a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
                griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
                ' CInt forces the id to be a number before it goes into the filter text. For
                ' example, id=42 with a qry that resolves to "estado=1" gives "id=42 and
                ' estado=1".
                griPrincipal.a_str_filtro = "id=" + CStr(CInt(Request.QueryString("id")))
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro += " and "
                End If
                griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If
        End Sub

        Public Overrides Sub s_estableceTipoDoc()
            m_enu_tipoDocumento = enu_tipoDocumento.ordenCompra
        End Sub

        Public Overrides Sub s_estableceGenerarDeOtroDoc()
            ' With a src document, on the first request, the form starts in creation mode when the
            ' flow allows creating an order from that document.
            If Request.QueryString("src") <> "" And Not IsPostBack Then
                If samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("src")), -1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then
                    a_int_idRegistroSeleccionado = 0
                    m_obj_formulario.a_int_idRegistroSeleccionado = 0
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creacion
                    m_obj_formulario.Focus()
                End If
            End If
        End Sub

        Private Sub s_scriptPostBackNuevoDoc()
            'Se debe usar ClientScriptManager de Page, si se usa ScriptManager (de A.C.E.) genera un error al actualizar

            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), "lnkCargarScriptDOC" & Me.ClientID,
                "function s_actualizarXNuevoDoc(){" +
                    Me.Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") +
                "}", True)
        End Sub

        Protected Sub lnk_nuevoDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_nuevoDoc.Click
            ' Rebinds the grid with its current filter, then selects the current record again so
            ' the panels refresh.
            s_enlazarGrilla(Nothing, Nothing)
            s_seleccionarItemGrilla(Me, New CommandEventArgs("", a_int_idRegistroSeleccionado))
        End Sub

        Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
            ' Same steps as New, but in the duplicacion state. The selection is cleared and the
            ' form keeps its field values.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicacion
            a_int_idRegistroSeleccionado = 0
            s_estadoInicial()
            m_obj_formulario.Focus()
            s_llenarInformacion()
        End Sub

        Public Sub s_eliminarSerializado()
            ' The path is the temp folder plus the RawUrl text from "doc_" up to ".aspx", then "_"
            ' and the user id. For example, ".../doc_documento_ordenCompra.aspx?id=5" for user 7
            ' gives "doc_documento_ordenCompra_7.dat". RawUrl must contain "doc_" before ".aspx".
            Dim l_str_directorio As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/") + Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) + "_" + CStr(f_int_usuarioActual) + ".dat"
            If (IO.File.Exists(l_str_directorio)) Then
                IO.File.Delete(l_str_directorio)
            End If
        End Sub

        Public Sub s_asociar(ByVal p_str_argumento As String)
            Dim lc_ventanaInterna As FormularioASPX = Page

            ' The argument's second pipe field picks the title: 0 gives asociarDoc, and any other
            ' number gives desasociarDoc. The popup control receives the whole argument.
            lc_ventanaInterna.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
            lc_ventanaInterna.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
            lc_ventanaInterna.popup.a_str_parametro = p_str_argumento
            lc_ventanaInterna.popup.a_bol_mostrarSAMM = True
            lc_ventanaInterna.popup.a_bol_visible = True
            lc_ventanaInterna = Nothing
        End Sub

    End Class
End Namespace
