' Builds a record sheet page for one equipment item, branch or third party, chosen by the
' query-string values t, id and n. On the first request Page_Load checks those values, loads the
' matching entity, checks it against the client profile, shows its header and decides which one of
' eight tab panels is visible. Later requests reuse the values kept in ViewState. Every request
' then rebuilds the tab links with s_urlTabs and binds the tab strip, so each tab reloads this
' page with the same t and id but a different n. Page_Init1 registers the client scripts before
' any of this runs.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports samcore
Imports controles
Imports System.Web.UI.WebControls
Imports samm_tipos
Imports reportes
Imports website.samm_controles
Namespace samm_web
Partial Public Class forms_equ_hojavida
    Inherits FormularioASPX

    ''' <summary>
    ''' Keeps its value in ViewState under the key a_str_id_parametro, so it survives postbacks; it
    ''' returns Nothing until a value is set.
    ''' </summary>
    Private Property a_str_id_parametroValor As String
        Get
            Return ViewState("a_str_id_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_id_parametro") = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; before any value is set, the Nothing read from
    ''' ViewState converts to 0.
    ''' </summary>
    Public Property a_int_id As Integer
        Get
            Return ViewState("a_int_id")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the checked entity type, which is e, s, t or an empty string. It is set once on the
    ''' first request and read again on every request by s_urlTabs.
    ''' </summary>
    Private Property a_str_tipo_parametro As String
        Get
            Return ViewState("a_str_tipo_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tipo_parametro") = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState; reads as 0 until a value is set.
    ''' </summary>
    Private Property a_int_id_tipoDocumento As Integer
        Get
            Return ViewState("a_int_id_tipoDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_tipoDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Handles Init, so it runs before Page_Load on every request, postbacks included.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' Appending the application version to each script URL changes the URL whenever the
            ' version changes, so browsers fetch the new file instead of a cached copy.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "reporte", "../../js/reporte/reporte.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "controlslider", "../../js/slider/controlslider.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "grilla_", "../../js/Interfaz/grilla.js?" & Aplicacion.f_str_version)
        End If
        ' Sits outside the IsPostBack check, so this assignment is repeated on postbacks too.
        popup = popupinterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The id is not checked here; for types e, s and t the CInt below throws on a
            ' non-numeric value such as "abc".
            a_str_id_parametro = Request.QueryString("id")
            a_str_tipo_parametro = Request.QueryString("t")
            ' Any type other than lower-case t, s or e becomes an empty string, for example t=E or
            ' a missing t. Then no case below matches, no entity or header is loaded, and the
            ' accept buttons end up disabled.
            If Not (a_str_tipo_parametro = "t" Or a_str_tipo_parametro = "s" Or a_str_tipo_parametro = "e") Then a_str_tipo_parametro = ""
            ' Must follow the normalisation above, because an empty type is what disables the
            ' search buttons.
            s_habilitarBusquedas(a_str_tipo_parametro, a_str_id_parametro)
            Select Case (a_str_tipo_parametro)
                Case "e"
                    ' For equipment, the document-type lookup is limited to ids 1 through 4 and 7,
                    ' and the file lookup to ids 1, 2 and 4.
                    m_obj_equipo = New equ_equipo(CInt(a_str_id_parametro), -1)
                    s_validarPerfilcliente(m_obj_equipo)
                    s_mostrarCabeceraEquipo()
                    bus_TipoDoc.a_str_filtros = "(id >= 1 and id <= 4) or id = 7"
                    bus_archivos_tipoDocumento.a_str_filtros = "(id = 1 or id = 4 or id = 2)"
                Case "s"
                    m_obj_sucursal = New ter_sucursal(CInt(a_str_id_parametro))
                    s_validarPerfilcliente(m_obj_sucursal)
                    s_mostrarCabeceraSucursal()
                    ' Branches and third parties hide the movements, components and failures tabs.
                    tabs.a_str_tabsOcultos = "movimientos,componentes,fallas"
                Case "t"
                    m_obj_tercero = New ter_tercero(CInt(a_str_id_parametro))
                    s_validarPerfilcliente(m_obj_tercero)
                    s_mostrarCabeceraTercero()
                    tabs.a_str_tabsOcultos = "movimientos,componentes,fallas"
            End Select
            ' A missing n gives Nothing, which VB string comparison treats as equal to "", so the
            ' page opens on documents. A value such as 9 matches no case: no tab is marked active
            ' and the panels keep their markup visibility.
            Select Case Request.QueryString("n")
                Case "", "1"
                    ' Each case shows exactly one of the eight panels and hides the other seven,
                    ' so adding a panel means adding a line to every case.
                    Me.tabs.a_str_tabActivo = "documentos"
                    tbl_Documentos.Visible = True
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                    ' The options are open, closed and all, in that order, so SelectedIndex 0
                    ' selects open. They are added only on the first request, so postbacks do not
                    ' add them again.
                    rdb_estadoTipoServicio.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "abierto"))
                    rdb_estadoTipoServicio.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "cerrado"))
                    rdb_estadoTipoServicio.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "todos"))
                    rdb_estadoTipoServicio.SelectedIndex = 0
                Case "2"
                    Me.tabs.a_str_tabActivo = "repuestos"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = True
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                    ' Same open, closed and all filter as the documents tab, defaulting to open.
                    rdb_estadoTipoDocRep.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "abierto"))
                    rdb_estadoTipoDocRep.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "cerrado"))
                    rdb_estadoTipoDocRep.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "todos"))
                    rdb_estadoTipoDocRep.SelectedIndex = 0
                Case "3"
                    Me.tabs.a_str_tabActivo = "trabajos"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = True
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                    ' Same three-option status filter for the jobs tab, defaulting to open.
                    rdb_estadoTipo_trab.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "abierto"))
                    rdb_estadoTipo_trab.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "cerrado"))
                    rdb_estadoTipo_trab.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "todos"))
                    rdb_estadoTipo_trab.SelectedIndex = 0
                Case "4"
                    ' Tabs 4 to 7 fill no status filter list.
                    Me.tabs.a_str_tabActivo = "movimientos"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = True
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                Case "5"
                    Me.tabs.a_str_tabActivo = "visitas"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = True
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                Case "6"
                    Me.tabs.a_str_tabActivo = "componentes"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = True
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = False
                Case "7"
                    Me.tabs.a_str_tabActivo = "fallas"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = True
                    tbl_archivos.Visible = False
                Case "8"
                    Me.tabs.a_str_tabActivo = "archivos"
                    tbl_Documentos.Visible = False
                    tbl_repuestos.Visible = False
                    tbl_trabajos.Visible = False
                    tbl_movimientos.Visible = False
                    tbl_visitas.Visible = False
                    tbl_componentes.Visible = False
                    tbl_fallas.Visible = False
                    tbl_archivos.Visible = True
                    ' Same three-option status filter for the files tab, defaulting to open.
                    rdb_archivos_estado.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "abierto"))
                    rdb_archivos_estado.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "cerrado"))
                    rdb_archivos_estado.Items.Add(f_str_textoDesdeArchivoRecurso("res_controles", "todos"))
                    rdb_archivos_estado.SelectedIndex = 0
            End Select
        End If

        ' Runs on every request from the ViewState-backed values, so the links survive postbacks.
        ' It must come before s_enlazar, which binds the tab strip using these links.
        s_urlTabs()
        tabs.s_enlazar()
    End Sub
    ''' <summary>
    ''' Builds pipe-separated entries of the form tab name, comma, query string. For t=e and id=15
    ''' this gives
    ''' "documentos,t=e&amp;id=15&amp;n=1|repuestos,t=e&amp;id=15&amp;n=2|…archivos,t=e&amp;id=15&amp;n=8".
    ''' Each n matches a case in Page_Load.
    ''' </summary>
    Sub s_urlTabs(Optional a_str_tipoServicio As String = "")
        tabs.a_str_parametrosLink = "documentos,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=1|"
        tabs.a_str_parametrosLink += "repuestos,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=2|"
        tabs.a_str_parametrosLink += "trabajos,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=3|"
        tabs.a_str_parametrosLink += "movimientos,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=4|"
        tabs.a_str_parametrosLink += "visitas,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=5|"
        tabs.a_str_parametrosLink += "componentes,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=6|"
        tabs.a_str_parametrosLink += "fallas,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=7|"
        ' The last entry gets no trailing pipe, so the list ends without an empty entry.
        tabs.a_str_parametrosLink += "archivos,t=" & a_str_tipo_parametro & "&id=" & a_str_id_parametro & "&n=8"
    End Sub
    ''' <summary>
    ''' If either the type or the id is empty, all seven accept buttons are disabled; otherwise all
    ''' are enabled. It receives the normalised type, so an unrecognised t also disables them.
    ''' </summary>
    Sub s_habilitarBusquedas(ByVal t_str_parametro As String, ByVal t_str_parametroID As String)
        If t_str_parametro = "" Or t_str_parametroID = "" Then

            bti_aceptar_falla.Enabled = False
            bti_aceptar_mov.Enabled = False
            bti_aceptar_Trab.Enabled = False
            bti_aceptar_vis.Enabled = False
            bti_aceptarDoc.Enabled = False
            bti_aceptarRep.Enabled = False
            bti_acpetar_comp.Enabled = False
        Else
            bti_aceptar_falla.Enabled = True
            bti_aceptar_mov.Enabled = True
            bti_aceptar_Trab.Enabled = True
            bti_aceptar_vis.Enabled = True
            bti_aceptarDoc.Enabled = True
            bti_aceptarRep.Enabled = True
            bti_acpetar_comp.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Called only after m_obj_equipo has been loaded in the equipment branch, since it reads that
    ''' object's id. The equipment information table is converted to plain HTML for the report
    ''' header. s_eligeTabla is called last, after the text, table name, id and orientation are all
    ''' set.
    ''' </summary>
    Sub s_mostrarCabeceraEquipo()
        infEncabezadoReporte.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionEquipo)
        infEncabezadoReporte.a_str_tabla = "equ_equipo"
        infEncabezadoReporte.a_int_id = Me.m_obj_equipo.a_int_id
        infEncabezadoReporte.a_bln_orientacionVertical = False
        infEncabezadoReporte.Visible = True
        infEncabezadoReporte.s_eligeTabla()
    End Sub
End Class
End Namespace
