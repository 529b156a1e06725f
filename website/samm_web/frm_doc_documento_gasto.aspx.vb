' Serves a page that lists expense documents in a grid and shows the selected one in a tabbed form
' built at runtime from user controls. During Init the page takes its table name from the URL and
' builds one View per section the role may see, inside a MultiView. During Load it sets toolbar
' permissions; on the first request it also turns URL parameters into a grid filter, binds the
' grid and selects a record. Selecting a row stores its id in ViewState, reloads the document,
' refreshes the information panel and rebuilds the toolbar's links and hidden buttons from the
' document state. Popup confirmations, toolbar commands and section events all lead back to the
' grid-binding and row-selection routines, so those two carry most of the page's state changes.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class frm_doc_doc_documento_gasto
    Inherits FormularioDocumento

    ''' <summary>
    ''' Created by s_crearViews only when a tab definition exists for this table; tab switching,
    ''' new-record and selection code use it without checking, so they depend on that lookup
    ''' succeeding.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main form control, assigned in s_crearViews when a permitted section's control name equals
    ''' the table name; most handlers call into it directly.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Last URL path segment without ".aspx", computed in Page_Init before the views are built,
    ''' because the tab query, control paths, popups and export links all use it.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Reset to False on every request by s_inicializarBotones.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' Kept in ViewState so the selected record survives postbacks; when nothing is stored the
    ''' Nothing value converts to 0, which the rest of the page treats as no selection.
    ''' </summary>
    Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Filter text kept in ViewState across postbacks; reads return Nothing until it is set.
    ''' </summary>
    Property t_str_filtroFormulario As String
        Get
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

    ''' <summary>
    ''' Runs only on the first request when a source document id arrives as "src"; if
    ''' Documento.f_bln_puedeCrear allows this document type to be created from that source,
    ''' selection is cleared and the form opens in the Nuevo state.
    ''' </summary>
    Public Overrides Sub s_estableceGenerarDeOtroDoc()
        If Request.QueryString("src") <> "" And Not IsPostBack Then
            If samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(Request.QueryString("src"), -1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujodocumento")) Then
                a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_int_idRegistroSeleccionado = 0
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                m_obj_formulario.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fixes the document type that the f_bln_puedeCrear calls on this page receive through
    ''' m_enu_tipoDocumento.
    ''' </summary>
    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = samm_logica.enu_tipoDocumento.GastoCaja
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' llamado a todos los controles y funciones que traen información a la pagina
        If IsPostBack Then Session("a_int_idRegistroSeleccionado") = a_int_idRegistroSeleccionado
        s_inicializarBotones()
        ' Order matters: s_parametrosURL writes the grid filter that s_enlazarGrilla then reads,
        ' and the explicit selection runs after binding so it applies whatever rows the filter
        ' returned.
        If Not IsPostBack Then ' Si la carga de la pagina es por primera vez 
            s_parametrosURL() ' 1. procedimiento que evalua parametros por URL 
            s_enlazarGrilla(sender, Nothing) ' 2. procedimiento que enlaza y llena la grilla 
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every permission check uses the page file name as its key, taken as the last path segment
    ''' cut at ".aspx"; for "/forms/doc/frm_a.aspx" the key is "frm_a".
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New samm_logica.Seguridad
        obj_seguridad.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = False
        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; s_seleccionarItemGrilla later replaces this script with
        ' one that carries the selected id.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"


        ' For a leaf company, create and share follow the role permissions; otherwise a
        ' multi-company table disables Nuevo and leaves the share button as it was.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.compra") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If


        ' When there is no "src", Nuevo is also limited by whether a document of this type can be
        ' created at all, checked against an empty document; with "src" the check is done in
        ' s_estableceGenerarDeOtroDoc.
        If imbNuevo.Enabled = True And Request.QueryString("src") = "" Then
            imbNuevo.Enabled = samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(-1), m_enu_tipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Must come after the check above so the form receives the final create permission.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"

        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout the user would switch to: a horizontal form shows the vertical
        ' icon.
        If web.f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the page file name with any query string removed.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

        ' Registers the client function s_actualizarXNuevoDoc, which posts back as a click on
        ' lnk_nuevoDoc; the key includes ClientID, so each page instance registers it once.
        s_scriptPostBackNuevoDoc()
    End Sub


    Private Sub s_scriptPostBackNuevoDoc()
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "lnkCargarScriptDOC" & Me.ClientID, "function s_actualizarXNuevoDoc(){" & Page.ClientScript.GetPostBackClientHyperlink(lnk_nuevoDoc, "") & "}", True)
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' On the first request Session gets the initial ViewState selection, which is 0 because
        ' nothing has been stored yet.
        If Not IsPostBack Then Session("a_int_idRegistroSeleccionado") = a_int_idRegistroSeleccionado
        If Not IsPostBack Then
            ' The application version is appended as a query string so the script URL changes
            ' whenever the version does, which forces browsers to fetch the new file.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "barraHerramientas", "../../js/Interfaz/barraHerramientas.js?" & samm_logica.Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & samm_logica.Aplicacion.f_str_version)
        End If
        ' RawUrl includes the query string, so it is split at "?" before the last segment is
        ' taken; "/x/doc_gasto.aspx?id=4" yields "doc_gasto".
        m_str_tabla = Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length - 1), ".aspx")(0)
        ' Dynamic sections are rebuilt during Init on every request so that their view state and
        ' postback events match the control tree again.
        s_inicializarControles()
        MyBase.popup = popupInterno
    End Sub

    ''' <summary>
    ''' The numbered steps run in a fixed order: views first, then the information panel, then the
    ''' MultiView is mounted in cph_general before the tabs bind to it, then the toolbar; the
    ''' initial state is applied only on the first request so postbacks keep their selection.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews() ' 3. procedimiento que crea los views con los controles ASCX inidicados a cargar 
        s_llenarInformacion() ' 4. procedimiento que trae la información del elemento seleccionado en la grilla y la muestra en el facet 
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw) ' 5. se agrega el multiview que contiene los views que tienen los ASCX
        Me.Tabs.s_enlazar() ' 6. se inicializa el control de los tabs que debe ser llenado posterior a agregar el multiview
        Me.barraHerramientas.s_enlazar(False) ' 7. se inicializa la barra de herramientas 
        If Not IsPostBack Then s_estadoInicial() ' 8. se establece estado inicial del formulario
    End Sub


    ''' <summary>
    ''' Looks up the tab functionality whose control name is this table, takes its first row's id,
    ''' asks Seguridad which sections the role may see, and wraps each section's user control in a
    ''' View named "svw_" plus the control name.
    ''' </summary>
    Public Sub s_crearViews()
        Dim newView As View 'Vista que contendrá a la sección del formulario
        Dim int_tabID As Integer
        Dim dtt_tabs As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & samm_logica.enu_tipoFuncionalidad.tab & " and nombreControl='" & Me.m_str_tabla & "'", "", "", "")
        Dim ascx_seccion As Control
        Dim tbl_marcoFormulario As Table, tr_fila As TableRow, td_columna As TableCell
        Dim tbl_registros As System.Data.DataTable
        Dim i As Integer = 0
        ' With no tab row m_mvw stays Nothing and no sections are created.
        If dtt_tabs.Rows.Count > 0 Then
            int_tabID = dtt_tabs.Rows(0)("id") 'obtener el ID del tab
            tbl_registros = New samm_logica.Seguridad().f_dtt_permisosTAB(web.f_str_rolActual, int_tabID) 'Obtener las secciones a las que tiene permiso
            m_mvw = New MultiView
            For Each obj_fila As DataRow In tbl_registros.Rows
                'crear sección y meterle los controles ascx
                newView = New View
                newView.ID = "svw_" & obj_fila("nombreControl") 'ID del ASCX
                ' Each section is framed by a full-width table: a content cell spanning three
                ' columns, then a footer row with a left corner image, a filler cell and a right
                ' corner image.
                tbl_marcoFormulario = New Table
                tbl_marcoFormulario.CellPadding = 0
                tbl_marcoFormulario.CellSpacing = 0
                tbl_marcoFormulario.Width = New Unit(100, UnitType.Percentage)
                tr_fila = New TableRow
                td_columna = New TableCell
                td_columna.ColumnSpan = 3
                td_columna.CssClass = "tbl_marcoFormulario"
                Dim str_nombreComponente As String
                'Siempre se tiene que crear el control de la tabla. Solo esta esta variable en el tab
                If obj_fila("nombreControl") <> Me.m_str_tabla Then
                    str_nombreComponente = obj_fila("nombreControl")
                    If str_nombreComponente = "inc_comentarios" Then
                        ' Reads the first row of the UsarHilosConversacion setting for the current
                        ' company; a non-empty value containing "False" swaps in
                        ' inc_comentariosAnt, and the View id is changed too, so s_mostrarTab must
                        ' make the same swap to find the view.
                        Dim str_usarHilo As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
                        If str_usarHilo <> "" And str_usarHilo.Contains("False") Then
                            str_nombreComponente = "inc_comentariosAnt"
                            newView.ID = "svw_inc_comentariosAnt"
                        End If
                    End If
                    ascx_seccion = LoadControl("~/controles/doc/" & str_nombreComponente & ".ascx") 'Crea sección y carga el control
                    AddHandler DirectCast(ascx_seccion, website.samm_componentes.Componente).ActualizaGrilla, AddressOf s_enlazarGrilla
                Else
                    str_nombreComponente = Me.m_str_tabla
                    ' A layout preference that is non-empty and not "1" loads the horizontal form
                    ' from formsH; empty or "1" loads formsV, the same rule Page_PreInit uses for
                    ' the master page.
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
                            web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ascx_seccion = LoadControl("~/controles/formsH/" & str_nombreComponente & ".ascx") 'Crea sección y carga el control
                    Else
                        ascx_seccion = LoadControl("~/controles/formsV/" & str_nombreComponente & ".ascx") 'Crea sección y carga el control
                    End If
                    ' The main form becomes the page's form reference and shares the page's
                    ' internal popup; its ActualizaGrilla event also rebinds the grid.
                    m_obj_formulario = ascx_seccion
                    m_obj_formulario.popup = popupInterno
                    AddHandler CType(ascx_seccion, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control id equals its component name, which is what s_mostrarTab and
                ' imbNuevo_Click pass to FindControl.
                ascx_seccion.ID = str_nombreComponente
                td_columna.Controls.Add(ascx_seccion)
                tr_fila.Controls.Add(td_columna)
                tbl_marcoFormulario.Controls.Add(tr_fila)
                'fila para pie de formulario
                tr_fila = New TableRow
                td_columna = New TableCell
                Dim img_esquina As New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                td_columna.Controls.Add(img_esquina)
                td_columna.HorizontalAlign = HorizontalAlign.Left
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)
                td_columna = New TableCell
                td_columna.CssClass = "td_pieFormulario"
                tr_fila.Controls.Add(td_columna)
                td_columna = New TableCell
                img_esquina = New Image
                img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                td_columna.Controls.Add(img_esquina)
                td_columna.HorizontalAlign = HorizontalAlign.Right
                td_columna.Width = New Unit(8, UnitType.Pixel)
                tr_fila.Controls.Add(td_columna)
                tbl_marcoFormulario.Controls.Add(tr_fila)

                newView.Controls.Add(tbl_marcoFormulario)
                m_mvw.Views.Add(newView)
                i += 1
            Next
            ' The first permitted section starts active.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Chooses a filter from the event: "actualizagrilla" (any case) uses the argument as the
    ''' filter; "guardarregistro" keeps the grid's filter and reselects the saved record;
    ''' "filtroAvanzado" carries "filter@message"; any other or missing argument reuses the grid's
    ''' stored filter. Client or supplier roles are then restricted to their own third party, and
    ''' the export link, total count and grid rows are refreshed.
    ''' </summary>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        'se hace el filtro por empresa SOLO en caso de que sea cliente o proveedor 
        Dim bln_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(web.f_str_rolActual, web.f_str_empresaUsuario)
        Dim bln_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaUsuario)
        Dim tbl_registros As System.Data.DataTable
        Dim str_filtro As String = ""
        ' Third-party id and branch condition of the signed-in user; a third-party id of 0 or less
        ' means no restriction is added below.
        Dim int_idTercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim sucursal As String = samm_logica.Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)

        If TypeOf (e) Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument

            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then 'Guardar 
                str_filtro = griPrincipal.a_str_filtro
                ' The grid is ordered by fechaModificacion DESC, so when that is the sort column,
                ' or no sort is stored, the saved record is expected at index 0.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                'Si es el tab datos del equipo, seguimos mostrando ese tab
                'Se arregla la barra de herramientas
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
                    Me.Tabs.s_inhabilitarLinks()
                    s_mostrarTab("inc_datosEquipo")
                    Me.Tabs.a_str_tabActivo = "inc_datosEquipo"
                    Me.Tabs.s_habilitarTab(Me.m_str_tabla)
                    barraHerramientas.a_bln_inhabilitarTodos = True
                    barraHerramientas.a_int_idDocumento = 0
                    barraHerramientas.s_enlazar(False)
                End If
                ' An argument containing "actualiza" carries a record id after a ten-character
                ' prefix; the first ten characters are dropped and the rest is selected, so ten
                ' prefix characters followed by 57 select record 57.
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument.ToString.Contains("actualiza") Then
                    s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument.ToString.Remove(0, 10)))
                End If
            ElseIf CType(e, WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
                If str_filtro <> "" Then
                    ' The part after "@" becomes the grid's filter message and the part before it
                    ' the filter.
                    griPrincipal.a_str_mensajeFiltro = str_filtro.Split("@")(1)
                    str_filtro = str_filtro.Split("@")(0)
                    'agregar filtro de back button desde módulo de gastos hacia compras recurrentes
                    If Request.QueryString("t") <> "" Then
                        griPrincipal.a_str_mensajeFiltro &= "," & Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & New capadatos.samm_datos.cat_subtipoCatalogo(Request.QueryString("t"), web.f_int_usuarioActual).a_str_subtipoCatalogo
                    End If
                End If
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If
        ' The export link is rebuilt except on the equipment-data save path.
        If TypeOf (e) IsNot System.Web.UI.WebControls.CommandEventArgs OrElse Not CType(e, WebControls.CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
            If str_filtro Is Nothing Then
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=','_blank');return false;"
            Else
                ' Single quotes and quote-percent pairs are replaced by fixed tokens before the
                ' filter is registered, and "+" becomes "%2B" because a literal plus in a query
                ' string decodes to a space.
                imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;"

            End If
        End If

        ' With no filter the role restriction becomes the whole filter. SQL binds AND tighter than
        ' OR, so a client with id 5 and a branch condition S gets "equ_equipo_id_tercero=5 and S
        ' or doc_documento_ot_id_tercero_cliente=5 and S"; with no branch it is just the two
        ' equalities joined by OR.
        If str_filtro Is Nothing Then
            If bln_esCliente Then
                If int_idTercero > 0 Then
                    If sucursal <> "" Then
                        str_filtro = " equ_equipo_id_tercero=" & int_idTercero & " and " & sucursal & " or doc_documento_ot_id_tercero_cliente=" & int_idTercero & " and " & sucursal

                    Else
                        str_filtro = " equ_equipo_id_tercero=" & int_idTercero & " or doc_documento_ot_id_tercero_cliente=" & int_idTercero

                    End If
                End If
            ElseIf bln_esProveedor Then
                If int_idTercero > 0 Then
                    str_filtro = " equ_equipo_id_tercero=" & int_idTercero & " or doc_documento_ot_id_tercero_proveedor=" & int_idTercero
                End If
            End If
        Else
            ' With an existing filter F the restriction is ANDed with F in parentheses; a supplier
            ' with id 5 gets "(F) and (equ_equipo_id_tercero_servicio=5 or
            ' doc_documento_ot_id_tercero_proveedor=5)".
            If bln_esCliente Then
                If int_idTercero > 0 Then
                    If sucursal <> "" Then
                        str_filtro = "(" & str_filtro & ") and (equ_equipo_id_tercero_servicio=" & int_idTercero & "  and " & sucursal & " or doc_documento_ot_id_tercero_cliente=" & int_idTercero & ")  and " & sucursal
                    Else
                        str_filtro = "(" & str_filtro & ") and (equ_equipo_id_tercero_servicio=" & int_idTercero & " or doc_documento_ot_id_tercero_cliente=" & int_idTercero & ")"
                    End If
                End If
            ElseIf bln_esProveedor Then
                If int_idTercero > 0 Then
                    str_filtro = "(" & str_filtro & ") and (equ_equipo_id_tercero_servicio=" & int_idTercero & " or doc_documento_ot_id_tercero_proveedor=" & int_idTercero & ")"
                End If
            End If
        End If
        ' From here a missing filter is treated as empty, so the export link and both queries
        ' receive a string.
        If str_filtro Is Nothing Then str_filtro = ""
        If TypeOf (e) IsNot System.Web.UI.WebControls.CommandEventArgs OrElse Not CType(e, WebControls.CommandEventArgs).CommandArgument.ToString.Contains("inc_datosEquipo") Then
            imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & Me.m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "' ,'_blank');return false;" 'variable filtro hace referencia a la grilla principal del módulo
            CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update() 'se debe llamar a esta ubicación dado que sino da error de acceso, parece ser error que viene de .net 3.5

            'Reporta el total de registros
            tbl_registros = capadatos.samm_datos.doc_documento_gasto.f_dttdoc_documento_gastos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("doc_documento.ot"))
            griPrincipal.s_establecerCantidadTotalRegistros(tbl_registros.Rows.Item(0)("cuenta"))

            'Enlaza la grilla
            web.f_str_columnasGrilla("doc_documento.gasto", False, True, False)
            ' The page query orders by newest modification and prefixes the grid's columns with
            ' the row limit from f_str_topBusquedas; the company is passed only when the table is
            ' multi-company, otherwise "".
            tbl_registros = capadatos.samm_datos.doc_documento_gasto.f_dttdoc_documento_gastos(str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("doc_documento.gasto", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("doc_documento.gasto"), web.f_str_empresaActual, ""))
            ' The grid stores the final filter, including any role restriction, and later rebinds
            ' without an explicit filter reuse it.
            griPrincipal.a_str_filtro = str_filtro 'se usa para poder reexportar los datos del ultimo filtro
            griPrincipal.s_enlazar(tbl_registros, False)
            'Si tiene un registro, se selecciona automáticamente
            If tbl_registros.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then
                griPrincipal.a_int_indiceSeleccionado = 0
                s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", tbl_registros.Rows(0)("id")))
            Else
                s_llenarInformacion()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the name matches an entry of the comma-separated list exactly and True
    ''' otherwise; entries are not trimmed, so "a, b" with name "b" returns True because the entry
    ''' is " b".
    ''' </summary>
    Private Function f_bln_OcultoDeTabla(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        Dim arr_campos As String() = p_str_campo.Split(",")
        For Each str_campo In arr_campos
            If p_str_nombreCampo = str_campo Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Turns query parameters into the grid filter. An "id" selects that record and ignores every
    ''' other filter; otherwise "e" sets an equipment filter, "ec" replaces it, and "est", "es",
    ''' "src" and "qry" are appended with " and ". For e=7&amp;est=3 the filter is "id_equipo=7 and
    ''' doc_documento_gasto_id_estadoTipodocumento=3".
    ''' </summary>
    Private Sub s_parametrosURL()
        ' "nuevo=1" opens the empty form before filters are read; the handler is called with
        ' Nothing arguments, which it does not use.
        If Request.QueryString("nuevo") = "1" Then ' nuevo
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then ' se selecciona un registro desde la url
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' Filtering by "id=N" makes the later bind return just that record.
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(Me.m_str_tabla)
        Else
            If Request.QueryString("e") <> "" Then ' se filtran los datos por un ID de equipo
                ' CLng(Val(...)) reads leading digits, so "12x" becomes 12 and a non-numeric value
                ' becomes 0.
                griPrincipal.a_str_filtro = "id_equipo=" & CLng(Val(Request.QueryString("e")))
            End If
            ' "ec" assigns rather than appends, so it replaces a filter set by "e".
            If Request.QueryString("ec") <> "" Then ' filtra los documentos con estado no 'Cancelada' 
                griPrincipal.a_str_filtro = "id_equipo=" & CLng(Val(Request.QueryString("ec"))) & " and doc_documento_gasto_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CAN'"
            End If
            If Request.QueryString("est") <> "" Then 'Filtrar por estado
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= "doc_documento_gasto_id_estadoTipodocumento=" & CLng(Val(Request.QueryString("est")))
            End If
            ' "a" excludes the CAN and CER codes; "c" and "d" match the single state id returned
            ' by f_int_estadoDocumento for CER and CAN respectively.
            If Request.QueryString("es") = "a" Then 'Filtrar por la misma regla que el filtro rápido de abiertos
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= "doc_documento_gasto_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CAN'" &
                            " AND doc_documento_gasto_doc_estadoTipoDocumento_estadoTipodocumento_codigo <> 'CER'" '--Solo documentos en curso
            ElseIf Request.QueryString("es") = "c" Then 'Filtrar por el estado cerrado
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= "doc_documento_gasto_id_estadoTipodocumento =" & samm_logica.Documento.f_int_estadoDocumento("CER", 2, web.f_str_empresaActual("doc_estadoTipoDocumento"))
            ElseIf Request.QueryString("es") = "d" Then 'Filtrar por el estado cancelado
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= "doc_documento_gasto_id_estadoTipodocumento =" & samm_logica.Documento.f_int_estadoDocumento("CAN", 2, web.f_str_empresaActual("doc_estadoTipoDocumento"))
            End If

            If Request.QueryString("src") <> "" Then 'Uso el parámetro src viene de documento padre. Si se asocia doc
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= "doc_documento_gasto_id_documento=" & CLng(Val(Request.QueryString("src")))
            End If

            ' "qry" is a key to a previously registered filter; its text is looked up and
            ' appended.
            If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then 'Filtro avanzado en un query string
                If griPrincipal.a_str_filtro <> "" Then
                    griPrincipal.a_str_filtro &= " and "
                End If
                griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
            End If

            ' "dalq" opens the empty form after the filter is built.
            If Request.QueryString("dalq") <> "" Then 'Crear documento derivado de alquiler
                imbNuevo_Click(Nothing, Nothing)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Activates the main form's view, clears its required-attribute flag and resets selection; the
    ''' Nuevo state is set after s_estadoInicial because that routine sets Inicial on a first
    ''' request, which would otherwise overwrite Nuevo.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & Me.m_str_tabla))
        DirectCast(m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(Me.m_str_tabla), formularioASCX).a_bln_atributoObligatorio = False
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
        s_llenarInformacion()
    End Sub


    ''' <summary>
    ''' With a record selected the info control is bound to this table and id; the HTML text is
    ''' rebuilt in every case from f_tbl_Informacion, which yields a blank 100-pixel cell when there
    ''' is no record.
    ''' </summary>
    Public Sub s_llenarInformacion()

        If a_int_idRegistroSeleccionado > 0 Then
            infPrincipal.a_str_tabla = Me.m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()
        End If
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
    End Sub

    Public Function f_tbl_Informacion() As Table
        Dim t_tabla As New Table
        Dim tr_fila As New TableRow
        Dim td_columna As New TableCell

        ' The document object is reloaded when it is missing or still has id 0, so a cached object
        ' for a real record is reused.
        If m_obj_documento Is Nothing AndAlso a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ElseIf Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id = 0 Then
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        End If
        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                ' Panel content in order: the state row, the document number, the labelled
                ' document text, then links built for the document and its equipment.
                t_tabla.Controls.Add(f_tr_estadoDocumento(m_obj_documento))

                Dim str_numeroReporte As New System.Web.UI.WebControls.Label
                Dim str_numDoc As New System.Web.UI.WebControls.Label


                str_numeroReporte.CssClass = "lbl_textoInformacion"
                str_numDoc.CssClass = "lbl_etiquetaInformacion"

                str_numDoc.Text = Resources.res_metadata.doc_documento_documento & ": "
                str_numeroReporte.Text = .a_str_documento
                td_columna.Controls.Add(f_lbl_numeroDoc(a_int_idRegistroSeleccionado, False))
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(str_numDoc)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                td_columna.Controls.Add(str_numeroReporte)
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                ' The same id is read as a work-order record only to get its equipment id for the
                ' links.
                Dim objOT As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
                td_columna.Controls.Add(f_tbl_linksDoc(a_int_idRegistroSeleccionado, objOT.a_int_id_equipo))
                td_columna.Controls.Add(New LiteralControl("<br/>"))
                ' Información de atributos

                s_agregarInfoAtributo(td_columna, m_obj_documento)

            End With
        Else
            td_columna.Style("height") = "100px"
        End If
        tr_fila.Controls.Add(td_columna)
        t_tabla.Controls.Add(tr_fila)
        Return t_tabla
    End Function

    ''' <summary>
    ''' For each value row that has free text or an option id, writes the attribute name and its
    ''' value: an option id above 0 shows that option's name, otherwise the free text; the heading
    ''' is added only when rows exist.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, p_documento As capadatos.samm_datos.doc_documento)
        Dim dtt_atributo_valores As New DataTable
        Dim lbl_informaciontexto As Label
        Dim lbl_informacionTitulo As Label

        If dtt_atributo_valores.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_informacionTitulo = New Label
            lbl_informacionTitulo.CssClass = "lbl_etiquetaInformacion"
            lbl_informacionTitulo.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(lbl_informacionTitulo)
            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If

        With dtt_atributo_valores
            For Each obj_fila As DataRow In .Rows
                If CStr(obj_fila("documentoAtributo").GetType.ToString) <> "System.DBNull" Or CStr(obj_fila("id_opcionAtributo").GetType.ToString) <> "System.DBNull" Then
                    lbl_informacionTitulo = New Label
                    lbl_informacionTitulo.CssClass = "lbl_etiquetaInformacion"
                    lbl_informacionTitulo.Text = obj_fila("cat_atributo_atributo") & ": "
                    p_td.Controls.Add(lbl_informacionTitulo)

                    lbl_informaciontexto = New Label()
                    lbl_informaciontexto.CssClass = "lbl_textoInformacion"

                    If CInt(obj_fila("id_opcionAtributo")) > 0 Then
                        lbl_informaciontexto.Text = New capadatos.samm_datos.equ_opcionAtributo(obj_fila("id_opcionAtributo"), web.f_int_usuarioActual).a_str_opcionAtributo
                    Else
                        lbl_informaciontexto.Text = obj_fila("documentoAtributo")
                    End If
                    p_td.Controls.Add(lbl_informaciontexto)
                    p_td.Controls.Add(New LiteralControl("<br/>"))
                End If
            Next
        End With

    End Sub

    Protected Sub Page_LoadComplete1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete

        ' "b=1" on the first request opens the attribute search popup as if the toolbar had sent
        ' "buscar|pop_buscarXatributos".
        If Not IsPostBack AndAlso Request.QueryString("b") <> "" AndAlso Request.QueryString("b") = 1 Then
            s_accionBarra("buscar|pop_buscarXatributos")
        End If
        ' se debe usar este método dado que la llamada por el master es para usar sólo el page_init. Cargar controles secundarios en el page_load trae problemas de validación de viewstate 
        If Me.Page.IsPostBack Then
            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_asociar") Then
                s_asociar(Me.Page.Request.Params(postEventArgumentID).ToString)
            End If
            If Me.Page.Request.Params(postEventSourceID).ToString.Contains("lkb_desasociar") Then
                s_desasociar(Me.Page.Request.Params(postEventArgumentID).ToString)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first "|" field of the argument is the linked document's id; its parent reference is set
    ''' to 0 and saved, then the current record is reselected so the panels show the change.
    ''' </summary>
    Public Sub s_desasociar(ByVal p_str_argumento As String)
        Dim obj_documento As New capadatos.samm_datos.doc_documento(p_str_argumento.Split("|")(0), web.f_int_usuarioActual)
        With obj_documento
            .a_int_id_documento = 0
            .f_strActualizar(Nothing)
        End With
        s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", a_int_idRegistroSeleccionado))

    End Sub

    ''' <summary>
    ''' ASP.NET allows MasterPageFile to be set only during PreInit; the layout rule matches the one
    ''' used to pick formsH or formsV.
    ''' </summary>
    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso _
                                  web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub


    ''' <summary>
    ''' Returns the page to a no-selection state: removes the user's serialized temp file, clears
    ''' grid and form selection, shows the main tab with tab links disabled, disables delete and
    ''' binds the toolbar with only "buscar" shown and no document.
    ''' </summary>
    Public Sub s_estadoInicial()
        s_eliminarSerializado()
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' The Inicial state is forced only on the first request, so callers that set Nuevo or
        ' Duplicar on a postback keep that state.
        If (Not IsPostBack) Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial ' se establece el formulario en estado inicial 
        End If

        s_mostrarTab(Me.m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    Public Sub s_eliminarSerializado()
        ' File path is the temp folder plus the RawUrl text from the first "doc_" up to ".aspx",
        ' an underscore, the user id and ".dat"; "/x/doc_gasto.aspx" for user 12 gives
        ' "doc_gasto_12.dat".
        Dim str_rutaArchivoSerializado As String = HttpContext.Current.Server.MapPath("../../archivos/temp/") & Request.RawUrl.Substring(Request.RawUrl.IndexOf("doc_"), Request.RawUrl.IndexOf(".aspx") - Request.RawUrl.IndexOf("doc_")) & "_" & web.f_int_usuarioActual & ".dat"

        If System.IO.File.Exists(str_rutaArchivoSerializado) Then
            System.IO.File.Delete(str_rutaArchivoSerializado)
        End If
    End Sub


    ''' <summary>
    ''' The command argument holds the record id. On a first request with "nc=1" and a comments link
    ''' present, the comments tab opens; otherwise the active view is shown again using its id
    ''' without the four-character "svw_" prefix, so "svw_inc_x" reopens "inc_x".
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        'Mostrarle el control de comentarios sin necesidad de dar clic
        If Not IsPostBack And Request.QueryString("nc") = "1" And Me.Tabs.FindControl("lnk_inc_comentarios") IsNot Nothing Then
            s_mostrarTab("inc_comentarios")
        Else
            s_mostrarTab(Right(m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID, m_mvw.Views.Item(m_mvw.ActiveViewIndex).ID.Length - 4))
        End If
        ' The document is reloaded here so the information panel, the state lookup and the toolbar
        ' below all use the selected record.
        m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' se enlaza la información en el facet Informacion 
        s_llenarInformacion()
        ' se da foco al formulario en la página.
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            imbEliminar.Enabled = False
        Else
            imbEliminar.Enabled = False
        End If
        ' Form locking is applied per record through s_bloquearPorEstado with the current form and
        ' id.
        s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)

        barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
        ' The toolbar takes a "|"-separated list of entries, each a command name followed by its
        ' parameters; the fixed entries all carry the selected id.
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(a_int_idRegistroSeleccionado, -1), False) &
            "|reportar,ot=" & a_int_idRegistroSeleccionado &
            "|planear,d=" & a_int_idRegistroSeleccionado &
            "|quienpaga,d=" & a_int_idRegistroSeleccionado &
            "|hojaVida,t=e,correo,d=" & a_int_idRegistroSeleccionado &
            "|itemDocumento,d=" & a_int_idRegistroSeleccionado &
            "|archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado &
            "|programar,ot=" & a_int_idRegistroSeleccionado &
            "|crearalquiler,src=" & a_int_idRegistroSeleccionado &
            "|reporteUnificado,idot=" & a_int_idRegistroSeleccionado &
            "|comodin,id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False

        'Obtener la información del Otro componente aprobar y cerrar OT
        Dim obj_estado As New capadatos.samm_datos.doc_estadoTipoDocumento(m_obj_documento.a_int_id_estadoTipoDocumento, -1)
        Dim str_barraHerramientasOculto As String = ""
        ' When the state code is NUE, CER or CAN, or the user cannot edit, every command of the
        ' work-order tab menu that is neither in the allowed list nor starts with "gen" is hidden.
        If obj_estado.a_str_estadoTipoDocumento_codigo = "NUE" Or _
            obj_estado.a_str_estadoTipoDocumento_codigo = "CER" Or _
            obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" Or _
            Not m_obj_formulario.a_bln_puedeEditar Then
            ' Obtener información el funcionalidades que son botones
            Dim dtt_botones As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("nombreControl='doc_documento_ot' and esmenu=1 and id_tipoFuncionalidad=" & samm_logica.enu_tipoFuncionalidad.tab, "", "id", web.f_str_empresaActual("gui_funcionalidad"))
            ' The first query finds the menu functionality and its first row's id selects the
            ' command rows under it.
            dtt_botones = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=" & dtt_botones.Rows(0)("id") & " and id_tipoFuncionalidad=" & samm_logica.enu_tipoFuncionalidad.comando, "", "id,nombreComando", web.f_str_empresaActual("gui_funcionalidad"))

            Dim arr_botonesPermitidos As String()
            ' CER and CAN allow fewer commands: planear, cerrar, reportar and reporteUnificado
            ' stay hidden.
            If obj_estado.a_str_estadoTipoDocumento_codigo = "CER" Or obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" Then
                arr_botonesPermitidos = {"aprobar", "hojaVida", "archivos", "pop_programacionTecnicos", "buscar", "correo", "parametros", "desmontarEquipo"}
            Else
                arr_botonesPermitidos = {"aprobar", "planear", "cerrar", "hojaVida", "archivos", "pop_programacionTecnicos", "buscar", "correo", "parametros", "desmontarEquipo", "reportar", "reporteUnificado"}

            End If
            For Each str_registro As DataRow In dtt_botones.Rows
                If Array.IndexOf(arr_botonesPermitidos, str_registro("nombreComando")) = -1 AndAlso Not str_registro("nombreComando").ToString.StartsWith("gen") Then
                    ' Names are collected with a leading comma that Substring(1) removes later, so
                    ' ",a,b" becomes "a,b".
                    str_barraHerramientasOculto &= "," & str_registro("nombreComando")
                End If
            Next
        End If
        ' aprobar and cerrar are hidden when their checks fail; when both fail the extra list is
        ' "aprobar,cerrar", which is appended to any other hidden commands.
        Dim str_aprobar As String = IIf(bln_sePuedeAprobar() = False, "aprobar", "")
        str_aprobar &= IIf(str_aprobar = "", "", ",") & IIf(bln_sePuedeCerrar() = False, "cerrar", "")

        If str_barraHerramientasOculto <> "" Then
            barraHerramientas.a_str_ocultarBotonBarra = str_barraHerramientasOculto.Substring(1) & IIf(str_aprobar = "", "", "," & str_aprobar)
        Else
            barraHerramientas.a_str_ocultarBotonBarra = str_aprobar
        End If
        barraHerramientas.s_enlazar(True)


        'Mostral el botón de impresión de reporte para exportar pdf. 
        Dim int_idReporte As Integer = samm_logica.Documento.f_int_obtener_idReporte(a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual)
        If int_idReporte > 0 Then
            If web.f_str_leerPreferencia(samm_logica.enu_preferencias.ReporteDesdePDF.ToString) <> "" Then
                If web.f_str_leerPreferencia(samm_logica.enu_preferencias.ReporteDesdePDF.ToString) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & int_idReporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
                End If
            Else
                imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
            End If

        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"

        End If
        ' Both update panels are refreshed so the button and toolbar changes render on
        ' asynchronous postbacks.
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Applies the same comments-control swap as s_crearViews, then activates "svw_" plus the name
    ''' and finds the control with that id in the active view.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        If Me.m_str_tabla <> p_str_nombreControl AndAlso p_str_nombreControl = "inc_comentarios" Then
            Dim str_usarHilo As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
            If str_usarHilo <> "" And str_usarHilo.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim obj_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Try

            ' Secondary sections are locked through reflection when Documento.f_bln_puedeEditar
            ' returns False for the record; every section is then bound to the selected id.
            If Not (Me.m_str_tabla = p_str_nombreControl) Then
                obj_control.GetType.GetMethod("s_establecerBloqueo").Invoke(obj_control, {Not samm_logica.Documento.f_bln_puedeEditar(a_int_idRegistroSeleccionado)})
            End If

            obj_control.GetType.GetMethod("s_enlazar").Invoke(obj_control, {a_int_idRegistroSeleccionado})

            ' On postback with a record, state-based locking is applied again after binding.
            If IsPostBack And a_int_idRegistroSeleccionado > 0 Then s_bloquearPorEstado(m_obj_formulario, a_int_idRegistroSeleccionado)
        Catch ex As Exception
            ' Reflection wraps errors thrown by the invoked method in an outer exception, so the
            ' inner one's message and object are passed on when present.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Event-handler overload: the command argument is the control name of the tab to show.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    Public Sub s_asociar(p_str_argumento As String)
        With CType(Me.Page, FormularioASPX)
            ' A second "|" field of 0 gives the associate title and anything else the disassociate
            ' title; the whole argument goes to the association popup.
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
            .popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
            .popup.a_str_parametro = p_str_argumento
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub

    'Evento para el click en el botón de filtrar. Se debe enviar la información de filtrado a la grilla
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In the Inicial state a search resets selection and binds the grid with the form's
        ' filter; in any other state the click only returns the form to Inicial and clears
        ' selection, so the next click searches.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial Then ' si el formulario se encuentra en estado inicial 
            s_estadoInicial()
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro)) ' se intenta enlazar la grilla con el parámetro de filtro del formulario 
            m_obj_formulario.Focus() ' se da foco ala control formulario 
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial ' se establece el valor inicial en el formulario 
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If

    End Sub

    ''' <summary>
    ''' The Duplicar state is set before s_estadoInicial, which leaves it unchanged on postbacks;
    ''' the cleared selection makes the next save a new record.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar
        a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
        s_eliminarSerializado()
    End Sub

    ' Evento click del botón Eliminar 
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        ' Only a confirmation popup opens here; its parameter is "eliminar|message|table|id", and
        ' the record is deactivated in popupInterno_aceptar when the confirmation returns.
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = "" 'Es el popup estándar, no va el control
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & Me.m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    ' evento click del botón girar 
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        ' Writes the opposite layout to the preference cookie: horizontal stores "1" and otherwise
        ' "0"; the redirect repeats the request so PreInit and the form loader read the new value.
        Dim str_disposicionPantalla As HttpCookie
        If web.f_bol_formularioHorizontal Then
            str_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            str_disposicionPantalla = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' A hundred-year expiry keeps the preference across browser sessions.
        str_disposicionPantalla.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(str_disposicionPantalla)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' Target of the s_actualizarXNuevoDoc client function: rebinds with the stored filter, then
    ''' reselects the current record.
    ''' </summary>
    Protected Sub lnk_nuevoDoc_Click(sender As Object, e As EventArgs) Handles lnk_nuevoDoc.Click
        s_enlazarGrilla(Nothing, Nothing)
        s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", a_int_idRegistroSeleccionado))
    End Sub

    ''' <summary>
    ''' Handles three popup results: "filtroAvanzado" resets and binds with its "filter@message"
    ''' argument, "aceptarConfirmar" with argument "eliminar" deactivates the selected record, and
    ''' "cambioEstado" rebinds and reselects the record its argument names.
    ''' </summary>
    Protected Sub popupInterno_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial
                s_estadoInicial()
                s_enlazarGrilla(sender, e)
            End If

            If CType(e, WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim str_error As String = ""
                    Dim obj_elemento As New capadatos.samm_datos.doc_documento_ot(web.f_int_usuarioActual)
                    ' The record is deactivated by setting its active flag to False rather than
                    ' removed; any error text from f_strActivar is thrown.
                    obj_elemento.a_int_id = a_int_idRegistroSeleccionado
                    obj_elemento.a_bol_active = False
                    str_error = obj_elemento.f_strActivar(Nothing)
                    If str_error <> "" Then
                        Throw New System.Exception(str_error)
                    End If
                    ' The form goes to Inicial before the grid rebinds, so a single remaining row
                    ' is selected automatically, and s_estadoInicial then clears that selection.
                    m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Inicial
                    'Al eliminar el registro se llena la grilla
                    s_enlazarGrilla(Nothing, Nothing)
                    ' el llenar el formulario con el estado inicial realiza la limpieza de los controles
                    s_estadoInicial()
                End If
            End If

            If CType(e, WebControls.CommandEventArgs).CommandName = "cambioEstado" Then
                s_enlazarGrilla(Nothing, Nothing)
                ' The command argument carries the record id, which s_seleccionarItemGrilla reads.
                s_seleccionarItemGrilla(Nothing, e)
                CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

            End If

        End If

    End Sub

    ' crea el manejador de los eventos que se generan al darse clic en la barra
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar's command argument has the form "command|popupControl", which s_accionBarra
        ' splits.
        s_accionBarra(CType(e, WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Sorting and paging change the visible rows, so the selection and form are reset.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The module prefix is the first three characters of the folder holding the page; for
        ' "/forms/doc/page.aspx" the segment "doc/" gives "doc", which names both the resource set
        ' and the popup folder.
        Dim str_prefijoModulo As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        Dim rsm_ResourceManager As New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_prefijoModulo, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' By default the title is the resource named by the second command field, the control is
        ' "prefix/name.ascx" and the parameter is the selected id.
        popup.a_str_titulo = rsm_ResourceManager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_prefijoModulo & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        ' Approving through the state-change popup also passes the state id returned for APR, as
        ' "id|stateId".
        If p_str_comando.Split("|")(1).ToLower = "pop_cambiarestado" AndAlso p_str_comando.Split("|")(0) = "aprobar" Then
            popup.a_str_parametro = a_int_idRegistroSeleccionado & "|" & samm_logica.Documento.f_int_estadoDocumento("APR", 11, web.f_str_empresaActual("doc_estadoTipoDocumento"))
        End If

        ' Parameter registration and equipment removal load controls from the equ folder, and like
        ' pop_overhall they receive "equipmentId|documentId", with the equipment read from the
        ' work-order record.
        If p_str_comando.Split("|")(1).ToLower = "pop_registrarparametros" Then
            popup.a_str_titulo = Resources.res_etiquetas_ort.pop_registrarParametros
            popup.a_str_control = "equ/" & p_str_comando.Split("|")(1) & ".ascx"

            Dim obj_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            popup.a_str_parametro = obj_ot.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If
        If p_str_comando.Split("|")(1).ToLower = "pop_overhall" Then
            Dim obj_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            popup.a_str_parametro = obj_ot.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If

        If p_str_comando.Split("|")(1).ToLower = "pop_desmontarequipo" Then
            popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "pop_desmontarEquipo")
            popup.a_str_control = "equ/" & p_str_comando.Split("|")(1) & ".ascx"

            Dim obj_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            popup.a_str_parametro = obj_ot.a_int_id_equipo & "|" & a_int_idRegistroSeleccionado
        End If
        ' The popup is shown only after all its properties are set.
        popup.a_bol_visible = True
    End Sub
End Class

End Namespace
