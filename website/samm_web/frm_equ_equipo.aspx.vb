' Runs the equipment page: a grid of records on one side and a tabbed detail area on the other,
' whose tabs are user controls chosen by the role's tab permissions. Page_PreInit picks the
' horizontal or vertical master from the saved layout preference. Page_Init takes the table name
' from the URL and builds the views, tabs and toolbar. Page_Load sets button permissions and, on
' first load only, applies URL parameters and binds the grid. Selecting a grid row stores its id
' in ViewState, and that id drives the tabs, the summary panel, the toolbar links and the print
' target. s_estadoInicial resets the id to 0, and popup replies feed the filter, delete and save
' commands back into s_enlazarGrilla.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles

Namespace samm_web
Partial Public Class frm_equ_equipo
    Inherits FormularioASPX

    ''' <summary>
    ''' Built by s_crearViews on every request with one View per permitted tab, each with ID "svw_"
    ''' plus the tab's control name. It is only assigned when the menu query finds a tab row for
    ''' this table.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main-section user control, cast to formularioASCX in s_crearViews for the row whose
    ''' control name equals the table name. Most handlers read its state and selected id, or set its
    ''' permission flags.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", set in Page_Init. It serves as the permission key, the main
    ''' tab and control name, the popup table argument and the export table name.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission cached by s_inicializarBotones on each Load and read when a row is
    ''' selected.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' IdentIficador del registro seleccionado de la tabla
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' ViewState returns Nothing for an unset key, which converts to 0 for the Integer
            ' result. A fresh page therefore reads 0, meaning no record is selected.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Remembers the last filter that came from the form's search (ActualizaGrilla). A later
    ''' advanced filter flagged as additive is joined to it, and ViewState keeps it across
    ''' postbacks.
    ''' </summary>
    Public Property t_str_filtroFormulario() As String
        Get
            Return CType(ViewState("t_str_filtroFormulario"), String)
        End Get
        Set(ByVal value As String)
            ViewState("t_str_filtroFormulario") = value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here: the table name must be known before s_inicializarControles builds views
    ''' keyed on it. The dynamic views are created in Init so they exist again on postback before
    ''' their view state and events are processed.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        'Obtiene el nombre de la tabla asociada al formulario a partir del URL del ASPX
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)

        'Crea las secciones de formulario (tabs)
        s_inicializarControles()
        ' Points the base page's popup member at this page's popup control, so s_accionBarra and
        ' s_propiedadesPopup drive the same control that imbEliminar_Click sets directly.
        popup = popupInterno

        ' When the query key t equals 11, the browser title and the page heading are replaced by
        ' the "componentes" label from res_etiquetas_equ. A missing key does not match.
        If Request.QueryString("t") = 11 Then
            Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "componentes")
            lbl_tituloPagina.Text = Title
        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs on every request, before the first-load branch, because it fills
        ' m_bln_puedeEliminar and the form's permission flags. s_seleccionarItemGrilla reads these
        ' when a record id arrives in the URL.
        s_inicializarBotones()
        'validarIntervaloAtributo, que llama la ventana de edición de variables de la pestaña de variables
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "reporte", "../../js/reporte/reporte.js?" & samm_logica.Aplicacion.f_str_version)

        'En la primer carga del formularo, enlaza la grilla
        If Not IsPostBack Then

            ' Must run before the first bind. It writes the grid's stored filter and selection,
            ' and s_enlazarGrilla reads that stored filter when called with no event arguments.
            s_parametrosURL()

            'Carga información inicial en los controles
            s_enlazarGrilla(sender, Nothing)

            'Selecciona item de la grilla pasado por parámetro desde otro formulario
            If Me.a_int_idRegistroSeleccionado > 0 Then
                ' The CommandArgument carries the record id, which is how s_seleccionarItemGrilla
                ' expects its input from every caller.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.a_int_idRegistroSeleccionado))
            End If


        End If

    End Sub

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar's CommandArgument is expected as "command|resourceKey". s_accionBarra splits
        ' it on "|".
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In state g this click runs the search: it clears the selection and rebinds the grid with
        ' the form's filter under the "ActualizaGrilla" command. In any other state it only
        ' switches the form back to state g, blanks the summary and resets, so a second click is
        ' needed to search.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.g Then
            s_estadoInicial()
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.g
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion(Nothing)
            s_estadoInicial()
        End If


    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' Resets before setting state i, because s_estadoInicial only forces state g on first
        ' load. Setting i afterwards therefore sticks, and state i also stops s_enlazarGrilla from
        ' auto-selecting a single result.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.i
        s_llenarInformacion(Nothing)


    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = website.Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-joined confirmation payload "eliminar|message|table|id". popup_aceptar acts on the
        ' reply when its command is aceptarConfirmar with argument eliminar.
        popupInterno.a_str_parametro = "eliminar|" & website.Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & CStr(Me.a_int_idRegistroSeleccionado)
        popupInterno.a_bol_visible = True

        ' Forces the master's upp_barra UpdatePanel to re-render in a partial postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click

        ' Writing "1" makes Page_PreInit choose the vertical master and "0" the horizontal one.
        ' The value written is the opposite of the current f_bol_formularioHorizontal result, so
        ' each click flips the layout.
        Dim l_ck_disposicion As HttpCookie

        'Crea o actualiza cookie con disposición de pantalla vertical
        If web.f_bol_formularioHorizontal Then
            l_ck_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_ck_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        'Existe duración de la sesión
        l_ck_disposicion.Expires = DateTime.Now.AddYears(100)

        'Almacena la cookie
        Response.Cookies.Add(l_ck_disposicion)

        ' The master page can only be changed in PreInit, so a redirect to the same URL starts a
        ' fresh request that applies the new layout.
        Response.Redirect(Request.RawUrl)


    End Sub

    '''<summary>
    ''' Cambia la ubicación de los elementos en la página a partir de la cookie que indica 
    ''' si la pantalla esta en modo vertical u horizontal
    '''</summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        ' Only a non-empty value other than "1" selects the horizontal master. Empty, missing or
        ' "1" fall to the vertical one.
        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"

        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If

    End Sub

    ''' <summary>
    ''' Mnuestra el control correspondiente al tab que se ha seleccionado
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)

        ' Reloads the selected record so f_bol_habilitarTabs can recompute the hidden hourmeter
        ' tabs before the clicked tab, named in CommandArgument, is shown through the string
        ' overload.
        Dim l_equipo As New equ_equipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        f_bol_habilitarTabs(l_equipo)

        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)

    End Sub

    ''' <summary>
    ''' Muestra los detalles de un Item seleccionado en la grilla
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)

        ' The CommandArgument object is converted implicitly to Integer. Every other step in this
        ' method reads the id from this property.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        Dim l_equipo As New equ_equipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)


        ' View IDs carry the 4-character prefix "svw_", so Right(ID, Length - 4) recovers the
        ' control name, for example "svw_equ_equipo" gives "equ_equipo". When the catalog handles
        ' hourmeters, the current tab is re-shown for the new id.
        If f_bol_habilitarTabs(l_equipo) Then
            s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        Else
            'Muestra la página de vista principal y posiciona el tab principal de la vista.
            If Tabs.a_str_tabActivo = m_str_tabla Then
                ' When the hourmeter tabs are hidden and the main tab is active, view 0 is shown.
                ' Otherwise the current tab is re-bound.
                s_mostrarTab(Right(m_mvw.Views(0).ID, m_mvw.Views(0).ID.Length - 4))

            Else
                'Recuerda el último tab mostrado
                s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

            End If
        End If

        'Muestra los datos del equipo seleccionado en la vista principal
        s_llenarInformacion(l_equipo)

        m_obj_formulario.Focus()

        ' Each "|" segment pairs a toolbar button key with the query text passed to it, with the
        ' key before the first comma. For id 42 it starts "nuevaSol,ide=42|nuevaOT,ide=42|…" and
        ' ends "equSIOT,42". The enviarmail entry uses the manufacturer id from
        ' f_int_idFabricante.
        barraHerramientas.a_str_parametrosLink = "nuevaSol,ide=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "nuevaOT,ide=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "archivos,t=arc&tab=equ_equipo&id=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "hojaVida,t=e&id=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "verOts,e=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "evento,e=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "enviarmail,f=" & f_int_idFabricante() & "|" &
                                                 "cotizacion,t=t&id_equipo=" & Me.a_int_idRegistroSeleccionado & "|" &
                                                 "equSIOT," & Me.a_int_idRegistroSeleccionado

        ' Assigned before s_verBotonesBarra, which appends to this list with "&=". Reversing the
        ' order would overwrite the create-document entries.
        barraHerramientas.a_str_ocultarBotonBarra = f_str_sucursalSoporte(Me.a_int_idRegistroSeleccionado)

        'Verifica los permisos de visualización de botones
        s_verBotonesBarra()


        'Habilita todos los botones de barra
        barraHerramientas.a_bln_inhabilitarTodos = False
        ' Rebinds the toolbar with the selection flags just set, after the list of hidden buttons
        ' is complete.
        barraHerramientas.s_enlazar(True)

        If m_bln_puedeEliminar Then
            ' Delete stays enabled only with permission and when f_bln_registroPorDefecto is False
            ' for the form's uid. A Nothing uid is passed as "".
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))

        Else
            imbEliminar.Enabled = False

        End If

        ' A report id above 0 combined with the imprimirPDF preference "1" makes the print button
        ' open exportarReporte in a new window with exportPDF=1. Every other case uses the
        ' popup_ventanaNuevo "imp" script for this id.
        Dim l_int_idReporte = Equipo.f_int_obtener_idReporte(web.f_str_empresaActual, web.f_int_usuarioActual)
        Dim l_str_ruta = "../.."

        'Verifica los permisos de reportes
        Dim l_str_script As String = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & CStr(Me.a_int_idRegistroSeleccionado) & "');return false;"

        If l_int_idReporte > 0 Then

            If Not web.f_str_leerPreferencia(enu_preferencias.imprimirPDF.ToString) = "" Then
                If web.f_str_leerPreferencia(enu_preferencias.imprimirPDF.ToString) = "1" Then
                    imbImprimir.OnClientClick = "javascript:window.open('" & l_str_ruta & "/forms/rep/exportarReporte.aspx?r=" & l_int_idReporte & "&acep=1&t=doc_documento_salida&key=rfi&id=" & CStr(Me.a_int_idRegistroSeleccionado) & "&exportPDF=1','_blank')"
                Else
                    imbImprimir.OnClientClick = l_str_script
                End If

            Else
                imbImprimir.OnClientClick = l_str_script
            End If

        Else
            imbImprimir.OnClientClick = l_str_script
        End If

        ' Both panels are refreshed so the new button scripts and toolbar state reach the browser
        ' in a partial postback.
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


    End Sub

    ''' <summary>
    ''' Verifica si al usuario se le permite crear solicitudes de servicio u OT
    ''' </summary>
    Sub s_verBotonesBarra()

        ' Appends "nuevaSol" or "nuevaOT" to the hidden-button list, adding a comma only when the
        ' list is non-empty. For example "" becomes "nuevaSol" and then "nuevaSol,nuevaOT". A
        ' button is hidden when the role lacks create permission on that document table or when
        ' Documento.f_bol_CreaDocumentoSinEstadoInicial returns False for its key.
        Dim l_sec_permisos As New Seguridad
        l_sec_permisos.s_setPermisos(web.f_str_rolActual)

        If Not l_sec_permisos.f_bln_tienePermiso("doc_documento_solicitud", "crear") OrElse Not Documento.f_bol_CreaDocumentoSinEstadoInicial("genSol") Then
            barraHerramientas.a_str_ocultarBotonBarra &= IIf(barraHerramientas.a_str_ocultarBotonBarra = "", "nuevaSol", ",nuevaSol")

        End If

        If Not l_sec_permisos.f_bln_tienePermiso("doc_documento_ot", "crear") OrElse Not Documento.f_bol_CreaDocumentoSinEstadoInicial("genOT") Then
            barraHerramientas.a_str_ocultarBotonBarra &= IIf(barraHerramientas.a_str_ocultarBotonBarra = "", "nuevaOT", ",nuevaOT")

        End If


    End Sub


    ''' <summary>
    ''' Ordena la grilla por el campo seleccionado. El recuerdo de la posición de la gríla se realiza por 
    ''' defecto en la necesidad.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar

        ' Sorting and paging only reset the form, clearing the selection, because the grid's row
        ' positions change.
        s_estadoInicial()

    End Sub

    ''' <summary>
    ''' Recarga el formulario al cambiar de página de la grilla. El recuerdo de la página de la gríla 
    ''' se realiza por defecto en la necesidad.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar

        s_estadoInicial()

    End Sub

