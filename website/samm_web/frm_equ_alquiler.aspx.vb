' Manages rental records (the equ_alquiler data) as a grid beside a tabbed detail area, with
' toolbar, search, create, duplicate, delete and layout buttons. Init takes the page file name as
' the key, builds one View per tab from gui_funcionalidad rows and routes the main form's
' ActualizaGrilla event to s_enlazarGrilla. Load applies role permissions to the buttons and, on
' the first request only, reads URL parameters and binds the grid. The selected record id lives in
' ViewState and flows into the grid, the form, the tabs, the toolbar links and the information
' panel, and s_estadoInicial clears all of them together. Confirmations and toolbar actions open a
' popup, and its aceptar event dispatches on CommandName to delete, apply an advanced filter or
' refresh after a state change.
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports controles

Namespace samm_web
Public Class frm_equ_alquiler
    Inherits FormularioASPX

#Region " Declaraciones "

    ''' <summary>
    ''' Selected rental id, kept in ViewState so it survives postbacks. CInt of a missing entry
    ''' gives 0, and 0 is used throughout as "no record selected".
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' One View per tab. It is built only when s_crearViews finds a matching functionality row.
    ''' </summary>
    Dim m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose name equals m_str_tabla. s_crearViews assigns it, and the search,
    ''' create, duplicate and delete handlers all drive it.
    ''' </summary>
    Dim m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Key derived from the page file name. It is used for permission checks, functionality lookup,
    ''' control paths, popups and export links.
    ''' </summary>
    Dim m_str_tabla As String
    ''' <summary>
    ''' Set from the "eliminar" permission in s_inicializarBotones.
    ''' </summary>
    Dim m_bln_puedeEliminar As Boolean

#End Region


#Region " Manejadores de eventos "

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx", so "/a/b/x.aspx" gives "x". It must
        ' be set before s_inicializarControles, which loads controls by this name.
        m_str_tabla = Split(Request.FilePath.Split(CChar("/"))(Request.FilePath.Split(CChar("/")).Length() - 1), ".aspx")(0)

        s_inicializarControles()

        ' Hands popupInterno to the base class so s_accionBarra's popup refers to this page's
        ' popup.
        MyBase.popup = popupInterno


    End Sub

    ''' <summary>
    ''' Button permissions are reapplied on every request. Scripts, URL parameters and the first
    ''' grid bind happen only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'se inicializa los permisos de la pagina

        s_inicializarBotones()

        If Not IsPostBack Then

            ' Appends the application version as a query string, so each version gets a distinct
            ' script URL.
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())


            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "gasto", "../../js/Gasto/gasto.js?" & Aplicacion.f_str_version())

            s_parametrosURL()

            s_enlazarGrilla(sender, Nothing)

            ' s_parametrosURL has already narrowed the grid filter to this id, and this call then
            ' loads that record into the tabs and toolbar.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra

        ' The toolbar's CommandArgument names the popup control. The selected id becomes the popup
        ' parameter through implicit conversion to String.
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument, a_int_idRegistroSeleccionado)


    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        ' The button acts as a toggle. Already in search state, it runs the search with the form's
        ' filter. Otherwise it only switches the form into search state and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else

            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()

            s_estadoInicial()
        End If

    End Sub


    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click


        ' s_estadoInicial must run first: it clears the selection and shows the main tab, and only
        ' then is the form switched to Crear.
        s_estadoInicial()
        m_obj_formulario.Focus()

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Crear

        s_llenarInformacion()

    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated parameter: action, message, table, id, e.g. "eliminar|<message>|x|42".
        ' popup_aceptar acts on it when the popup returns CommandName "aceptarConfirmar" with
        ' argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado

        popupInterno.a_bol_visible = True
        ' Refreshes the upp_barra panel so the popup appears during a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub


    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        Dim coo_disposicionPantalla As HttpCookie

        ' Writes the opposite layout. "1" selects the vertical master and "0" the horizontal one
        ' in Page_PreInit, so a horizontal page writes "1".
        If f_bol_formularioHorizontal() Then
            coo_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            coo_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' A hundred-year expiry keeps the preference across browser sessions.
        coo_disposicionPantalla.Expires = DateTime.Now.AddYears(100)

        Response.Cookies.Add(coo_disposicionPantalla)

        ' Redirecting to the same URL starts a fresh request, so PreInit can pick the other master
        ' page.
        Response.Redirect(Request.RawUrl)

    End Sub


