' Drives the rental document page: a grid of rental documents, a tabbed detail area whose tabs
' come from role permissions, an information panel and a toolbar of document actions. Page_PreInit
' picks a horizontal or vertical master from a layout preference. Page_Init derives the page key
' from the request file name and builds the tab views and main form control. Page_Load applies
' permissions, reads query-string parameters and binds the grid. Selecting a row stores its id in
' view state, then rebuilds the toolbar links, active tab, information panel and print button for
' that id, disabling document actions when the form cannot be edited; the page key, main form and
' selected id are shared by most methods.
Option Strict Off
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
''' <summary>
''' The views and main form are created again on each request in Page_Init, so any member that
''' touches m_mvw or m_obj_formulario depends on Init having already run.
''' </summary>
Public Class frm_doc_alquiler
    Inherits FormularioDocumento

#Region "campos"
    ''' <summary>
    ''' MultiView holding one View per permitted tab, rebuilt on every request by s_crearViews; it
    ''' is only assigned when the tab functionality lookup returns a row.
    ''' </summary>
    Private m_mvw As System.Web.UI.WebControls.MultiView
    ''' <summary>
    ''' Main data-entry control for the page key, loaded from formsH or formsV; its state (Busqueda,
    ''' Inserccion, Duplicar, Inactivo) decides how the search, new, duplicate and selection paths
    ''' behave.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page key: the request file name without ".aspx". It doubles as the table name for tab
    ''' lookup, popups, exports, column settings and the main form's .ascx file.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission for this page key, recomputed on every load by s_inicializarBotones.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean


#End Region

#Region "propiedades"
    ''' <summary>
    ''' Id of the record currently shown; 0 means nothing is selected, as in search, new or
    ''' duplicate mode.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Stored in ViewState so it survives postbacks. With Option Strict Off the stored
            ' Object converts implicitly, and a missing key gives Nothing, which reads as 0.
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

#Region "Eventos Pagina"
    ''' <summary>
    ''' Dynamic controls are recreated here, before view state is restored, so their state and
    ''' postback events can bind to them on every request.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init
        ' Takes the last "/" segment and cuts it at ".aspx"; for example
        ' "/forms/doc/frm_doc_alquiler.aspx" gives "frm_doc_alquiler".
        m_str_tabla = Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0)
        ' m_str_tabla must already be set, because s_crearViews uses it to find the tab
        ' functionality and to load the main form control.
        s_inicializarControles()
        ' Gives the base class this page's popup control so that shared popup handling acts on the
        ' same instance.
        MyBase.popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request because it also sets the permission flags on the main form, which
        ' is freshly created in each Init.
        s_inicializarBotones()

        If Not IsPostBack Then
            ' The application version is appended as a query string, so the script URLs change
            ' whenever the version changes and browsers fetch the new files.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" + Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "gasto", "../../js/Gasto/gasto.js?" + Aplicacion.f_str_version)
            ' URL parameters set the grid filter and selection first. Passing Nothing as the event
            ' then makes s_enlazarGrilla use the grid filter just stored.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' For an id in the URL, s_estadoInicial already set Inserccion during Init, so
            ' s_enlazarGrilla skipped its single-row auto-select. The record is therefore selected
            ' explicitly here.
            If Request.QueryString("id") <> "" Then 'parametro slug
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
        If Me.Page.IsPostBack Then
            ' These two link buttons are handled by reading the raw postback target. Contains
            ' tolerates naming-container prefixes in the id, and the event argument is split on
            ' "|" by the method called.
            If (Me.Page.Request.Params(Me.postEventSourceID).ToString.Contains("lkb_asociar")) Then
                s_asociar(Page.Request.Params(Me.postEventArgumentID).ToString)
            End If
            If (Me.Page.Request.Params(Me.postEventSourceID).ToString.Contains("lkb_desasociar")) Then
                s_desasociar(Page.Request.Params(Me.postEventArgumentID).ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Detaches a document from this rental. The first "|" field of the argument is the document
    ''' id; for example "57|1" loads document 57, clears its a_int_id_documento and saves it. The
    ''' current rental is then reselected so the panel and toolbar show the change.
    ''' </summary>
    Public Sub s_desasociar(p_str_argumento As String)
        Dim doc As New doc_documento(p_str_argumento.Split("|")(0), f_int_usuarioActual)
        doc.a_int_id_documento = 0
        doc.f_strActualizar(Nothing)
        s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.a_int_idRegistroSeleccionado))

    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar sends the command name in CommandArgument, and the selected id is forwarded
        ' as the popup parameter.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument, Me.a_int_idRegistroSeleccionado)
    End Sub

    ''' <summary>
    ''' The first click moves the form into Busqueda with no selection. A click while already in
    ''' Busqueda applies the form's filter to the grid. s_estadoInicial keeps the state on
    ''' postbacks, so the test below still sees the state from before the click.
    ''' </summary>
    Protected Sub imbBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        s_estadoInicial()
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
            Me.a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
        End If
    End Sub


    Protected Sub imbNuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' The id is cleared first so the information panel renders empty. The state is set after
        ' s_estadoInicial so that call cannot overwrite it.
        Me.a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter has the form "eliminar|message|page key|id". popup_aceptar carries out the
        ' delete when it receives CommandName aceptarConfirmar with argument eliminar.
        popupInterno.a_str_parametro = "eliminar|" + Resources.res_mensajes.confirmarEliminacion + "|" + m_str_tabla + "|" + Me.a_int_idRegistroSeleccionado.ToString
        popupInterno.a_bol_visible = True
        ' Refreshes the upp_barra panel so that the popup's new visibility is sent in the partial
        ' postback.
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Toggles the layout by storing a preference in a cookie. When the form is horizontal it
    ''' writes "1", which Page_PreInit maps to the vertical master; otherwise it writes "0", which
    ''' maps to the horizontal master.
    ''' </summary>
    Protected Sub imbGirar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cookHorizontal As HttpCookie
        If f_bol_formularioHorizontal() Then
            cookHorizontal = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cookHorizontal = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The long expiry keeps the choice across sessions. The redirect reloads the page because
        ' the master page can only be chosen in PreInit.
        cookHorizontal.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cookHorizontal)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' LoadComplete runs after postback events, so this re-enables the bulk-load button even after
    ''' the toolbar was bound with a_bln_inhabilitarTodos set.
    ''' </summary>
    Protected Sub Page_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        If (CType(Me.barraHerramientas.FindControl("lnk_cargue_masivo"), System.Web.UI.WebControls.LinkButton) IsNot Nothing) Then
            Dim lnk As System.Web.UI.WebControls.LinkButton = CType(Me.barraHerramientas.FindControl("lnk_cargue_masivo"), System.Web.UI.WebControls.LinkButton)
            lnk.Enabled = True
            ' Opens the "com" popup for equ_detalleAlquiler and returns false, so the click never
            ' posts back.
            lnk.OnClientClick = "javascript: popup_ventanaNuevo('equ_detalleAlquiler','com');return false;"
        End If

        If (CType(Me.barraHerramientas.FindControl("imb_cargue_masivo"), controles.BotonImagen) IsNot Nothing) Then
            ' The lookup and the test use controles.BotonImagen, while the variable is typed as
            ' ImageButton.
            Dim lnk As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_cargue_masivo"), controles.BotonImagen)
            lnk.Enabled = True
            lnk.OnClientClick = "javascript: popup_ventanaNuevo('equ_detalleAlquiler','com');return false;"
        End If
    End Sub

    Protected Sub Page_PreInit(sender As Object, e As EventArgs) Handles Me.PreInit
        ' An empty preference or "1" gives the vertical master; any other value gives the
        ' horizontal one. s_crearViews applies the same test when it picks formsH or formsV, which
        ' keeps the master and the form layout in step.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(sender As Object, e As EventArgs)
        ' The tab command carries the control name without the "svw_" view prefix.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine. It stores the id, rebuilds the toolbar links, rebinds the active
    ''' tab, refreshes the information panel, tab links and print button, and then disables the
    ''' actions the form state or the data do not allow. CommandArgument must convert to an integer
    ''' id.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        Me.a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        Dim alquiler As New capadatos.samm_datos.doc_documento_alquiler(Me.a_int_idRegistroSeleccionado, -1)
        barraHerramientas.a_int_idDocumento = Me.a_int_idRegistroSeleccionado
        ' Builds "|"-separated "name,query" pairs for the toolbar. For id 12 this includes
        ' "|facturar,id=12". f_str_obtenerSubtiposParaALquiler adds one "code,src=12" pair for
        ' each follow-on document flow allowed from this rental's state and subtype.
        barraHerramientas.a_str_parametrosLink = f_str_parametrosBarra(New capadatos.samm_datos.doc_documento(Me.a_int_idRegistroSeleccionado, -1), False) + "|archivos,t=arc&tab=" + Me.m_str_tabla + "&id=" + Me.a_int_idRegistroSeleccionado.ToString + "|afiliarEquipos,alq=" + Me.a_int_idRegistroSeleccionado.ToString() +
             "|devolverEquipos,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|itemDocumento,d=" + Me.a_int_idRegistroSeleccionado.ToString() + "|facturar,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|detalleTarifas,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|facturarn,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|despachosn,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|configuracion,id=" + Me.a_int_idRegistroSeleccionado.ToString() + "|produccion,id=" + Me.a_int_idRegistroSeleccionado.ToString() + f_str_obtenerSubtiposParaALquiler() + "|atributosDocumento,id_documento=" + Me.a_int_idRegistroSeleccionado.ToString()

        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Rebinds whichever tab is active to the new id. Right strips the 4-character "svw_"
        ' prefix: "svw_inc_comentarios" (19 characters) keeps its last 15, giving
        ' "inc_comentarios".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(Me.a_int_idRegistroSeleccionado)

        ' With a report configured and the MostrarHTMLPDF preference set to "1", the print button
        ' opens the report export as a PDF in a new window. Every other case opens the page's
        ' "imp" popup for this id.
        Dim reporte As Integer = samm_logica.Documento.f_int_obtener_idReporte(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual, f_str_empresaActual)
        If reporte > 0 Then
            If f_str_leerPreferencia(enu_preferencias.MostrarHTMLPDF.ToString) <> "" Then
                If f_str_leerPreferencia(enu_preferencias.MostrarHTMLPDF.ToString) = "1" Then
                    CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" + reporte.ToString + "&acep=1&t=doc_documento_salida&key=rfi&id=" + Me.a_int_idRegistroSeleccionado.ToString + "&exportPDF=1','_blank')"
                Else
                    CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + Me.a_int_idRegistroSeleccionado.ToString + "');return false;"
                End If

            Else
                CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + Me.a_int_idRegistroSeleccionado.ToString + "');return false;"
            End If
        Else
            CType(Me.imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp',null,null,'&id=" + Me.a_int_idRegistroSeleccionado.ToString + "');return false;"
        End If
        ' Runs before the check below, so any change it makes to the form state or the edit flag
        ' is taken into account.
        s_bloquearPorEstado(m_obj_formulario, Me.a_int_idRegistroSeleccionado)
        ' When the form is inactive or the user cannot edit, the document actions are disabled.
        ' The toolbar may not render a given button, so each image and link variant is looked up
        ' and checked for Nothing before it is disabled.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inactivo Or Not m_obj_formulario.a_bln_puedeEditar Then

            If (CType(Me.barraHerramientas.FindControl("imb_devolverEquipos"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_devolverEquipos"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_devolverEquipos"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_devolverEquipos"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            'imb_devolverEquipos


            If (CType(Me.barraHerramientas.FindControl("imb_afiliarEquipos"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_afiliarEquipos"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_afiliarEquipos"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_afiliarEquipos"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            ' imb_afiliarEquipos


            If (CType(Me.barraHerramientas.FindControl("imb_facturar"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_facturar"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_facturar"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_facturar"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            'imb_facturar

            If (CType(Me.barraHerramientas.FindControl("imb_entregarEquipos"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_entregarEquipos"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_entregarEquipos"), System.Web.UI.WebControls.LinkButton) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.LinkButton = CType(Me.barraHerramientas.FindControl("lnk_entregarEquipos"), System.Web.UI.WebControls.LinkButton)
                item.Enabled = False
            End If
            'imb_entregarEquipos

            If (CType(Me.barraHerramientas.FindControl("imb_itemDocumento"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_itemDocumento"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_itemDocumento"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_itemDocumento"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            'imb_detalleTarifas
            If (CType(Me.barraHerramientas.FindControl("imb_detalleTarifas"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_detalleTarifas"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_detalleTarifas"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_detalleTarifas"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            'imb_preventivo
            If (CType(Me.barraHerramientas.FindControl("imb_preventivo"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_preventivo"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_preventivo"), System.Web.UI.WebControls.LinkButton) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.LinkButton = CType(Me.barraHerramientas.FindControl("lnk_preventivo"), System.Web.UI.WebControls.LinkButton)
                item.Enabled = False
            End If


            If (CType(Me.barraHerramientas.FindControl("lnk_archivos"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_archivos"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_produccion"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_produccion"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            If (CType(Me.barraHerramientas.FindControl("imb_produccion"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_produccion"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If
            If (CType(Me.barraHerramientas.FindControl("imb_configuracion"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_configuracion"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If

            If (CType(Me.barraHerramientas.FindControl("lnk_configuracion"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_configuracion"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False


            End If

        End If

        ' Looks for active production-type tariffs on this rental's detail lines whose rental
        ' state is Inactivo or Navegacion.
        Dim dtt_tarifas As System.Data.DataTable = capadatos.samm_datos.alq_tarifa.f_dttalq_tarifas("equ_detallealquiler_estadoalquiler in (" & CInt(enu_estadoRegistro.Inactivo) & "," & CInt(enu_estadoRegistro.Navegacion) & ")  and  active=1 and [equ_detallealquiler_id_documento.alquiler]=" & Me.a_int_idRegistroSeleccionado & " and id_tipotarifa =" & CInt(enu_tipoTarifa.Produccion), "", "", "")
        ' With no such rows, the production buttons are disabled even when the document can be
        ' edited.
        If dtt_tarifas.Rows.Count = 0 Then
            If (CType(Me.barraHerramientas.FindControl("lnk_produccion"), System.Web.UI.WebControls.HyperLink) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.HyperLink = CType(Me.barraHerramientas.FindControl("lnk_produccion"), System.Web.UI.WebControls.HyperLink)
                item.Enabled = False
            End If
            If (CType(Me.barraHerramientas.FindControl("imb_produccion"), controles.BotonImagen) IsNot Nothing) Then
                Dim item As System.Web.UI.WebControls.ImageButton = CType(Me.barraHerramientas.FindControl("imb_produccion"), System.Web.UI.WebControls.ImageButton)
                item.Enabled = False
            End If
        End If

        ' Both panels are refreshed explicitly so the button and toolbar changes are included in
        ' the partial-postback response.
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Public Sub s_ordernarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting or paging changes which row sits at the stored index, so the selection and form
        ' are reset.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(sender As Object, e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region

#Region "Procedimientos"

    Public Sub s_inicializarBotones()
        Dim obj_seguridad As New Seguridad()
        obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))
        ' Every permission check uses the page key taken from the file name, the same value
        ' Page_Init stores in m_str_tabla.
        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "eliminar")
        CType(imbImprimir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "imprimir")
        CType(imbExportar, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "exportar")
        CType(imbBuscar, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' Copied after the button is set, so the form follows the search permission.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Only set on first load. Once a record is selected, s_seleccionarItemGrilla replaces this
        ' with an id-specific script, and later postbacks must not reset it.
        If Not IsPostBack Then CType(imbImprimir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"

        ' A leaf company uses the crear and compartir permissions. Otherwise, if the rental table
        ' is multi-company, creation is turned off; in every other case the permissions apply as
        ' usual.
        If f_bln_empresaActualEsHoja() Then
            CType(imbNuevo, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("[doc_documento.alquiler]") Then
            CType(imbNuevo, ImageButton).Enabled = False
        Else
            CType(imbNuevo, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "crear")
            CType(imbCompartir, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "compartir")
        End If

        CType(imbDuplicar, ImageButton).ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        CType(imbDuplicar, ImageButton).Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "duplicar")


        ' Must come after the company branch above, which decides imbNuevo.Enabled.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        CType(imbCompartir, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"

        ' The edit flag is later read by s_seleccionarItemGrilla to disable the document actions.
        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The rotate icon shows the layout the user would switch to.
        If f_bol_formularioHorizontal() Then
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarV.gif"
        Else
            CType(imbGirar, Image).ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help URL uses the bare page file name, without any query string.
        CType(imbAyuda, ImageButton).OnClientClick = "window.open('" + f_str_sitioWeb() + "/ayuda/indice/ayuda.aspx?frm=" + Request.FilePath.Split("/")(Request.FilePath.Split("/").Length - 1).Split("?")(0) + " ','_blank','');return false;"
        CType(imbColumnas, ImageButton).OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
        ' Delete starts disabled on each request; m_bln_puedeEliminar keeps the permission
        ' separately.
        CType(imbEliminar, ImageButton).Enabled = False
    End Sub

    Public Sub s_inicializarControles()
        ' Views must exist before s_llenarInformacion and the tab and toolbar binding below.
        Me.s_crearViews()
        s_llenarInformacion()

        ' The MultiView is added to the master's cph_general placeholder on every request, so the
        ' tab controls are in the control tree when postbacks are processed.
        Me.Master.FindControl(Me.FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)
        ' On postbacks the form state and grid selection are kept, so the reset only happens on
        ' first load.
        If Not Me.IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Renders f_tbl_Informacion to an HTML string for the information panel. It is called after
    ''' each change of the selected id so the panel matches that id.
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' informacion
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub

    ''' <summary>
    ''' Builds a one-cell table of summary lines for the selected rental. For no selection (id 0)
    ''' the cell stays empty.
    ''' </summary>
    Public Function f_tbl_Informacion() As System.Web.UI.WebControls.Table
        Dim tbl As New WebControls.Table

        Dim tr As New WebControls.TableRow
        Dim td As New WebControls.TableCell
        Dim lbl_valor As System.Web.UI.WebControls.Label
        Dim lbl_etiqueta As System.Web.UI.WebControls.Label


        Dim alquiler As New doc_documento_alquiler(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        ' m_obj_documento is loaded when it is missing and an id is selected, or reloaded when it
        ' holds a record with id 0. s_agregarInfoAtributo later receives it.
        If m_obj_documento Is Nothing AndAlso Me.a_int_idRegistroSeleccionado > 0 Then
            m_obj_documento = New doc_documento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Else
            If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id = 0 Then
                m_obj_documento = New doc_documento(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual)
            End If

        End If
        Dim documento As doc_documento = alquiler
        ' Only a saved record (id > 0) gets content.
        If documento.a_int_id > 0 Then


            td.Controls.Add(New LiteralControl("<br/>"))

            lbl_valor = New System.Web.UI.WebControls.Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            ' Shows the number as prefix-number; for example prefix "AL" with number 15 gives
            ' "AL-15".
            lbl_valor.Text = documento.a_str_prefijo & "-" & documento.a_int_documento_numero
            td.Controls.Add(lbl_valor)
            td.Controls.Add(New LiteralControl("<br/>"))

            lbl_valor = New System.Web.UI.WebControls.Label
            lbl_etiqueta = New System.Web.UI.WebControls.Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            lbl_etiqueta.Text = Resources.res_metadata.equ_alquiler_alquiler + ": "
            lbl_valor.Text = alquiler.a_str_documento_alquiler

            td.Controls.Add(lbl_etiqueta)
            td.Controls.Add(New LiteralControl("<br/>"))
            td.Controls.Add(lbl_valor)
            td.Controls.Add(New LiteralControl("<br/>"))

            lbl_valor = New System.Web.UI.WebControls.Label
            lbl_etiqueta = New System.Web.UI.WebControls.Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            lbl_etiqueta.Text = Resources.res_etiquetas.fecha
            lbl_valor.Text = documento.a_dat_fecha_fh

            td.Controls.Add(lbl_etiqueta)
            td.Controls.Add(New LiteralControl("<br/>"))
            td.Controls.Add(lbl_valor)
            td.Controls.Add(New LiteralControl("<br/>"))

            lbl_valor = New System.Web.UI.WebControls.Label
            lbl_etiqueta = New System.Web.UI.WebControls.Label
            lbl_valor.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            lbl_etiqueta.Text = Resources.res_metadata.doc_documento_estadotipodocumento_documento_estadotipodocumento + ": "
            ' Resolves the state id to its display name.
            lbl_valor.Text = (New doc_estadoTipoDocumento(documento.a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento)
            td.Controls.Add(lbl_etiqueta)
            td.Controls.Add(New LiteralControl("<br/>"))
            td.Controls.Add(lbl_valor)
            td.Controls.Add(New LiteralControl("<br/>"))

            ' Adds the document-link block for the selected id beneath the summary lines.
            td.Controls.Add(f_tbl_linksDoc(Me.a_int_idRegistroSeleccionado))
            td.Controls.Add(New LiteralControl("<br/>"))

            s_agregarInfoAtributo(td, m_obj_documento)


        End If

        tr.Controls.Add(td)
        tbl.Controls.Add(tr)
        Return tbl
    End Function

    ''' <summary>
    ''' Appends an attribute heading (only when rows exist) and then one "attribute: value" line per
    ''' row. Rows where both documentoAtributo and id_opcionAtributo are DBNull are skipped.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As System.Web.UI.WebControls.TableCell, p_documento As capadatos.samm_datos.doc_documento)
        Dim dtt_atributos As New DataTable
        Dim lbl As System.Web.UI.WebControls.Label

        If dtt_atributos.Rows.Count > 0 Then
            p_td.Controls.Add(New LiteralControl("<br/>"))
            lbl = New System.Web.UI.WebControls.Label
            lbl.CssClass = "lbl_etiquetaInformacion"
            lbl.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo + ": "
            p_td.Controls.Add(lbl)
            p_td.Controls.Add(New LiteralControl("<br/>"))
        End If
        For Each row As DataRow In dtt_atributos.Rows
            If row("documentoAtributo").GetType.ToString <> "System.DBNull" Or row("id_opcionAtributo").GetType.ToString <> "System.DBNull" Then
                lbl = New System.Web.UI.WebControls.Label
                lbl.CssClass = "lbl_etiquetaInformacion"
                lbl.Text = row("cat_atributo_atributo") & ": "
                p_td.Controls.Add(lbl)
                lbl = New System.Web.UI.WebControls.Label
                lbl.CssClass = "lbl_textoInformacion"
                ' A positive option id shows that option's text; otherwise the free-text value is
                ' shown.
                If CInt(row("id_opcionAtributo")) > 0 Then
                    lbl.Text = New equ_opcionAtributo(CInt(row("id_opcionAtributo")), f_int_usuarioActual).a_str_opcionAtributo
                Else
                    lbl.Text = row("documentoAtributo")
                End If
                p_td.Controls.Add(lbl)
                p_td.Controls.Add(New LiteralControl("<br/>"))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Activates the view for a control name and binds its control to the selected id. A request
    ''' for inc_comentarios is redirected to inc_comentariosAnt when the UsarHilosConversacion
    ''' configuration contains "False", the same rule s_crearViews uses when naming that view.
    ''' </summary>
    Protected Sub s_mostrarTab(p_str_nombreControl As String)
        If (m_str_tabla <> p_str_nombreControl) AndAlso p_str_nombreControl = "inc_comentarios" Then
            'valida la preferencia para cargar el hilo de antes
            Dim dttConfiguracion As DataTable = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual())
            ' Expects the configuration query to return at least one row.
            Dim valor As String = dttConfiguracion.Rows(0).Item("valor").ToString
            If valor <> "" And valor.Contains("False") Then
                p_str_nombreControl = "inc_comentariosAnt"
            End If
        End If
        ' View IDs are "svw_" plus the control name, and the control inside has the bare name as
        ' its ID, as built by s_crearViews.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))
        Dim ctr As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' Each tab control is bound through a public s_enlazar method that takes the selected id,
        ' called by reflection so the controls need no common type.
        Dim metodo As System.Reflection.MethodInfo = ctr.GetType.GetMethod("s_enlazar")
        Try
            metodo.Invoke(ctr, {Me.a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' MethodInfo.Invoke wraps errors in a TargetInvocationException, so the inner
            ' exception, when present, supplies the message and is kept as the cause.
            Throw New Exception("Error no controlado: " + If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Builds one View per tab the current role may see for this page. Each view holds a framed
    ''' table with the loaded user control in the content row and a decorative footer row.
    ''' </summary>
    Public Sub s_crearViews()
        Dim vie As System.Web.UI.WebControls.View
        Dim tff As Integer
        ' Finds the TAB-type functionality whose nombreControl equals the page key. Only its first
        ' row's id is used.
        Dim dtt_tabs As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.TAB).ToString() + " and nombreControl='" + m_str_tabla + "'", "", "", "")
        If dtt_tabs.Rows.Count > 0 Then
            Dim tipo As String
            tff = CInt(dtt_tabs.Rows(0).Item("id"))
            ' dtt_tabs is replaced by the permitted tabs under that functionality. Each row
            ' becomes one View, in row order.
            dtt_tabs = New Seguridad().f_dtt_permisosTAB(CInt(f_str_rolActual), tff)
            'multiview
            m_mvw = New WebControls.MultiView
            Dim ctr As System.Web.UI.Control
            Dim tbl As WebControls.Table
            Dim tbr As WebControls.TableRow
            Dim tbc As WebControls.TableCell
            Dim i As Integer = 0
            For Each dtr As DataRow In dtt_tabs.Rows
                vie = New WebControls.View
                vie.ID = "svw_" & dtr.Item("nombreControl")
                tbl = New WebControls.Table
                tbl.CellPadding = 0
                tbl.CellSpacing = 0
                tbl.Width = New Unit(100, UnitType.Percentage)
                tbr = New WebControls.TableRow
                tbc = New WebControls.TableCell
                tbc.ColumnSpan = 3
                tbc.CssClass = "tbl_marcoFormulario"
                'cheque si es tabla, por el reporte
                If dtr.Item("nombreControl") <> m_str_tabla Then
                    tipo = dtr.Item("nombreControl")
                    If tipo = "inc_comentarios" Then
                        Dim dttConfiguracion As DataTable = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'UsarHilosConversacion'", "eid", "id, config,valor", f_str_empresaActual())
                        Dim valor As String = dttConfiguracion.Rows(0).Item("valor").ToString
                        ' A value containing "False" swaps in the older comments control and
                        ' renames the view, so the redirected name in s_mostrarTab still finds it.
                        If valor <> "" And valor.Contains("False") Then
                            tipo = "inc_comentariosAnt"
                            vie.ID = "svw_inc_comentariosAnt"
                        End If
                    End If

                    ctr = LoadControl("~/controles/doc/" & tipo & ".ascx")

                Else
                    tipo = m_str_tabla
                    ' Same layout test as Page_PreInit, so the form matches the master: horizontal
                    ' forms for values other than empty or "1".
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        ctr = LoadControl("~/controles/formsH/" & tipo & ".ascx")

                    Else
                        ctr = LoadControl("~/controles/formsV/" & tipo & ".ascx")
                    End If

                    ' Only the main table's control becomes m_obj_formulario. Its ActualizaGrilla
                    ' event rebinds the grid, for example after a save sent as "guardarregistro".
                    m_obj_formulario = CType(ctr, formularioASCX)
                    AddHandler CType(ctr, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If

                ' The ID equals the control name so s_mostrarTab can find the control by name
                ' inside its view.
                ctr.ID = tipo
                tbc.Controls.Add(ctr)
                tbr.Controls.Add(tbc)
                tbl.Controls.Add(tbr)
                ' Footer row: 8-pixel corner images at the left and right with a styled middle
                ' cell, under the content cell that spans three columns.
                tbr = New WebControls.TableRow
                tbc = New WebControls.TableCell
                Dim rex As New WebControls.Image
                rex.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tbc.Controls.Add(rex)

                tbc.HorizontalAlign = HorizontalAlign.Left
                tbc.Width = New Unit(8, UnitType.Pixel)
                tbr.Controls.Add(tbc)
                tbc = New WebControls.TableCell
                tbc.CssClass = "td_pieFormulario"
                tbr.Controls.Add(tbc)
                tbc = New WebControls.TableCell
                rex = New WebControls.Image
                rex.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tbc.Controls.Add(rex)
                tbc.HorizontalAlign = HorizontalAlign.Right
                tbc.Width = New Unit(8, UnitType.Pixel)
                tbr.Controls.Add(tbc)
                tbl.Controls.Add(tbr)
                vie.Controls.Add(tbl)
                m_mvw.Views.Add(vie)

                i = i + 1
            Next

            ' The first permitted tab is active by default; s_estadoInicial later switches to the
            ' main form's tab.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Works out the filter from the event, binds the grid, and then either auto-selects a single
    ''' result or refreshes the information panel. Events other than the three command names, and a
    ''' Nothing event, keep the grid's stored filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(sender As Object, e As EventArgs)
        Dim str_filtro As String = ""
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            ' "actualizagrilla" and "guardarregistro" are compared in lower case, while
            ' "filtroAvanzado" must match exactly.
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = DirectCast(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                str_filtro = griPrincipal.a_str_filtro
                ' After a save, a grid sorted by modification date (or not sorted) shows the saved
                ' row first, so index 0 is selected.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            ElseIf CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
                If str_filtro <> "" Then
                    ' The argument has the form "filter@message"; for example "estado=1@Activos"
                    ' shows "Activos" and filters by "estado=1".
                    griPrincipal.a_str_mensajeFiltro = str_filtro.Split("@")(1)
                    str_filtro = str_filtro.Split("@")(0)
                End If
            End If

        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then
            str_filtro = ""
        End If
        ' Quote-percent pairs are replaced before single quotes; the other way round would consume
        ' their quotes first. The encoded filter is registered so the export URL carries a key
        ' rather than raw SQL.
        CType(imbExportar, ImageButton).OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" + web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) + "','_blank');return false;"
        CType(Me.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' First query counts all matches for the pager; the second fetches the visible rows,
        ' newest modification first, with a top clause and the grid's columns.
        Dim dtt_documentos As DataTable = doc_documento_alquiler.f_dttdoc_documento_alquileres(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("[doc_documento.alquiler]"))
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(dtt_documentos.Rows(0).Item("cuenta")))
        ' The company filter is only applied when doc_documento.alquiler is a multi-company table.
        dtt_documentos = doc_documento_alquiler.f_dttdoc_documento_alquileres(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) + f_str_columnasGrilla("doc_documento.alquiler", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("doc_documento.alquiler"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_documentos, False)
        ' Exactly one match selects that row automatically, except while inserting, so a new
        ' record's blank form is not replaced.
        If dtt_documentos.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.Inserccion Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_documentos.Rows(0).Item("id")))
        Else
            s_llenarInformacion()

        End If


    End Sub

    ''' <summary>
    ''' Clears the grid and form selection, shows the main tab, and reduces the toolbar to search
    ''' and bulk load with every document action disabled.
    ''' </summary>
    Public Sub s_estadoInicial()
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On first load, no id gives Busqueda, and an id gives Inserccion with the form holding
        ' that id. Postbacks leave the form state as it was, so callers set it before or after
        ' this call.
        If Not IsPostBack And (Request.QueryString("id") = "") Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
        Else
            If Request.QueryString("id") <> "" And (Not IsPostBack) Then
                m_obj_formulario.a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
            End If
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        CType(imbEliminar, ImageButton).Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_mostrarBotonBarra = "buscar,cargue_masivo"
        barraHerramientas.a_int_idDocumento = 0
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>
    ''' Opens the toolbar popup for a command. A "prefix|name" command uses only the part after "|"
    ''' for both the resource title and the control path.
    ''' </summary>
    Private Sub s_accionBarra(p_str_comando As String, p_parametro As String)
        ' Culture code: the first three characters of the second-to-last URL segment; for example
        ' a segment "xyz/" gives "xyz".
        Dim cultura As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' The title comes from the culture-specific res_etiquetas resources, and the control is
        ' loaded from a folder named after the culture.
        Dim rm As New System.Resources.ResourceManager("Resources.res_etiquetas_" + cultura, Assembly.Load("App_GlobalResources"))
        If p_str_comando.Contains("|") Then
            popup.a_str_titulo = rm.GetString(p_str_comando.Split("|")(1))
            popup.a_str_control = cultura + "/" + p_str_comando.Split("|")(1) + ".ascx"
        Else
            popup.a_str_titulo = rm.GetString(p_str_comando)
            popup.a_str_control = cultura + "/" + p_str_comando + ".ascx"
        End If

        popup.a_str_parametro = p_parametro
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Handles popup confirmations by CommandName: confirmed deletion, advanced filter, and state
    ''' change.
    ''' </summary>
    Protected Sub popup_aceptar(sender As Object, e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_error As String = ""
                Dim alquiler = New equ_alquiler(f_int_usuarioActual)
                alquiler.a_int_id = Me.a_int_idRegistroSeleccionado
                alquiler.a_bol_active = False
                ' Deletion deactivates the rental record rather than removing it.
                str_error = alquiler.f_strActivar(Nothing)

                If str_error <> "" Then
                    ' A non-empty error message stops the handler with an exception before the
                    ' grid and form are reset.
                    Throw New Exception(str_error)
                End If
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()
            End If
            If CType(e, CommandEventArgs).CommandName = "filtroAvanzado" Then
                ' The state is set to Busqueda before the reset so the filtered grid does not stay
                ' in a previous insert or edit state.
                m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda
                s_estadoInicial()
                s_enlazarGrilla(sender, e)
            End If
            If CType(e, CommandEventArgs).CommandName = "devolverEquipos" Then
            End If
            If CType(e, CommandEventArgs).CommandName = "cambioEstado" Then
                ' Rebinds the grid with its stored filter, then reselects using the event's
                ' CommandArgument as the id.
                s_enlazarGrilla(Nothing, Nothing)
                s_seleccionarItemGrilla(Nothing, e)
                CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies query-string parameters on first load. "nuevo=1" opens a blank form; "id" selects
    ''' that record; "qry" adds a registered filter with " and "; "src" replaces the whole filter
    ''' with the rental generated from that source document.
    ''' </summary>
    Private Sub s_parametrosURL()
        'nuevo
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' The grid filter is narrowed to this one id, and row 0 is preselected.
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" + Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro += " and "
            End If
            griPrincipal.a_str_filtro += web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
        'cuando se pasa el valor generador
        If Request.QueryString("src") <> "" Then
            ' Assignment, not concatenation: any id or qry filter set above is discarded when src
            ' is present.
            griPrincipal.a_str_filtro = "doc_documento_alquiler_id_documento=" + CInt(Request.QueryString("src")).ToString

            ' With no rental yet generated from the source, a new form opens; otherwise the first
            ' match is selected.
            If doc_documento_alquiler.f_dttdoc_documento_alquileres("doc_documento_alquiler_id_documento=" + CInt(Request.QueryString("src")).ToString, "", "id", f_str_empresaActual("equ_alquiler")).Rows.Count = 0 Then
                imbNuevo_Click(Nothing, Nothing)
            Else
                griPrincipal.a_int_indiceSeleccionado = 0
                s_mostrarTab(m_str_tabla)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns the latest dispatch date among the rental's detail lines (sorted descending, so row
    ''' 0 is the newest), or a resource message when there are none.
    ''' </summary>
    Private Function f_str_fechaInicioAlquiler() As String
        Dim dtt As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("id_alquiler=" & Me.a_int_idRegistroSeleccionado, "fechadespacho_ff DESC", "id,fechadespacho_ff", f_str_empresaActual("equ_alquiler"))
        If dtt.Rows.Count > 0 Then
            Return CStr(dtt.Rows(0).Item("fechadespacho_ff"))
        Else
            Return Resources.res_mensajes.noFechaAlquiler
        End If
    End Function
#End Region

#Region "Teclas"


#End Region

    Protected Sub imbDuplicar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicar is set before s_estadoInicial; on a postback that call leaves the state alone,
        ' so duplicate mode survives with the selection cleared.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicar
        Me.a_int_idRegistroSeleccionado = 0
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub

    Public Overrides Sub s_estableceTipoDoc()
        m_enu_tipoDocumento = enu_tipoDocumento.Alquiler
    End Sub

    Public Overrides Sub s_estableceGenerarDeOtroDoc()
        ' When the page opens on first load from a source document and the flow allows creating a
        ' rental from it, the form starts as a blank insert. Both the page id and the form id are
        ' cleared.
        If Request.QueryString("src") <> "" And Not IsPostBack AndAlso samm_logica.Documento.f_bln_puedeCrear(New capadatos.samm_datos.doc_documento(Request.QueryString("src"), -1), m_enu_tipoDocumento, f_str_empresaActual("doc_flujodocumento")) Then
            Me.a_int_idRegistroSeleccionado = 0
            m_obj_formulario.a_int_idRegistroSeleccionado = 0
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
            m_obj_formulario.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows the associate/dissociate document popup. The second "|" field of the argument picks
    ''' the title: 0 gives "asociarDoc" and any other number "desasociarDoc". The full argument is
    ''' passed through as the popup parameter.
    ''' </summary>
    Public Sub s_asociar(p_str_argumento As String)
        Dim d As FormularioASPX = CType(Me.Page, FormularioASPX)
        d.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", IIf(CInt(p_str_argumento.Split("|")(1)) = 0, "asociarDoc", "desasociarDoc"))
        d.popup.a_str_control = "/doc/pop_asociarDocumento.ascx"
        d.popup.a_str_parametro = p_str_argumento
        d.popup.a_bol_mostrarSAMM = True
        d.popup.a_bol_visible = True
        d = Nothing
    End Sub

    ''' <summary>
    ''' Clears the popup's title, control and parameter and hides it.
    ''' </summary>
    Public Sub s_limpiarpop()
        popup.a_str_titulo = String.Empty
        popup.a_str_control = String.Empty
        popup.a_str_parametro = String.Empty
        popup.a_bol_visible = False
    End Sub

    ''' <summary>
    ''' Lists the active document flows that start from this rental's state and subtype. Each flow
    ''' code becomes a "|code,src=id" toolbar pair; no matching flows gives an empty string.
    ''' </summary>
    Private Function f_str_obtenerSubtiposParaALquiler() As String
        Dim resultado As String = ""
        Dim documento As New doc_documento_alquiler(a_int_idRegistroSeleccionado, -1)
        Dim idsubtipodocumento As Integer = documento.a_int_id_subtipoDocumento
        Dim dtt_flujoDocs As DataTable = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("  id_estadotipodocumento_origen in (" & documento.a_int_id_estadoTipoDocumento & ")   and  active=1 and id_subtipodocumento_origen=" & idsubtipodocumento, "", "flujodocumento_codigo", "")

        For Each dtr As DataRow In dtt_flujoDocs.Rows
            resultado &= "|" & dtr("flujodocumento_codigo") & ",src=" & a_int_idRegistroSeleccionado
        Next

        Return resultado
    End Function

End Class
End Namespace