#Region " Funciones privadas "


    ''' <summary>
    ''' Relies on m_obj_formulario existing, so it must run after Page_Init has built the views.
    ''' Permissions come from the current role and are keyed by m_str_tabla.
    ''' </summary>
    Sub s_inicializarBotones()

        Dim l_sec_permisos As New Seguridad
        l_sec_permisos.s_setPermisos(web.f_str_rolActual)

        'Carga la información de permisos de grabación y borrado por ser utilizado repeditamente
        m_bln_puedeEliminar = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "eliminar")

        'Establece la restricción de botones del formulario de acuerdo con la tabla, permisos generales y de las CRUDs
        imbImprimir.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The generic print script is set only on first load. Selecting a record replaces it with
        ' a record-specific script, and on postbacks the last assigned script is kept.
        If Not IsPostBack Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        'Solo las empresas hoja pueden crear nuevos registros
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "compartir")

        Else
            'Solo pueden crear si la tabla NO ES MULTIEMPRESA, en tablas multiempresa solo se crean registros que compartan con las empresas padres
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("equ_equipo") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "duplicar")
        ' Mirrors the final state of New, so the form follows the company and table rules as well
        ' as the permission.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_sec_permisos.f_bln_tienePermiso(m_str_tabla, "editar")

        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' Opens the help index in a new window, passing the page file name as frm.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"


    End Sub

    ''' <summary>
    ''' Inicializa las secciones del formulario
    ''' </summary>
    Sub s_inicializarControles()

        'Crea los views que contendrán la carga de controles de usuario
        Call s_crearViews()
        ' The MultiView goes into the master's cph_general placeholder inside the FORM_NAME form.
        ' Adding it during Init lets its views take part in view-state loading.
        Me.Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()

        barraHerramientas.s_enlazar(False)

        'Inicializa el formulario
        If Not IsPostBack Then
            ' Only the first load resets the form, so on postbacks the selection kept in view
            ' state survives.
            s_estadoInicial()

        End If

    End Sub

    ''' <summary>
    ''' Carga la información en los controles de acuerdo con el identificador proporcionado
    ''' </summary>
    ''' <param name="p_equipo">Identificador del registro a cargar</param>
    Sub s_llenarInformacion(ByVal p_equipo As samm_datos.equ_equipo)

        If p_equipo Is Nothing Then
            ' A Nothing argument is replaced by a record built with id -1, so the property reads
            ' below have an object. A non-positive id also blanks the mobile panel.
            p_equipo = New samm_datos.equ_equipo(-1)
        End If

        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
        ' The summary tables are rendered to plain HTML strings. Any server controls inside them
        ' lose their server-side events, which is why the status link is handled in
        ' Page_LoadComplete.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(p_equipo), False)
        InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(p_equipo), False)

        ' Only a saved record (id above 0) gets the mobile button block. Otherwise both mobile
        ' HTML fields are cleared.
        If p_equipo.a_int_id > 0 Then
            InformacionMovil.a_str_textoHtmlMovil = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovilBotones(p_equipo), False) ' funciones comunes
        Else
            InformacionMovil.a_str_textoHtmlMovil = ""
            InformacionMovil.a_str_textoHtml = ""

        End If

        InformacionMovil.a_str_tabla = m_str_tabla
        InformacionMovil.a_int_id = Me.a_int_idRegistroSeleccionado
        InformacionMovil.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Builds a one-row table whose first cell stacks name, catalog link, serial, third-party link
    ''' and highlighted attributes. The work-order, contract and support block joins that cell in
    ''' vertical layout or gets its own second cell in horizontal layout.
    ''' </summary>
    Function f_tbl_Informacion(ByVal p_equipo As samm_datos.equ_equipo) As Table


        Dim tbl As New Table
        Dim tr_tr As New TableRow
        Dim td_td As New TableCell
        Dim lbl_titulo As Label
        Dim lbl_texto As Label

        ' The headline fields come from a fresh load by the selected id, while attributes and the
        ' status block use p_equipo.
        Dim l_equipo As New samm_datos.equ_equipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        'Lista
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.equ_equipo_equipo & ": "
        lbl_texto.Text = l_equipo.a_str_equipo
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        'Lista
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo & ": "
        ' The label text is raw anchor HTML linking to the catalog form by id. The catalog name is
        ' loaded with -1 as the second constructor argument.
        lbl_texto.Text = "<a class='lbl_textoInformacion' href='../../forms/cat/cat_catalogo_equipo.aspx?id=" & l_equipo.a_int_id_catalogo_equipo & "'>" & New samm_datos.cat_catalogo_equipo(l_equipo.a_int_id_catalogo_equipo, -1).a_str_catalogo_equipo & "</a>"
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        'Texto
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.equ_equipo_equipo_serial & ": "
        lbl_texto.Text = l_equipo.a_str_equipo_serial
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        'Lista
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.ter_tercero_tercero & ": "
        ' Same pattern as the catalog link, pointing to the third-party form and loading the name
        ' for the current user.
        lbl_texto.Text = "<a class='lbl_textoInformacion' href='../../forms/ter/ter_tercero.aspx?id=" & l_equipo.a_int_id_tercero & "'>" & New samm_datos.ter_tercero(l_equipo.a_int_id_tercero, web.f_int_usuarioActual).a_str_tercero & "</a>"

        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)

        s_agregarInfoAtributo(td_td, p_equipo)

        If Not (web.f_bol_formularioHorizontal) Then
            ' Vertical layout keeps everything in one cell.
            s_infoTDinformacion(td_td, p_equipo)
        End If

        tr_tr.Controls.Add(td_td)

        If (web.f_bol_formularioHorizontal) Then
            ' Horizontal layout moves the status block into a second cell of the same row.
            td_td = New TableCell

            s_infoTDinformacion(td_td, p_equipo)
            tr_tr.Controls.Add(td_td)

        End If

        tbl.Controls.Add(tr_tr)

        Return tbl

    End Function

    ''' <summary>
    ''' Mobile variant: the first row holds name, catalog link and serial in three cells. The second
    ''' row holds third party, highlighted attributes and hourmeter/warranty. In horizontal layout
    ''' an extra status cell is appended to the first row, and that row is added to the table again.
    ''' </summary>
    Function f_tbl_InformacionMovil(ByVal p_equipo As samm_datos.equ_equipo) As Table


        Dim tbl As New Table
        Dim tr_tr As New TableRow
        Dim td_td As New TableCell
        Dim lbl_titulo As Label
        Dim lbl_texto As Label

        Dim l_equipo As New samm_datos.equ_equipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        'Texto
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.equ_equipo_equipo & ": "
        lbl_texto.Text = l_equipo.a_str_equipo
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        ' Unlike the desktop table, each field gets its own cell, so the mobile row lays fields
        ' out side by side.
        tr_tr.Controls.Add(td_td)

        '-----------------------------
        'Lista
        td_td = New TableCell
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo & ": "
        lbl_texto.Text = "<a class='lbl_textoInformacion' href='../../forms/cat/cat_catalogo_equipo.aspx?id=" & l_equipo.a_int_id_catalogo_equipo & "'>" & New samm_datos.cat_catalogo_equipo(l_equipo.a_int_id_catalogo_equipo, -1).a_str_catalogo_equipo & "</a>"
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        tr_tr.Controls.Add(td_td)
        '-----------------------------
        'Texto
        td_td = New TableCell
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.equ_equipo_equipo_serial & ": "
        lbl_texto.Text = l_equipo.a_str_equipo_serial
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        tr_tr.Controls.Add(td_td)
        '-----------------------------
        tbl.Controls.Add(tr_tr)

        Dim tr_tr2 As New TableRow()

        td_td = New TableCell
        'Lista
        lbl_texto = New Label
        lbl_titulo = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = website.Resources.res_metadata.ter_tercero_tercero & ": "
        lbl_texto.Text = "<a class='lbl_textoInformacion' href='../../forms/ter/ter_tercero.aspx?id=" & l_equipo.a_int_id_tercero & "'>" & New samm_datos.ter_tercero(l_equipo.a_int_id_tercero, web.f_int_usuarioActual).a_str_tercero & "</a>"
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_titulo)
        td_td.Controls.Add(New LiteralControl("<br/>"))
        td_td.Controls.Add(lbl_texto)
        tr_tr2.Controls.Add(td_td)

        td_td = New TableCell

        ' Same attribute rules as the desktop list, via the mobile copy of the method.
        s_agregarInfoAtributoMovil(td_td, p_equipo)
        tr_tr2.Controls.Add(td_td)

        td_td = New TableCell
        ' Hourmeter and warranty appear only in the mobile table. The desktop table has no call to
        ' this method.
        s_agregarInfoGarantiaHorometro(td_td, p_equipo)
        tr_tr2.Controls.Add(td_td)

        tbl.Controls.Add(tr_tr2)

        If (web.f_bol_formularioHorizontal) Then
            td_td = New TableCell

            s_infoTDinformacion(td_td, p_equipo)
            tr_tr.Controls.Add(td_td)
            tbl.Controls.Add(tr_tr)

        End If


        Return tbl

    End Function

    ''' <summary>
    ''' Returns a single cell with the mobile status block only in vertical layout. In horizontal
    ''' layout the table holds an empty row.
    ''' </summary>
    Function f_tbl_InformacionMovilBotones(ByVal p_equipo As samm_datos.equ_equipo) As Table

        Dim tbl As New Table
        Dim tr_tr As New TableRow
        Dim td_td As New TableCell

        Dim l_equipo As New samm_datos.equ_equipo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        If Not (web.f_bol_formularioHorizontal) Then
            td_td = New TableCell
            s_infoTDinformacionMovil(td_td, p_equipo)
            tr_tr.Controls.Add(td_td)

        End If


        tbl.Controls.Add(tr_tr)


        Return tbl

    End Function

    ''' <summary>
    ''' Differs from s_infoTDinformacion only in the work-order step, which in the mobile form omits
    ''' the label and the leading line break.
    ''' </summary>
    Private Sub s_infoTDinformacionMovil(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        s_numeroOTSMovil(p_td, p_equipo)
        s_infoContrato(p_td, p_equipo)
        s_infoSoporte(p_td, p_equipo)

    End Sub

    Private Sub s_infoTDinformacion(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        s_numeroOTS(p_td, p_equipo)
        s_infoContrato(p_td, p_equipo)
        s_infoSoporte(p_td, p_equipo)

    End Sub


    ''' <summary>
    ''' Muestra el views correspondiente a la carpeta asociada al tab seleccionado
    ''' </summary>
    ''' <param name="p_str_nombreControl">Nombre del control asociado al tab a mostrar</param>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)

        ' Activates the view named "svw_" plus the control name. It then finds the control with
        ' that exact ID inside the active view and invokes its public s_enlazar method with the
        ' selected id. Any tab control must expose s_enlazar taking one argument.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        Dim l_obj_control As Control
        Dim l_met_metodo As System.Reflection.MethodInfo

        l_obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' GetMethod returns Nothing when the control has no public s_enlazar. The Invoke call
        ' below then fails and lands in the Catch.
        l_met_metodo = l_obj_control.GetType.GetMethod("s_enlazar")

        Try
            l_met_metodo.Invoke(l_obj_control, New Object() {Me.a_int_idRegistroSeleccionado})

        Catch ex As Exception

            ' Reflection wraps errors raised inside the invoked method in an outer exception. The
            ' inner one, when present, supplies the message and becomes the new inner exception,
            ' so the tab control's own error is what surfaces.
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))

        End Try


    End Sub

    ''' <summary>
    ''' Carga las secciones para el formulario
    ''' </summary>
    Public Sub s_crearViews()

        Dim l_vws_items As View
        Dim l_int_idFuncionalidadPadre As Integer

        'Obtiene las opciones del menú asociadas a la tabla del formulario
        Dim l_dtt_menu As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & enu_tipoFuncionalidad.tab & " and nombreControl='" & m_str_tabla & "'", "", "", "")
        If l_dtt_menu.Rows.Count > 0 Then

            l_int_idFuncionalidadPadre = l_dtt_menu.Rows(0)("id")

            'Carga las opciones de las que tiene permiso
            Dim l_sec_permisos As New Seguridad
            l_dtt_menu = l_sec_permisos.f_dtt_permisosTAB(web.f_str_rolActual, l_int_idFuncionalidadPadre)

            m_mvw = New MultiView

            ' Each permitted row becomes a View holding a framing table: one content row spanning
            ' 3 columns, then a footer row of left image, filler cell and right image.
            For Each l_drw_menu As DataRow In l_dtt_menu.Rows

                l_vws_items = New View
                l_vws_items.ID = "svw_" & l_drw_menu("nombreControl")

                Dim l_tbl_marco As New Table
                l_tbl_marco.CellPadding = 0
                l_tbl_marco.CellSpacing = 0
                l_tbl_marco.Width = New Unit(100, UnitType.Percentage)

                Dim l_tr_marco As New TableRow
                Dim l_td_marco As New TableCell
                Dim l_img_marco As Image
                Dim l_ctl_control As Control
                Dim nombreSeccion As String
                l_td_marco.ColumnSpan = 3
                l_td_marco.CssClass = "tbl_marcoFormulario"

                'Si es la seccion principal la carga al comienzo de la lista
                If l_drw_menu("nombreControl") <> m_str_tabla Then
                    nombreSeccion = l_drw_menu("nombreControl")
                    l_ctl_control = LoadControl("~/controles/equ/" & nombreSeccion & ".ascx")

                Else
                    nombreSeccion = m_str_tabla


                    If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                        l_ctl_control = LoadControl("~/controles/formsH/" & nombreSeccion & ".ascx")
                    Else
                        l_ctl_control = LoadControl("~/controles/formsV/" & nombreSeccion & ".ascx")
                    End If

                    m_obj_formulario = CType(l_ctl_control, formularioASCX)

                    'Asocia y resuelve eventos al control de la grilla desde el formulario
                    AddHandler CType(l_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla

                End If

                ' The control's ID equals its section name. s_mostrarTab depends on this when it
                ' calls FindControl.
                l_ctl_control.ID = nombreSeccion
                l_td_marco.Controls.Add(l_ctl_control)
                l_tr_marco.Controls.Add(l_td_marco)
                l_tbl_marco.Controls.Add(l_tr_marco)

                l_tr_marco = New TableRow
                l_td_marco = New TableCell
                l_img_marco = New Image
                l_img_marco.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_td_marco.Controls.Add(l_img_marco)
                l_td_marco.HorizontalAlign = HorizontalAlign.Left
                l_td_marco.Width = New Unit(8, UnitType.Pixel)
                l_tr_marco.Controls.Add(l_td_marco)
                l_td_marco = New TableCell
                l_td_marco.CssClass = "td_pieFormulario"
                l_tr_marco.Controls.Add(l_td_marco)
                l_td_marco = New TableCell
                l_img_marco = New Image
                l_img_marco.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_td_marco.Controls.Add(l_img_marco)
                l_td_marco.HorizontalAlign = HorizontalAlign.Right
                l_td_marco.Width = New Unit(8, UnitType.Pixel)
                l_tr_marco.Controls.Add(l_td_marco)
                l_tbl_marco.Controls.Add(l_tr_marco)

                l_vws_items.Controls.Add(l_tbl_marco)
                m_mvw.Views.Add(l_vws_items)

            Next

            ' The first permitted tab is active by default.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If


    End Sub


    ''' <summary>
    ''' Modifica el filtro de la grilla de acuerdo con el parámetro proporcionado y la actualiza. Si
    ''' el filtro proviene del formulario entonces deja la información de la grilla en el estado anterior
    ''' pero si el filtro proviene de la grilla, muestra la información del formulario en estado inicial.
    ''' </summary>
    ''' <param name="sender">Objeto que origina el evento</param>
    ''' <param name="e">Argumento del evento</param>
    Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)

        Dim booMostrarAlquiler As Boolean
        Dim bol_verPendientes As Boolean

        ' Client and provider roles restrict rows to the authenticated third party below. The
        ' client check is tested first and wins when both are true.
        booMostrarAlquiler = Perfil.f_bool_esCliente(web.f_str_rolActual, web.f_str_empresaUsuario)
        bol_verPendientes = Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaUsuario)

        Dim l_int_idProveedor As Integer

        l_int_idProveedor = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)


        Dim l_str_filtroGrilla = ""
        Dim strFiltroAvanzado = ""
        Dim bln_filtroAvanzado As Boolean

        Dim l_str_sucursal As String
        Dim l_dtt_datos As DataTable
        Dim l_str_columnas As String
        Dim l_str_join As String
        Dim l_str_columnasNombre As String

        ' Branch restriction for the authenticated user. A non-empty value is inserted as SQL text
        ' into the client restriction.
        l_str_sucursal = Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)

        'Verifica el filtro de grilla actual de acuerdo con el evento que ha desencadenado la actualización de datos de la grilla
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then

            'Si el comando es de actualización de grilla, entonces toma como filtro base el filtro proporcionado por el formulario
            'menos las restricciones del filtro avanzado, si lo hubiera
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then

                'Almacena el filtro proporcionado por el formulario
                griPrincipal.a_str_mensajeFiltro = ""
                ' The form's filter becomes the base and is remembered in t_str_filtroFormulario.
                ' With query key t, the subtype condition is added: "a=1" with t=5 becomes "a=1
                ' and [cat_catalogo_equipo_id_subtipoCatalogo]=5". CInt throws if t is not
                ' numeric.
                l_str_filtroGrilla = CType(e, CommandEventArgs).CommandArgument

                t_str_filtroFormulario = l_str_filtroGrilla

                If Not Request.QueryString("t") = "" Then
                    l_str_filtroGrilla = l_str_filtroGrilla & " and [cat_catalogo_equipo_id_subtipoCatalogo]=" & CInt(Request.QueryString("t"))

                End If

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                'Toma como filtro de grilla el que le ha quedado de la activación del evento que provocó la actualización de datos de la grilla.
                'En caso de que el filtro no contenga el registro insertado o modificado, agrega la condición de acuerdo a su 
                'identificador y hace refresca la grilla
                l_str_filtroGrilla = griPrincipal.a_str_filtro
                ' After a save the grid keeps its last filter. When the session sort column is
                ' fechaModificacion or unset, selection goes to row 0, since the data query below
                ' orders by fechaModificacion DESC.
                griPrincipal.a_str_mensajeFiltro = ""

                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0

                End If

                'Selecciona el registro actualizado en la grilla
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                ' Selects the saved record before the rebind below. This command name is compared
                ' in lower case, like "actualizagrilla", while "filtroAvanzado" must match
                ' exactly.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))


            ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then

                'Obtiene el filtro proporcionado por el formulario a partir de la activación del filtro avanzado. El filtro 
                'avanzado establece en el segundo item si el filtro debe unirse al anterior o reemplazarlo.  
                'El filtro llega 
                'de la forma filtroDeFormulario@mensajeFiltroAvanzado. El mensaje proporcionado por el filtro avanzado se 
                'concatena al mensaje del filtro del formulario

                'almacena el filtro avanzado 
                l_str_filtroGrilla = CType(e, CommandEventArgs).CommandArgument
                strFiltroAvanzado = CType(e, CommandEventArgs).CommandArgument

                'Verifica que el filtro no esté vacío
                If Not l_str_filtroGrilla = "" Then
                    'toma el segundo argumento y verifica si el filtro debe agregarse 
                    'o remplazar el del formulario
                    bln_filtroAvanzado = Boolean.Parse(strFiltroAvanzado.Split("@"c)(2).TrimStart)

                    'Descompone el argumento del filtro avanzado en la expresión y el mensaje, asignándolo al filtro del grid
                    griPrincipal.a_str_mensajeFiltro = (l_str_filtroGrilla.Split("@"c))(1)
                    l_str_filtroGrilla = (l_str_filtroGrilla.Split("@"c))(0)
                    strFiltroAvanzado = (strFiltroAvanzado.Split("@"c))(0)

                    'Agrega el filtro si viene de según activador de filtro en el servicio.aspx
                    If Not Request.QueryString("t") = "" Then
                        strFiltroAvanzado = strFiltroAvanzado & " and [cat_catalogo_equipo_id_subtipoCatalogo]=" & CInt(Request.QueryString("t"))

                        ' The grid message gets ", label = subtype name" for the subtype from
                        ' query key t, matching the condition just added to the expression.
                        griPrincipal.a_str_mensajeFiltro &= "," & website.Resources.res_metadata.cat_subtipocatalogo_subtipocatalogo & " = " & New samm_datos.cat_subtipoCatalogo(Request.QueryString("t"), web.f_int_usuarioActual).a_str_subtipoCatalogo

                    End If

                    'Concatena el filtro por el subtipo de catalogo de servicio
                    If bln_filtroAvanzado Then
                        ' VB string equality treats Nothing as "", so an empty stored form filter
                        ' also counts as none. An additive advanced filter then becomes
                        ' "expression and formFilter".
                        If Not t_str_filtroFormulario = Nothing Then
                            l_str_filtroGrilla = strFiltroAvanzado & " and " & t_str_filtroFormulario
                        Else
                            l_str_filtroGrilla = strFiltroAvanzado
                        End If
                    Else
                        l_str_filtroGrilla = strFiltroAvanzado

                    End If

                End If

            End If


        Else

            ' Without a CommandEventArgs (e is Nothing or another type) the grid's stored filter
            ' is reused and its message cleared.
            griPrincipal.a_str_mensajeFiltro = ""
            l_str_filtroGrilla = griPrincipal.a_str_filtro

        End If


        'Si usuario de tipo rol cliente que no lo pueden manipular (Multiempresa)
        If l_str_filtroGrilla Is Nothing Then
            If booMostrarAlquiler Then
                If l_int_idProveedor > 0 Then
                    If l_str_sucursal <> "" Then
                        l_str_filtroGrilla = "(id_tercero=" & l_int_idProveedor & " and " & l_str_sucursal & ")"
                    Else
                        l_str_filtroGrilla = "(id_tercero=" & l_int_idProveedor & ")"
                    End If
                Else
                    l_str_filtroGrilla = Nothing
                End If
            ElseIf bol_verPendientes Then
                If l_int_idProveedor > 0 Then
                    l_str_filtroGrilla = "(id_tercero_servicio=" & l_int_idProveedor & ")"
                Else
                    l_str_filtroGrilla = Nothing
                End If
            Else
                l_str_filtroGrilla = Nothing
            End If
        Else
            ' An existing filter gets the same role restriction appended with " and ". Roles that
            ' are neither client nor provider keep the filter unchanged.
            If booMostrarAlquiler Then       'Multiempresa
                If l_int_idProveedor > 0 Then
                    If l_str_sucursal <> "" Then
                        l_str_filtroGrilla = l_str_filtroGrilla & " and " & "(id_tercero=" & l_int_idProveedor & " and " & l_str_sucursal & ")"
                    Else
                        l_str_filtroGrilla = l_str_filtroGrilla & " and " & "(id_tercero=" & l_int_idProveedor & ")"
                    End If
                Else
                    l_str_filtroGrilla = l_str_filtroGrilla
                End If
            ElseIf bol_verPendientes Then        'Multiempresa
                If l_int_idProveedor > 0 Then
                    l_str_filtroGrilla = l_str_filtroGrilla & " and " & "(id_tercero_servicio=" & l_int_idProveedor & ")"
                Else
                    l_str_filtroGrilla = l_str_filtroGrilla
                End If
            Else
                l_str_filtroGrilla = l_str_filtroGrilla
            End If
        End If

        ' Query key e = "a" limits rows to active rental branches. VB treats Nothing as "" in <>,
        ' so a Nothing filter takes the Else and becomes the bare subquery condition.
        If Request.QueryString("e") = "a" Then
            If l_str_filtroGrilla <> "" Then
                l_str_filtroGrilla = l_str_filtroGrilla & " and id_sucursal in(select id from ter_sucursal where paraalquiler=1 and active=1)"
            Else
                l_str_filtroGrilla = l_str_filtroGrilla & " id_sucursal in(select id from ter_sucursal where paraalquiler=1 and active=1)"
            End If
        End If

        ' From here on the filter is never Nothing, which the Replace calls and the grid need.
        If l_str_filtroGrilla Is Nothing Then
            l_str_filtroGrilla = ""
        End If

        'Asigna la ruta de exportar datos
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & web.f_str_registrarFiltro(l_str_filtroGrilla.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")).Replace("+", "%2B") & "','_blank');return false;"
        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'Obtiene el número total de registros que satisfacen el filtro de grilla
        l_dtt_datos = equ_equipo.f_dttequ_equipos(l_str_filtroGrilla, "1", "count(*) as cuenta", web.f_str_empresaActual("equ_equipo"))
        griPrincipal.s_establecerCantidadTotalRegistros(l_dtt_datos.Rows(0)("cuenta"))

        'Obtiene las columnas que se requieren para la visualización, exportación o impresión
        l_str_columnas = web.f_str_columnasGrilla("equ_equipo", False, True, False)

        ' Columns come from the grid configuration, then lose those hidden by the company's
        ' CamposEquipos setting.
        l_str_columnas = f_str_ocultarColumnas(l_str_columnas)

        l_str_join = "cat_catalogo"
        l_str_columnasNombre = ""
        For Each columna As String In l_str_columnas.Split(",")

            ' A column containing "cat_catalogo_" is aliased. From index 12, just after
            ' "cat_catalogo", it removes LastIndexOf("_") minus 13 characters, lower-cases the
            ' rest and selects it as "original as alias".
            If columna.Contains("cat_catalogo_") Then
                Dim alias_columna = columna

                columna = columna.Remove(l_str_join.Length, columna.LastIndexOf("_") - (l_str_join.Length + 1))

                columna = columna.ToLower
                columna = alias_columna & " as " & columna
            End If

            l_str_columnasNombre = l_str_columnasNombre & "," & columna
        Next

        ' Drops the leading comma added by the loop. An empty column list leaves "".
        l_str_columnasNombre = l_str_columnasNombre.Remove(0, 1)

        'Obtiene la información a mostrar en la grilla
        l_dtt_datos = equ_equipo.f_dttequ_equipos(l_str_filtroGrilla, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(l_str_filtroGrilla, griPrincipal.s_obtenerNumeroRegistros) & Equipo.f_str_columnasCalculargarantia(l_str_columnasNombre), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("equ_equipo"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = l_str_filtroGrilla
        griPrincipal.s_enlazar(l_dtt_datos, False)

        'Si el filtro de datos solo encuentra un registro, entonces lo selecciona en el formulario
        If l_dtt_datos.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.i Then
            griPrincipal.a_int_indiceSeleccionado = 0
            Me.a_int_idRegistroSeleccionado = l_dtt_datos.Rows(0)("id")
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_datos.Rows(0)("id")))

        End If


    End Sub

    ''' <summary>
    ''' The CamposEquipos value is a comma list of numbers. A column is removed when its number is
    ''' not listed: 0 zone, 1 buyer, 2 service third party, 3 factory warranty date, 4 warranty
    ''' hours, 5 costo, 6 import date, 7 contact name, 8 contact phone, 9 observaciones. With no
    ''' config row only the comma cleanup runs.
    ''' </summary>
    Function f_str_ocultarColumnas(ByVal p_str_campos As String) As String

        Dim str_campos As String = p_str_campos
        Dim l_dtt_camposOcultos As DataTable = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual() & "and config='CamposEquipos'", "eid", "valor", web.f_str_empresaActual)

        If l_dtt_camposOcultos.Rows.Count > 0 Then

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 0) Then

                If p_str_campos.Contains("gen_zona_zona") Then

                    ' Replace removes the text wherever it occurs in the list, including inside
                    ' longer column names.
                    str_campos = str_campos.Replace("gen_zona_zona", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 2) Then

                If p_str_campos.Contains("ter_tercero_servicio_tercero") Then

                    str_campos = str_campos.Replace("ter_tercero_servicio_tercero", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 1) Then

                If p_str_campos.Contains("ter_tercero_comprador_tercero") Then

                    str_campos = str_campos.Replace("ter_tercero_comprador_tercero", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 8) Then

                If p_str_campos.Contains("telefonoContacto") Then

                    str_campos = str_campos.Replace("telefonoContacto", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 7) Then

                If p_str_campos.Contains("nombreContacto") Then

                    str_campos = str_campos.Replace("nombreContacto", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 3) Then

                If p_str_campos.Contains("vencimientoGarantiaFabrica_ff") Then

                    str_campos = str_campos.Replace("vencimientoGarantiaFabrica_ff", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 4) Then

                If p_str_campos.Contains("horasGarantia") Then

                    str_campos = str_campos.Replace("horasGarantia", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 6) Then

                If p_str_campos.Contains("fechaImportacion_ff") Then

                    str_campos = str_campos.Replace("fechaImportacion_ff", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 5) Then

                If p_str_campos.Contains("costo") Then

                    str_campos = str_campos.Replace("costo", "")

                End If

            End If

            If f_bln_OcultoDeTabla(l_dtt_camposOcultos.Rows(0)("valor"), 9) Then

                If p_str_campos.Contains("observaciones") Then

                    str_campos = str_campos.Replace("observaciones", "")
                End If
            End If

        End If


        ' Cleanup after removals. For a list written "id, costo, serial" with costo removed, "id,
        ' , serial" becomes "id, serial". Trailing commas are then stripped one character at a
        ' time and a single leading comma is removed.
        Do While str_campos.Contains(", ,")
            str_campos = str_campos.Replace(", ,", ",")
        Loop
        Do While str_campos.Contains(",  ,")
            str_campos = str_campos.Replace(",  ,", ",")
        Loop
        Do While str_campos.TrimEnd.EndsWith(",")
            str_campos = str_campos.Substring(0, str_campos.Length - 1)
        Loop
        If str_campos.StartsWith(",") Then
            str_campos = str_campos.Substring(1, str_campos.Length - 1)
        End If

        f_str_ocultarColumnas = str_campos

    End Function

    ''' <summary>
    ''' Returns False as soon as one comma-separated item equals the number's text exactly,
    ''' otherwise True. Items with spaces such as " 3" do not match "3". The Integer argument is
    ''' passed as its string form.
    ''' </summary>
    Private Function f_bln_OcultoDeTabla(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean

        For Each i As String In p_str_campo.Split(",")
            If p_str_nombreCampo = i Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Ajusta el estado inicial del formulario y la grilla
    ''' </summary>
    Public Sub s_estadoInicial()

        'Llena la información con texto que indica que no se ha seleccionado la información completa
        Me.a_int_idRegistroSeleccionado = 0
        ' Clears the selection on the page, the grid and the form together. A stale id in any of
        ' them would keep tabs or buttons bound to the old record.
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        'Establezca el estado inicial en el formulario si es su primer carga
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.g
        End If

        ' Shows the main tab. Through reflection this binds its control with the id just reset to
        ' 0.
        s_mostrarTab(m_str_tabla)

        Tabs.s_inhabilitarLinks()

        'Inhabilita botones sensibles al valor del ID seleccionado
        imbEliminar.Enabled = False

        ' Disables the whole toolbar except "buscar" until a record is selected again.
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)

    End Sub

#End Region

#Region "Barra"

    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' Takes the first three characters of the path segment just before the page file. For a
        ' URL ending "/forms/equ/equ_equipo.aspx", the segment "equ/" gives "equ", so labels come
        ' from Resources.res_etiquetas_equ in App_GlobalResources.
        Dim l_str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim l_res_archivoRecursos As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_idioma, System.Reflection.Assembly.Load("App_GlobalResources"))

        If p_str_comando.Split("|")(0) = "ordenCmm" Or p_str_comando.Split("|")(0) = "duplicar" Or p_str_comando.Split("|")(0) = "parametros" Or p_str_comando.Split("|")(0) = "soporte" Or p_str_comando.Split("|")(0) = "unificar" Then
            ' Only these five commands receive the selected id as popup parameter. Others keep
            ' whatever parameter the popup already holds.
            popup.a_str_parametro = Me.a_int_idRegistroSeleccionado

        End If

        popup.a_str_titulo = l_res_archivoRecursos.GetString(p_str_comando.Split("|")(1))
        ' The popup control path is "<prefix>/<key>.ascx", and the same resource key gives its
        ' title.
        popup.a_str_control = l_str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True

    End Sub


    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar

        If Not e Is Nothing Then
            'Ejecuta acciones por cada tipo de comando que recibieron
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.g
                s_estadoInicial()
                s_enlazarGrilla(sender, e)
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

            End If

            'Ejecuta acciones por cada tipo de comando que recibieron
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim l_str_error As String = ""
                ' Deletion sets active to False and saves through f_strActivar instead of removing
                ' the row. A non-empty error string is raised as an exception.
                Dim l_equipo As New samm_datos.equ_equipo(web.f_int_usuarioActual)
                l_equipo.a_int_id = Me.a_int_idRegistroSeleccionado
                l_equipo.a_bol_active = False
                l_str_error = l_equipo.f_strActivar(Nothing)

                If l_str_error <> "" Then
                    Throw New Exception(l_str_error)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.g
                    ' Rebinds with the stored filter and then resets. The reset afterwards clears
                    ' any single-row auto-selection made by the rebind.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If

            End If

            If CType(e, CommandEventArgs).CommandName = "guardarregistro" Then
                ' Passes the guardarregistro command on, so s_enlazarGrilla keeps the grid filter
                ' and reselects the saved record.
                s_enlazarGrilla(Nothing, e)
                CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

            End If


        End If


    End Sub

#End Region

#Region "Manejo por QueryString"

    ''' <summary>
    ''' Each of the keys v, ce, t and id replaces the grid filter, so the later key wins. For
    ''' ?t=3&amp;id=7 the filter becomes "id=7". A registered qry filter is then appended with " and
    ''' ". CInt throws for non-numeric values.
    ''' </summary>
    Private Sub s_parametrosURL()


        If Request.QueryString("nuevo") = "1" Then
            ' nuevo=1 opens the page in create mode by reusing the New button handler with no
            ' event arguments.
            imbNuevo_Click(Nothing, Nothing)

        End If

        If Not Request.QueryString("v") = "" Then
            griPrincipal.a_str_filtro = "id_versionEquipo=" & CInt(Request.QueryString("v"))
        End If

        'Equipos asociado a un catalogo de equipo (Aplica al inventario de equipos)
        If Not Request.QueryString("ce") = "" Then
            griPrincipal.a_str_filtro = " [id_catalogo.equipo]=" & CInt(Request.QueryString("ce"))
            s_mostrarTab(m_str_tabla)
        End If

        If Not Request.QueryString("t") = "" Then
            griPrincipal.a_str_filtro = "[cat_catalogo_equipo_id_subtipoCatalogo]=" & CInt(Request.QueryString("t"))

        End If


        If Not Request.QueryString("id") = "" Then
            ' The URL id becomes the selection on the page and the grid, and the filter narrows to
            ' that id. Page_Load then selects it after binding.
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If Not web.f_str_filtroRegistrado(Request.QueryString("qry")) = "" Then
            If Not griPrincipal.a_str_filtro = "" Then
                griPrincipal.a_str_filtro &= " and "
            End If

            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Devuelve los datos de las expresiones regulares URL
    ''' </summary>
    Function f_obtenerExpresion() As DataTable

        'Trae información de filtro de valor de URL de expresiones básicas y predefine una por defecto sin resultado
        Dim l_dtt_URL As DataTable
        ' Returns the expresionURL rows of the general module with id and valor. f_procesarURL
        ' takes its pattern from these rows.
        l_dtt_URL = gen_config.f_dttgen_configes("config = 'expresionURL' and modulo = 'general'", "", "id,valor", web.f_str_empresaActual)

        Return l_dtt_URL

    End Function

    ''' <summary>
    ''' Procesa el URL proporcionado para que muestre el icono de URL solo si se trata
    ''' de una dirección web válida
    ''' </summary>
    ''' <param name="s_URL">Cadena de texto válida como dirección URL</param>
    ''' <returns>URL modificada si pasa la validación de La expresión regular</returns>
    Public Function f_procesarURL(ByVal s_URL As String) As String

        ' The loop overwrites the pattern on each row, so the last row decides. A row with an
        ' empty value gets the built-in pattern written back through f_strActualizar. With no rows
        ' the pattern stays "", and an empty Regex matches any input.
        s_URL = s_URL.Trim(" "c)
        Dim dtt_expresionRegular As DataTable
        Dim str_preg_match = ""
        dtt_expresionRegular = f_obtenerExpresion()
        For Each dr_expresion As DataRow In dtt_expresionRegular.Rows
            Dim int_IdExpresionRegular As Integer = dr_expresion("id")

            If dr_expresion("valor").trim(" ") = "" Then
                With New samm_datos.gen_config(int_IdExpresionRegular, web.f_int_usuarioActual)
                    .a_str_valor = "(^(http:\/\/www\.|https:\/\/www\.|http:\/\/|https:\/\/|www\.)?[a-z0-9]+([\.\-]{1}[a-z0-9]+)?\.(co|com+(^[\.]*)?|edu+(^[\.]*)?|gov+(^[\.]*)?|net+(^[\.]*)?|org+(^[\.]*)?|biz+(^[\.]*)?|info+(^[\.]*)?|us+(^[\.]*)?|ca+(^[\.]*)?|uk+(^[\.]*)?|mx+(^[\.]*)?|es+(^[\.]*)?|gl+(^[\.]*)?|tv+(^[\.]*)?|be+(^[\.]*)?)(:[0-9]{1,5})?(\/.*)?|^(http:\/\/|https:\/\/|ftp:\/\/)?(0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.0*([0-9]|[1-8][0-9]|9[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5]))(:[0-9]{1,10})?(\/.*)?|^(http:\/\/www\.|https:\/\/www\.|http:\/\/|https:\/\/|www\.)?localhost(:[0-9]{1,10})?(\/.*)?)$"
                    .f_strActualizar(Nothing)

                    str_preg_match = .a_str_valor

                End With

            Else
                ' Spaces are stripped from stored patterns before use.
                str_preg_match = dr_expresion("valor").Replace(" ", "")

            End If
        Next dr_expresion

        'El input de la url puede contener más de una en la misma etiqueta
        Dim str_preg_string As Text.RegularExpressions.Regex
        str_preg_string = New Text.RegularExpressions.Regex(CType(str_preg_match.Trim(" "c), String), Text.RegularExpressions.RegexOptions.IgnoreCase)

        ' A successful Match has one capture and a failed one none, so this tests for a match
        ' against the lower-cased input.
        If str_preg_string.Match(s_URL.ToLower).Captures.Count > 0 Then
            If s_URL.Length > 24 Then
                If s_URL.ToLower.StartsWith("http://") OrElse s_URL.ToLower.StartsWith("https://") Then
                    s_URL = "<a href='" & HttpUtility.HtmlEncode(s_URL) & "' target='_blank'>" & HttpUtility.HtmlEncode(s_URL.Substring(0, 25)) & "</a>"
                Else
                    s_URL = "<a href='http://" & HttpUtility.HtmlEncode(s_URL) & "' target='_blank'>" & HttpUtility.HtmlEncode(s_URL.Substring(0, 25)) & "</a>"
                End If

            Else
                If s_URL.ToLower.StartsWith("http://") OrElse s_URL.ToLower.StartsWith("https://") Then
                    s_URL = "<a href='" & HttpUtility.HtmlEncode(s_URL) & "' target='_blank'>" & HttpUtility.HtmlEncode(s_URL) & "</a>"

                ElseIf s_URL.StartsWith("ftp://") Then
                    s_URL = "<a href='" & HttpUtility.HtmlEncode(s_URL) & "' target='_blank'>" & HttpUtility.HtmlEncode(s_URL) & "</a>"
                Else
                    s_URL = "<a href='http://" & HttpUtility.HtmlEncode(s_URL) & "' target='_blank'>" & HttpUtility.HtmlEncode(s_URL) & "</a>"

                End If

            End If

        Else
            ' Non-matching text is only HTML-encoded, so it is shown as text rather than markup.
            s_URL = HttpUtility.HtmlEncode(s_URL)
        End If

        Return s_URL

    End Function

    ''' <summary>
    ''' Procesa cadena de texto completa para separar if los enlaces son URL de los que no lo son
    ''' </summary>
    Public Function f_validarURL(ByVal s_URL As String) As String

        ' Text with spaces is split on single spaces and each word processed separately. Each
        ' result is followed by a space, so the output ends with one.
        If Not s_URL.Contains(" ") Then

            s_URL = f_procesarURL(s_URL)

        Else
            Dim listURL = s_URL.Split(" "c)
            s_URL = ""

            For Each localURL As String In listURL

                s_URL &= f_procesarURL(localURL) & " "

            Next

        End If

        Return s_URL

    End Function

    Function f_int_idFabricante() As Integer

        ' Follows equipment, then catalog, then brand, to return the brand's manufacturer
        ' third-party id. These records load with 0 as the second argument.
        Dim ln_equipo As New equ_equipo(a_int_idRegistroSeleccionado, 0)
        Dim ln_catalogoEquipo As New cat_catalogo_equipo(ln_equipo.a_int_id_catalogo_equipo, 0)
        Dim ln_marca As New cat_marca(ln_catalogoEquipo.a_int_id_marca)

        Return ln_marca.a_int_id_tercero_fabricante

    End Function


    Private Sub s_agregarInfoAtributoMovil(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        Dim lbl_texto As Label
        Dim lbl_titulo As Label

        ' Highlighted attributes for the equipment, newest fecha_ff first.
        Dim dttDatos As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos("id_equipo=" & p_equipo.a_int_id & " and cat_atributo_resaltado=1", "fecha_ff desc", "id_atributo,equipoAtributo,cat_atributo_atributo", web.f_str_empresaActual("equ_equipo"))
        Dim lista As New ArrayList

        ' The heading appears whenever rows exist, even if every value is then skipped.
        If dttDatos.Rows.Count > 0 Then

            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_titulo = New Label
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = website.Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(lbl_titulo)
            p_td.Controls.Add(New LiteralControl("<br/>"))

            For Each l_atributo As DataRow In dttDatos.Rows
                ' DBNull and empty values are skipped, and the lista of seen id_atributo keeps
                ' only the first, newest value of each attribute.
                If Not l_atributo("equipoAtributo").GetType.ToString = "System.DBNull" AndAlso l_atributo("equipoAtributo") <> "" AndAlso Not lista.Contains(l_atributo("id_atributo")) Then
                    lbl_titulo = New Label
                    lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                    lbl_titulo.Text = l_atributo("cat_atributo_atributo") & ": "
                    p_td.Controls.Add(lbl_titulo)

                    lbl_texto = New Label
                    lbl_texto.CssClass = "lbl_textoInformacion"
                    If l_atributo("equipoAtributo") <> "" Or l_atributo("equipoAtributo") <> " " Then
                        ' Values pass through f_validarURL, so URL-like words become links and
                        ' other text is HTML-encoded.
                        lbl_texto.Text = f_validarURL(l_atributo("equipoAtributo"))
                    Else
                        lbl_texto.Text = l_atributo("equipoAtributo")
                    End If
                    p_td.Controls.Add(lbl_texto)
                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    lista.Add(l_atributo("id_atributo"))
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Same logic as s_agregarInfoAtributoMovil. It feeds the desktop table's first cell.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        Dim lbl_texto As Label
        Dim lbl_titulo As Label

        Dim dttDatos As DataTable = equ_equipoAtributo.f_dttequ_equipoAtributos("id_equipo=" & p_equipo.a_int_id & " and cat_atributo_resaltado=1", "fecha_ff desc", "id_atributo,equipoAtributo,cat_atributo_atributo", web.f_str_empresaActual("equ_equipo"))
        Dim lista As New ArrayList



        If dttDatos.Rows.Count > 0 Then

            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_titulo = New Label
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = website.Resources.res_metadata.equ_equipoatributo_equipoatributo & ": "
            p_td.Controls.Add(lbl_titulo)
            p_td.Controls.Add(New LiteralControl("<br/>"))

            For Each l_atributo As DataRow In dttDatos.Rows
                If Not l_atributo("equipoAtributo").GetType.ToString = "System.DBNull" AndAlso l_atributo("equipoAtributo") <> "" AndAlso Not lista.Contains(l_atributo("id_atributo")) Then
                    lbl_titulo = New Label
                    lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                    lbl_titulo.Text = l_atributo("cat_atributo_atributo") & ": "
                    p_td.Controls.Add(lbl_titulo)

                    lbl_texto = New Label
                    lbl_texto.CssClass = "lbl_textoInformacion"
                    If l_atributo("equipoAtributo") <> "" Or l_atributo("equipoAtributo") <> " " Then
                        lbl_texto.Text = f_validarURL(l_atributo("equipoAtributo"))
                    Else
                        lbl_texto.Text = l_atributo("equipoAtributo")
                    End If
                    p_td.Controls.Add(lbl_texto)
                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    lista.Add(l_atributo("id_atributo"))
                End If
            Next

        End If

    End Sub

    Private Sub s_agregarInfoGarantiaHorometro(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        Dim lbl_texto As Label
        Dim lbl_titulo As Label

        ' Hourmeter lines appear only when the equipment's catalog handles an hourmeter.
        Dim l_bol_manejaHoromtro As Boolean = Equipo.f_bol_manejaHorometro(p_equipo.a_int_id_catalogo_equipo)

        'horometros
        If l_bol_manejaHoromtro Then
            'Texto
            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_titulo = New Label
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = website.Resources.res_metadata.equ_equipo_horometroactual & ": "
            p_td.Controls.Add(lbl_titulo)

            lbl_texto = New Label
            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_texto.Text = p_equipo.a_dbl_horometroActual
            p_td.Controls.Add(lbl_texto)

            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl_titulo = New Label
            lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "horometroacumulado") & ": "
            p_td.Controls.Add(lbl_titulo)

            lbl_texto = New Label
            lbl_texto.CssClass = "lbl_textoInformacion"
            ' The accumulated value comes from Equipo.f_dbl_horometroAcumulado for this record,
            ' next to the current reading.
            lbl_texto.Text = Equipo.f_dbl_horometroAcumulado(p_equipo)
            p_td.Controls.Add(lbl_texto)

        End If


        'garantía del equipo
        If p_equipo.a_dat_vencimientoGarantiaDistribuidor_ff > Now Then

            If l_bol_manejaHoromtro Then
                ' With an hourmeter, warranty also needs hours left. For 500 warranty hours and a
                ' reading of 320 it shows "180" plus the hours label, then the date.
                If p_equipo.a_dbl_horasGarantia > p_equipo.a_dbl_horometroActual Then

                    'garantía en la tabla del catálogo de máquinas
                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    lbl_titulo = New Label
                    lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                    lbl_titulo.Text = website.Resources.res_etiquetas.garantia & ": "
                    p_td.Controls.Add(lbl_titulo)

                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    lbl_texto = New Label
                    lbl_texto.CssClass = "lbl_textoInformacion"
                    lbl_texto.Text = p_equipo.a_dbl_horasGarantia - p_equipo.a_dbl_horometroActual & " " & website.Resources.res_etiquetas.horas
                    p_td.Controls.Add(lbl_texto)

                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    lbl_texto = New Label
                    lbl_texto.CssClass = "lbl_textoInformacion"
                    ' Shows today moved forward by the whole-day difference to the expiry,
                    ' formatted dd/MM/yyyy.
                    lbl_texto.Text = Format(Now.AddDays(DateDiff(DateInterval.Day, Now, p_equipo.a_dat_vencimientoGarantiaDistribuidor_ff)), "dd/MM/yyyy")
                    p_td.Controls.Add(lbl_texto)

                End If
            Else
                p_td.Controls.Add(New LiteralControl("<br/>"))
                lbl_titulo = New Label
                lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                lbl_titulo.Text = website.Resources.res_etiquetas.garantia & ": "
                p_td.Controls.Add(lbl_titulo)

                lbl_texto = New Label
                lbl_texto.CssClass = "lbl_textoInformacion"
                lbl_texto.Text = Format(Now.AddDays(DateDiff(DateInterval.Day, Now, p_equipo.a_dat_vencimientoGarantiaDistribuidor_ff)), "dd/MM/yyyy")

                p_td.Controls.Add(lbl_texto)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only saved records (id above 0) get the document count control and the status link.
    ''' </summary>
    Private Sub s_numeroOTSMovil(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        'Al montar el formulario
        If p_equipo.a_int_id > 0 Then

            'Número de documentos asociados al equipo
            Dim l_lnk_documentos As samm_componentes.lnk_Documento
            l_lnk_documentos = LoadControl("~/controles/equ/equ_documentosCurso.ascx")
            l_lnk_documentos.a_ind_idEquipo = p_equipo.a_int_id
            l_lnk_documentos.a_bol_mostrarOT = True
            l_lnk_documentos.a_bol_mostrarSOL = True
            l_lnk_documentos.a_bol_mostrarInfoEquipo = False
            l_lnk_documentos.s_enlazar()

            'popup numeros de todas las ots del equipo
            Dim lbl_verOts As New Label
            lbl_verOts.CssClass = "lbl_etiquetaInformacion"
            lbl_verOts.Text = website.Resources.res_etiquetas_ort.verOts & ": "
            ' The mobile form adds the documents control without the "verOts" label, which is
            ' built but not added.
            p_td.Controls.Add(l_lnk_documentos)


            Dim l_lkb_link As New LinkButton
            l_lkb_link.ID = "lkb_estadoEquipo"
            l_lkb_link.CssClass = "lnk"
            l_lkb_link.Style("font-weight") = "bold"
            l_lkb_link.Style("text-decoration") = "underline"
            l_lkb_link.Visible = True
            ' UniqueID is read before the button has a parent, so it equals the bare ID
            ' "lkb_estadoEquipo". Page_LoadComplete recognises the postback by that text, since
            ' the button is later rendered to plain HTML and has no server click handler.
            l_lkb_link.OnClientClick = "javascript:__doPostBack('" & l_lkb_link.UniqueID & "','')"

            ' The link text is the equipment status name, loaded with 0 as the second argument.
            l_lkb_link.Text = New samm_datos.equ_estadoEquipo(p_equipo.a_int_id_estadoEquipo, 0).a_str_estadoEquipo
            p_td.Controls.Add(l_lkb_link)


        End If

    End Sub

    Private Sub s_numeroOTS(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        'Al montar el formulario
        If p_equipo.a_int_id > 0 Then

            'Número de documentos asociados al equipo
            Dim l_lnk_documentos As samm_componentes.lnk_Documento
            l_lnk_documentos = LoadControl("~/controles/equ/equ_documentosCurso.ascx")
            l_lnk_documentos.a_ind_idEquipo = p_equipo.a_int_id
            l_lnk_documentos.a_bol_mostrarOT = True
            l_lnk_documentos.a_bol_mostrarSOL = True
            l_lnk_documentos.a_bol_mostrarInfoEquipo = False
            l_lnk_documentos.s_enlazar()

            'popup numeros de todas las ots del equipo
            Dim lbl_verOts As New Label
            lbl_verOts.CssClass = "lbl_etiquetaInformacion"
            lbl_verOts.Text = website.Resources.res_etiquetas_ort.verOts & ": "
            ' The desktop form adds a line break, the "verOts" label and the documents control,
            ' then the status link.
            p_td.Controls.Add(New LiteralControl("<br/>"))
            p_td.Controls.Add(lbl_verOts)
            p_td.Controls.Add(l_lnk_documentos)

            Dim l_lkb_link As New LinkButton
            l_lkb_link.ID = "lkb_estadoEquipo"
            l_lkb_link.CssClass = "lnk"
            l_lkb_link.Style("font-weight") = "bold"
            l_lkb_link.Style("text-decoration") = "underline"
            l_lkb_link.Visible = True
            l_lkb_link.OnClientClick = "javascript:__doPostBack('" & l_lkb_link.UniqueID & "','')"

            l_lkb_link.Text = New samm_datos.equ_estadoEquipo(p_equipo.a_int_id_estadoEquipo, 0).a_str_estadoEquipo
            p_td.Controls.Add(l_lkb_link)


        End If

    End Sub

    Private Sub s_infoContrato(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)
        ' Lists distinct contracts of this equipment whose start is before and whose end is after
        ' today's date. The date is sent as dd/MM/yyyy text and converted in SQL with style 103.
        ' Both comparisons are strict against today at midnight.
        Dim dttContrato = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_equipo=" & p_equipo.a_int_id & "and cnt_contrato_fechaInicio_ff<convert(smalldatetime, '" & Format(Now, "dd/MM/yyyy") & "',103) and cnt_contrato_fechaFin_ff>convert(smalldatetime, '" & Format(Now, "dd/MM/yyyy") & "',103)", "1", "distinct id_contrato,cnt_contrato_contrato as contrato", web.f_str_empresaActual("equ_equipo"))
        Dim lbl_text As Label

        If dttContrato.Rows.Count > 0 Then

            p_td.Controls.Add(New LiteralControl("<br/>"))
            Dim lbl_titu As New Label
            lbl_titu.CssClass = "lbl_etiquetaInformacion"
            lbl_titu.Text = website.Resources.res_metadata.cnt_contrato_contrato & ":"
            p_td.Controls.Add(lbl_titu)

            ' Each contract name goes on its own line under the one heading.
            For Each drwFila As DataRow In dttContrato.Rows
                lbl_text = New Label
                lbl_text.CssClass = "lbl_textoInformacion"
                lbl_text.Text = drwFila("contrato")
                p_td.Controls.Add(New LiteralControl("<br/>"))
                p_td.Controls.Add(lbl_text)
            Next
        End If

    End Sub

    Private Sub s_infoSoporte(ByRef p_td As TableCell, ByVal p_equipo As samm_datos.equ_equipo)

        If p_equipo.a_int_id > 0 Then
            ' The returned text is compared against enum member names. Only the support and rental
            ' values add a line, and any other value adds nothing.
            Dim l_str_estadoEquSoporte As String = Equipo.f_str_equipoAptoMontar(p_equipo.a_int_id, web.f_str_empresaActual("equ_equipo"))
            Dim lbl_text As Label

            If l_str_estadoEquSoporte = enu_estadoEquipo.equipoEnSoporte.ToString Then
                lbl_text = New Label
                lbl_text.CssClass = "lbl_textoInformacion"
                lbl_text.Text = website.Resources.res_etiquetas_equ.equipoEnSoporte
                p_td.Controls.Add(New LiteralControl("<br/>"))
                p_td.Controls.Add(lbl_text)
            ElseIf l_str_estadoEquSoporte = enu_estadoEquipo.equipoEnAlquiler.ToString Then
                lbl_text = New Label
                lbl_text.CssClass = "lbl_textoInformacion"
                lbl_text.Text = website.Resources.res_etiquetas_equ.equipoEnAlquiler
                p_td.Controls.Add(New LiteralControl("<br/>"))
                p_td.Controls.Add(lbl_text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the hidden-button list for the selected record. "evento" is hidden when New is
    ''' disabled, and "soporte" is hidden unless the record's branch is for support and
    ''' a_int_id_equipo is 0. For example, New disabled and no support gives "evento,soporte". It
    ''' reads imbNuevo.Enabled, so it must run after s_inicializarBotones.
    ''' </summary>
    Private Function f_str_sucursalSoporte(ByVal p_int_idEquipo As Integer) As String

        Dim l_str_ocultarBotonBarra As String
        Dim l_equipo As New samm_datos.equ_equipo(p_int_idEquipo, web.f_int_usuarioActual())
        Dim l_sucursal As New ter_sucursal(l_equipo.a_int_id_sucursal, web.f_int_usuarioActual())
        Dim l_str_ocultarBotonEquipo As String = ""

        'Está inhabilitado el boton nuevo?
        If Not imbNuevo.Enabled Then
            l_str_ocultarBotonEquipo = "evento"
        End If

        If l_sucursal.a_bol_paraSoporte And l_equipo.a_int_id_equipo = 0 Then
            l_str_ocultarBotonBarra = l_str_ocultarBotonEquipo
        Else
            l_str_ocultarBotonBarra = l_str_ocultarBotonEquipo & IIf(l_str_ocultarBotonEquipo = "", "soporte", ",soporte")
        End If

        f_str_sucursalSoporte = l_str_ocultarBotonBarra

    End Function


    ''' <summary>
    ''' Returns True only when a record is selected and its catalog handles an hourmeter, which also
    ''' clears the hidden-tab list. Otherwise the hourmeter and overhaul tabs are hidden. With no
    ''' selection it returns False and leaves the hidden tabs as they were.
    ''' </summary>
    Private Function f_bol_habilitarTabs(ByVal p_equipo As samm_datos.equ_equipo) As Boolean

        If Me.a_int_idRegistroSeleccionado > 0 Then

            Dim l_bln_manejaHorometro As Boolean
            Dim l_cat_catalogo_equipo As New samm_datos.cat_catalogo_equipo(p_equipo.a_int_id_catalogo_equipo, -1)
            l_bln_manejaHorometro = l_cat_catalogo_equipo.a_bol_manejaHorometro

            'Oculta el tab de horometros y overhalls
            If l_bln_manejaHorometro = False Then
                Tabs.a_str_tabsOcultos = "inc_horometroEquipo,inc_overhallsEquipo"
                f_bol_habilitarTabs = False
            Else
                Tabs.a_str_tabsOcultos = ""
                f_bol_habilitarTabs = True

            End If
        Else
            f_bol_habilitarTabs = False

        End If

    End Function

    ''' <summary>
    ''' Duplica el registro de la base de datos asociado al menú seleccionado
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click

        ' State d is set before the reset, and because s_estadoInicial forces state g only on
        ' first load, it survives on postbacks. The reset still clears the form's selected id.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.d
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion(Nothing)

    End Sub

    Protected Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete

        If (Page.IsPostBack) Then
            ' postEventSourceID is the Page constant for the "__EVENTTARGET" field. A postback
            ' whose target contains "lkb_estadoEquipo" opens the status popup for the selected
            ' record.
            If Page.Request.Params(postEventSourceID).ToString.Contains("lkb_estadoEquipo") Then s_propiedadesPopup("equ/pop_estadoEquipo.ascx", a_int_idRegistroSeleccionado, "pop_estadoEquipo")
        End If

    End Sub

    Private Sub s_propiedadesPopup(ByVal p_str_pop As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)

        ' Goes through the FormularioASPX base type, so it reaches the same popup member that
        ' Page_Init pointed at popupInterno. The title is looked up in res_etiquetas_equ by key,
        ' and the parameter arrives as the id's string form.
        CType(Me.Page, FormularioASPX).popup.a_str_control = p_str_pop
        CType(Me.Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_titulo)
        CType(Me.Page, FormularioASPX).popup.a_str_parametro = p_str_parametro
        CType(Me.Page, FormularioASPX).popup.a_bol_abreDesdeTab = True
        CType(Me.Page, FormularioASPX).popup.a_bol_visible = True

    End Sub


End Class
End Namespace