#End Region

    ''' <summary>
    ''' The master page can only be chosen in PreInit. An empty or "1" preference gives the vertical
    ''' layout, and any other value gives the horizontal one.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit

        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub


    ''' <summary>
    ''' Event-handler overload: unwraps the CommandArgument and calls the string overload with the
    ''' tab name.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)

        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)

    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        ' CommandArgument is a String and is converted implicitly to Integer, so a non-numeric
        ' argument throws here.
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

        Dim eqa_alquiler As New capadatos.samm_datos.equ_alquiler(a_int_idRegistroSeleccionado, -1)

        ' Commas separate a link name from its query and pipes separate links. Rental 42 with
        ' document 7 gives "archivos,t=arc&tab=x&id=42|verCots,id=7|facturar,id=42".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|verCots,id=" & eqa_alquiler.a_int_id_documento & "|facturar,id=" & eqa_alquiler.a_int_id

        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        ' Rebinds the current tab to the new id. View IDs are "svw_" plus the control name, so
        ' Right strips the 4-character prefix: "svw_abc" gives "abc".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()

        m_obj_formulario.Focus()

        ' Tab links are enabled only once a record is selected, and s_estadoInicial disables them
        ' again.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        imbEliminar.Enabled = False

        ' Replaces the print handler set in s_inicializarBotones with one that passes the selected
        ' id.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"

    End Sub

    ''' <summary>
    ''' Sorting or paging resets selection, tabs and toolbar through s_estadoInicial.
    ''' </summary>
    Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Public Sub s_inicializarBotones()

        Dim seg_seguridad As New Seguridad()

        ' Loads the current role's permissions, then checks each button's action against
        ' m_str_tabla.
        seg_seguridad.s_setPermisos(CInt(f_str_rolActual()))

        m_bln_puedeEliminar = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")

        imbImprimir.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        ' The form receives the same search permission as the button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The default print handler, with no id, is set only on the first request. Selecting a
        ' record overrides it.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' When f_bln_empresaActualEsHoja is false, a table that Aplicacion marks multi-company
        ' disables creation. In that branch imbCompartir is not touched and keeps its previous
        ' state.
        If f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else

            If Aplicacion.f_bol_tablaMultiempresa("equ_alquiler") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If

        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        ' Copied after all branches, so the form's create permission always matches imbNuevo.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"


        m_obj_formulario.a_bln_puedeEditar = seg_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help URL carries the page file name with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split(CChar("/"))(Request.FilePath.Split(CChar("/")).Length() - 1).Split(CChar("?"))(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
        ' The delete button is disabled on every request. s_seleccionarItemGrilla and
        ' s_estadoInicial also keep it disabled.
        imbEliminar.Enabled = False


    End Sub

    Public Sub s_inicializarControles()

        ' Views must exist before the MultiView is added to cph_general. Adding it during Init
        ' lets its controls take part in postback state and events.
        s_crearViews()
        ' ViewState is not yet restored during Init, so the id read here is 0 and the panel starts
        ' empty.
        s_llenarInformacion()

        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' Reset happens only on the first request. Postbacks keep the restored selection.
        If Not IsPostBack Then s_estadoInicial()

    End Sub

    Public Sub s_llenarInformacion()

        ' The information table is rendered to HTML and handed to infPrincipal together with the
        ' table key and id.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table

        Dim itemp_tabla As New System.Web.UI.WebControls.Table
        Dim itemp_fila As New System.Web.UI.WebControls.TableRow
        Dim itemp_lbl As System.Web.UI.WebControls.Label
        Dim itemp_lbl2 As System.Web.UI.WebControls.Label
        Dim itemp_cld_columnacld As New System.Web.UI.WebControls.TableCell

        Dim eqa_alquiler As New capadatos.samm_datos.equ_alquiler(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        ' The first subtype row with id_tipoDocumento 9 supplies the number prefix. That row is
        ' read only when a record is shown, and at least one row must exist.
        Dim tdoc As System.Data.DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento= 9", "", "top 1 prefijo", f_str_empresaActual("doc_subtipoDocumento"))

        ' With no loaded record the cell stays empty, so the panel shows an empty table.
        If eqa_alquiler.a_int_id > 0 Then

            itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
            itemp_lbl = New Label()
            itemp_lbl.CssClass = "lbl_textoInformacion"
            ' Prefix and rental number joined by a hyphen, e.g. "P" and 15 give "P-15".
            itemp_lbl.Text = tdoc.Rows(0)("prefijo") & "-" & eqa_alquiler.a_int_alquiler_numero
            itemp_cld_columnacld.Controls.Add(itemp_lbl)
            itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
            itemp_lbl = New Label()
            itemp_lbl2 = New Label()
            itemp_lbl.CssClass = "lbl_textoInformacion"
            itemp_lbl2.CssClass = "lbl_etiquetaInformacion"
            itemp_lbl2.Text = Resources.res_metadata.equ_alquiler_alquiler & ": "
            itemp_lbl.Text = eqa_alquiler.a_str_alquiler
            itemp_cld_columnacld.Controls.Add(itemp_lbl2)
            itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
            itemp_cld_columnacld.Controls.Add(itemp_lbl)
            itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
            itemp_lbl = New Label()
            itemp_lbl2 = New Label()
            itemp_lbl.CssClass = "lbl_textoInformacion"
            itemp_lbl2.CssClass = "lbl_etiquetaInformacion"
            itemp_lbl2.Text = Resources.res_metadata.equ_detallealquiler_fechadespacho_ff & ": "
            ' Shows the latest dispatch date from the rental details, or a resource message when
            ' there are none.
            itemp_lbl.Text = f_str_fechaInicioAlquiler()
            itemp_cld_columnacld.Controls.Add(itemp_lbl2)
            itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
            itemp_cld_columnacld.Controls.Add(itemp_lbl)

            ' The linked document line appears only when the rental points to a document.
            If eqa_alquiler.a_int_id_documento > 0 Then
                itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
                itemp_lbl = New Label()
                itemp_lbl2 = New Label()
                itemp_lbl.CssClass = "lbl_textoInformacion"
                itemp_lbl2.CssClass = "lbl_etiquetaInformacion"
                itemp_lbl2.Text = Resources.res_metadata.doc_documento_documento & ": "
                Dim doc_documento As New capadatos.samm_datos.doc_documento(eqa_alquiler.a_int_id_documento, 0)
                ' Document label uses " - " with spaces, e.g. "P - 7".
                itemp_lbl.Text = doc_documento.a_str_prefijo & " - " & doc_documento.a_int_documento_numero
                itemp_cld_columnacld.Controls.Add(itemp_lbl2)
                itemp_cld_columnacld.Controls.Add(New LiteralControl("<br/>"))
                itemp_cld_columnacld.Controls.Add(itemp_lbl)
            End If
        End If
        itemp_fila.Controls.Add(itemp_cld_columnacld)
        itemp_tabla.Controls.Add(itemp_fila)

        Return itemp_tabla

    End Function


    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        Dim itemp_control As Control
        Dim itemp_metodo As MethodInfo

        ' Relies on the "svw_" + name convention from s_crearViews. The control inside the view
        ' carries the bare name as its ID.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        itemp_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        ' Every tab control must expose a public s_enlazar that takes the record id.
        itemp_metodo = itemp_control.[GetType]().GetMethod("s_enlazar")

        'Se pueden agregar parámetros a la invocación del método en un arreglo
        Try

            itemp_metodo.Invoke(itemp_control, {a_int_idRegistroSeleccionado})

        Catch ex As Exception

            ' Reflection wraps exceptions from the invoked method in an outer exception, so
            ' InnerException is unwrapped to surface the real message and cause.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub


    Public Sub s_crearViews()

        Dim itemp_view As View
        Dim itemp_idfuncionalidad As Integer
        Dim itemp_nombreControl As String
        Dim itemp_control As Control
        Dim itemp_tbl_layout As System.Web.UI.WebControls.Table
        Dim itemp_tr_fila As System.Web.UI.WebControls.TableRow
        Dim itemp_cld_columna As System.Web.UI.WebControls.TableCell
        Dim i As Integer = 0
        Dim itemp_img As System.Web.UI.WebControls.Image

        ' A type-3 row whose nombreControl equals the table key gives the parent id. Quotes are
        ' doubled so the key stays a valid SQL literal.
        Dim dtt_funcionalid As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")



        If dtt_funcionalid.Rows.Count > 0 Then

            itemp_idfuncionalidad = CInt(dtt_funcionalid.Rows(0)("id"))
            ' Type-1 children of that parent, sorted by "orden", become the tabs in that order.
            dtt_funcionalid = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & itemp_idfuncionalidad, "orden", "", "")


            m_mvw = New MultiView()

            For Each itemp_drw As DataRow In dtt_funcionalid.Rows
                itemp_view = New View()
                itemp_view.ID = "svw_" & itemp_drw("nombreControl")

                itemp_tbl_layout = New System.Web.UI.WebControls.Table()
                itemp_tbl_layout.CellPadding = 0
                itemp_tbl_layout.CellSpacing = 0
                itemp_tbl_layout.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Percentage)

                itemp_tr_fila = New System.Web.UI.WebControls.TableRow()
                itemp_cld_columna = New System.Web.UI.WebControls.TableCell()
                itemp_cld_columna.ColumnSpan = 3
                itemp_cld_columna.CssClass = "tbl_marcoFormulario"

                ' Controls other than the main form load from ~/controles/equ/. The main form
                ' loads from formsH or formsV using the same preference test as PreInit, so it
                ' matches the master page.
                If itemp_drw("nombreControl") <> m_str_tabla Then
                    itemp_nombreControl = itemp_drw("nombreControl")
                    itemp_control = LoadControl("~/controles/equ/" & itemp_nombreControl & ".ascx")
                Else
                    itemp_nombreControl = m_str_tabla

                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        itemp_control = LoadControl("~/controles/formsH/" & itemp_nombreControl & ".ascx")

                    Else
                        itemp_control = LoadControl("~/controles/formsV/" & itemp_nombreControl & ".ascx")

                    End If

                    ' Keeps the main form and routes its ActualizaGrilla event to s_enlazarGrilla,
                    ' so saves and searches in the form rebind the grid.
                    m_obj_formulario = CType(itemp_control, formularioASCX)
                    AddHandler CType(itemp_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The ID equals the control name, which s_mostrarTab relies on to find it.
                itemp_control.ID = itemp_nombreControl

                itemp_cld_columna.Controls.Add(itemp_control)
                itemp_tr_fila.Controls.Add(itemp_cld_columna)
                itemp_tbl_layout.Controls.Add(itemp_tr_fila)

                ' Footer row: left image, a filler cell and right image, with the two side cells
                ' fixed at 8 pixels.
                itemp_tr_fila = New System.Web.UI.WebControls.TableRow()
                itemp_cld_columna = New System.Web.UI.WebControls.TableCell()
                itemp_img = New System.Web.UI.WebControls.Image()
                itemp_img.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                itemp_cld_columna.Controls.Add(itemp_img)
                itemp_cld_columna.HorizontalAlign = HorizontalAlign.Left
                itemp_cld_columna.Width = New Unit(8, UnitType.Pixel)
                itemp_tr_fila.Controls.Add(itemp_cld_columna)
                itemp_cld_columna = New System.Web.UI.WebControls.TableCell()
                itemp_cld_columna.CssClass = "td_pieFormulario"
                itemp_tr_fila.Controls.Add(itemp_cld_columna)
                itemp_cld_columna = New System.Web.UI.WebControls.TableCell()
                itemp_img = New System.Web.UI.WebControls.Image()
                itemp_img.ImageUrl = "../../images/interfaz/pieFormDer.png"
                itemp_cld_columna.Controls.Add(itemp_img)
                itemp_cld_columna.HorizontalAlign = HorizontalAlign.Right
                itemp_cld_columna.Width = New Unit(8, UnitType.Pixel)
                itemp_tr_fila.Controls.Add(itemp_cld_columna)
                itemp_tbl_layout.Controls.Add(itemp_tr_fila)

                itemp_view.Controls.Add(itemp_tbl_layout)
                m_mvw.Views.Add(itemp_view)
                i = i + 1
            Next
            ' The first tab by "orden" is active initially.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If

    End Sub


    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim itemp_dtt_documentos As DataTable
        Dim p_str_filtro As String = ""

        ' The filter comes from the event. "actualizagrilla" and "guardarregistro" are compared
        ' case-insensitively, "filtroAvanzado" exactly. With no CommandEventArgs the grid's stored
        ' filter is reused.
        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then

                p_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                p_str_filtro = Me.griPrincipal.a_str_filtro

                ' The grid query sorts by fechaModificacion DESC, so under that sort, or with no
                ' sort set, the just-saved record is the first row.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    Me.griPrincipal.a_int_indiceSeleccionado = 0
                End If

                Me.griPrincipal.a_int_valorSeleccionado = Me.m_obj_formulario.a_int_idRegistroSeleccionado

                ' After a save, the saved record is reselected so tabs, toolbar links and the
                ' information panel follow it.
                Me.s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Me.m_obj_formulario.a_int_idRegistroSeleccionado))


            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                p_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
                If p_str_filtro <> "" Then
                    ' A non-empty argument must contain "@": "estado=1@Active" gives filter
                    ' "estado=1" and message "Active".
                    Me.griPrincipal.a_str_mensajeFiltro = p_str_filtro.Split("@"c)(1)
                    p_str_filtro = p_str_filtro.Split("@"c)(0)
                End If
            End If
        Else
            p_str_filtro = Me.griPrincipal.a_str_filtro
        End If

        If p_str_filtro Is Nothing Then p_str_filtro = ""


        ' "'%" and "%'" are replaced before lone quotes, otherwise the quote pass would consume
        ' them. "a like '%b%'" becomes "a like alt_491b%'", then "a like alt_491balt_492".
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(p_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), System.Web.UI.UpdatePanel).Update()

        ' The first query only counts matching rows for the grid's total. The second fetches the
        ' displayed rows, with a top clause from Aplicacion and the grid's columns, newest
        ' modification first.
        itemp_dtt_documentos = capadatos.samm_datos.equ_alquiler.f_dttequ_alquileres(p_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("equ_alquiler"))
        Me.griPrincipal.s_establecerCantidadTotalRegistros(CType(itemp_dtt_documentos.Rows(0)("cuenta"), Integer))
        ' Rows are limited to the current company only when the table is multi-company. The count
        ' query always passes f_str_empresaActual("equ_alquiler").
        itemp_dtt_documentos = capadatos.samm_datos.equ_alquiler.f_dttequ_alquileres(p_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(p_str_filtro, Me.griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("equ_alquiler", False, True, False), CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("equ_alquiler"), f_str_empresaActual(), "")))

        Me.griPrincipal.a_str_filtro = p_str_filtro
        Me.griPrincipal.s_enlazar(itemp_dtt_documentos, False)

        ' A single result is selected automatically unless the form is creating. "And" evaluates
        ' both sides.
        If itemp_dtt_documentos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Crear Then
            Me.griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(Me.griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", itemp_dtt_documentos.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Clears the selected id in the page, grid and form, shows the main tab, disables tab links
    ''' and shows only the toolbar's search button.
    ''' </summary>
    Public Sub s_estadoInicial()


        a_int_idRegistroSeleccionado = 0
        Me.griPrincipal.a_int_indiceSeleccionado = -1
        Me.griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0


        ' Only the first request forces Buscar. On postbacks the caller sets the form state, as
        ' imbNuevo_Click and imbDuplicar_Click do.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()


        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(Me.griPrincipal)

    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String, ByVal p_parametro As String)

        Dim itemp_culture As String
        Dim itemp_res_eti As System.Resources.ResourceManager

        ' Culture code is the first 3 characters of the second-to-last URL segment: a path ending
        ' "/abc/page.aspx" gives "abc".
        itemp_culture = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        itemp_res_eti = New System.Resources.ResourceManager("Resources.res_etiquetas_" & itemp_culture, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' For "x|y", the part after the pipe gives both the title key and the control path
        ' "abc/y.ascx".
        If p_str_comando.Contains("|") Then
            popup.a_str_titulo = itemp_res_eti.GetString(p_str_comando.Split("|"c)(1))
            popup.a_str_control = itemp_culture & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        Else
            popup.a_str_titulo = itemp_res_eti.GetString(p_str_comando)
            popup.a_str_control = itemp_culture & "/" & p_str_comando & ".ascx"
        End If
        popup.a_str_parametro = p_parametro
        popup.a_bol_visible = True

    End Sub

    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar

        ' The three CommandName checks are independent, so each matching block runs.
        If Not e Is Nothing Then

            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then

                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim itemp_res As String = ""
                    ' Deletion sets a_bol_active to False on the selected id and calls
                    ' f_strActivar. Any non-empty returned text is raised as an exception before
                    ' the grid is touched.
                    Dim eqa_alquiler As New capadatos.samm_datos.equ_alquiler(f_int_usuarioActual())
                    eqa_alquiler.a_int_id = a_int_idRegistroSeleccionado
                    eqa_alquiler.a_bol_active = False
                    itemp_res = eqa_alquiler.f_strActivar(Nothing)

                    If itemp_res <> "" Then
                        Throw New Exception(itemp_res)
                    End If

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                    ' The grid is rebound first, then s_estadoInicial clears the selection the
                    ' deleted record held.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()

                End If

            End If

            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Buscar
                s_estadoInicial()
                ' The same event is passed on so s_enlazarGrilla's "filtroAvanzado" branch splits
                ' filter and message.
                s_enlazarGrilla(sender, e)
            End If

            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "cambioEstado" Then
                s_enlazarGrilla(Nothing, Nothing)
                ' The event's CommandArgument must carry the record id to reselect after the grid
                ' refresh.
                s_seleccionarItemGrilla(Nothing, e)
                CType(Page.Master.FindControl("upp_detalle"), System.Web.UI.UpdatePanel).Update()
            End If

        End If
    End Sub

    Private Sub s_parametrosURL()

        ' Parameters are applied in order: nuevo=1 opens creation, id narrows the filter to
        ' "id=N", and qry appends a registered filter with " and ". A later doc parameter replaces
        ' the whole filter.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            ' CInt throws on a non-numeric id in the URL.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If Me.griPrincipal.a_str_filtro <> "" Then Me.griPrincipal.a_str_filtro = Me.griPrincipal.a_str_filtro & " and "
            Me.griPrincipal.a_str_filtro = Me.griPrincipal.a_str_filtro & web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

        If Request.QueryString("doc") <> "" Then

            griPrincipal.a_str_filtro = "id_documento=" & CInt(Request.QueryString("doc"))

            Dim itemp_dtt As DataTable = capadatos.samm_datos.equ_alquiler.f_dttequ_alquileres("id_documento=" & CInt(Request.QueryString("doc")), "", "id", f_str_empresaActual("equ_alquiler"))

            ' With no rental for the document, the page opens in creation mode. Otherwise the
            ' first matching row is preselected.
            If itemp_dtt.Rows.Count = 0 Then
                imbNuevo_Click(Nothing, Nothing)
            Else
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If

        End If
    End Sub

    Private Function f_str_fechaInicioAlquiler() As String

        ' Details are ordered by fechadespacho_ff DESC, so the first row holds the latest dispatch
        ' date.
        Dim itemp_dta As DataTable = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_alquiler=" & a_int_idRegistroSeleccionado, "fechadespacho_ff DESC", "id,fechadespacho_ff", f_str_empresaActual("equ_alquiler"))

        If itemp_dta.Rows.Count > 0 Then

            f_str_fechaInicioAlquiler = CStr(itemp_dta.Rows(0)("fechadespacho_ff"))

        Else
            f_str_fechaInicioAlquiler = Resources.res_mensajes.noFechaAlquiler
        End If

    End Function

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click

        ' The form is set to Replicar first. s_estadoInicial then clears ids but keeps that state,
        ' because it forces Buscar only on the first request.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Replicar
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()

    End Sub

End Class
End Namespace
