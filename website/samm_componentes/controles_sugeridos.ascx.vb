' A user control that lists, for each document type, how many active pending documents not marked
' olvidar exist, narrowed by client, branch, family and classification pickers. On the first
' request it sets the picker labels and binds the client and classification lookups. On every
' request it rebuilds the single tab and fills the grid through s_seleccionTab, which gets its
' rows from f_dtt_buscar. The tab and filter-button events refill the same grid. f_dtt_buscar
' stores the chosen branch's recursive code in p_sucursal, and s_abrirPop later packs it into the
' popup parameter, so the popup uses the branch from the last search.
Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI.WebControls
Imports website.samm_web.web
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI

Namespace samm_componentes
Public Class controles_sugeridos : Inherits Componente
    Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lbl_terceros As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_usuarios As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_familia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_clasificacion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_clasificacion As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bti_filtro As Global.controles.BotonImagen
    Protected WithEvents tbp As Global.website.samm_controles.controles_generales_tabs
    Protected WithEvents grd_link As Global.System.Web.UI.WebControls.GridView

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs on postbacks too. Load fires before postback events, so the grid is bound here and
        ' then bound again by a tab or filter handler on the same request.
        s_inicializarcontroles()
    End Sub

    Protected Sub tbp_Tab(sender As Object, e As EventArgs) Handles tbp.Tab
        ' The command argument is the tab link's CommandArgument, for example "tipoDocumento|1" as
        ' set in s_enlazarTabs.
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Public Sub s_inicializarcontroles()
        ' Labels and lookups are set only on the first request and keep their state across
        ' postbacks; the tab part below runs on every request.
        If Not IsPostBack Then
            lbl_terceros.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
            lbl_id_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_solicitud_id_sucursal")
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            lbl_familia.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_familia_familia")
            bus_familia.a_bol_recursivoTodoelArbol = True
            lbl_clasificacion.Text = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "ter_tercero_clasificacion")

            s_enlazarBus()
        End If

        s_enlazarTabs()
    End Sub

    Public Sub s_enlazarBus()
        bus_usuarios.a_str_tabla = "ter_tercero"
        ' Limits the client lookup to active clients that own an active document with an active
        ' pending entry whose olvidar is 0, which are the same pending rows the grid counts.
        bus_usuarios.a_str_filtroTemporal = "active = 1 and esCliente = 1 and id in (select id_tercero_cliente from doc_documento where active = 1 and id in (select id_documento from doc_pendienteDocumento where active = 1 and olvidar = 0))"
        bus_usuarios.s_enlazar()
        bus_clasificacion.a_str_tabla = "doc_tipoPendiente"
        bus_clasificacion.s_enlazar()
    End Sub

    ''' <summary>
    ''' Kept in ViewState so the value set by the last search survives until a later postback opens
    ''' the popup. It is Nothing when no branch was chosen.
    ''' </summary>
    Public Property p_sucursal As String
        Get
            Return CType(ViewState("p_sucursal"), String)
        End Get
        Set(value As String)
            ViewState("p_sucursal") = value
        End Set
    End Property

    Public Sub s_enlazarTabs()
        Dim lnk_tab As New LinkButton
        lnk_tab.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "sugeridos_tab_tipoDocumento")
        ' The ID is "lnk_" followed by the same text as the CommandArgument.
        lnk_tab.ID = "lnk_tipoDocumento|" & 1
        lnk_tab.CssClass = "lnk_tab"
        lnk_tab.CommandName = "Tab"
        lnk_tab.CommandArgument = "tipoDocumento|" & 1
        lnk_tab.CausesValidation = False

        tbp.s_crearControlTab(lnk_tab)
        ' Substring(4) drops the four-character "lnk_" prefix. "lnk_tipoDocumento|1" has 19
        ' characters, so Substring(4, 15) gives "tipoDocumento|1", the same value a click on the
        ' tab passes.
        tbp.a_str_tabActivo = lnk_tab.ID.Substring(4, lnk_tab.ID.Length - 4)
        s_seleccionTab(lnk_tab.CommandArgument)
    End Sub

    Protected Sub bti_filtro_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        'Localizamos el tab que está activo y enlazamos sus datos
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub

    Public Sub s_seleccionTab(p_str As String)
        grd_link.DataSource = f_dtt_buscar(p_str)
        grd_link.DataBind()
        grd_link.CellPadding = 5
    End Sub

    Public Function f_dtt_buscar(p_str_filtroTab As String) As DataTable
        Dim p_enu As enu_preferencias = enu_preferencias.str_buscarEncabezado
        Dim str_buscarEncabezado = f_str_leerPreferencia(p_enu.ToString)

        Dim dttGrilla As New DataTable
        ' Each grid row holds the document type name in texto and its pending count in cantidad.
        dttGrilla.Columns.Add("link")
        dttGrilla.Columns.Add("texto")
        dttGrilla.Columns.Add("cantidad")
        Dim filtroUsuario As String = ""
        ' A lookup value of 0 or less means nothing is selected, and the filter stays empty.
        If bus_usuarios.ValorSeleccionado > 0 Then
            filtroUsuario = " and doc_pendienteDocumento.id_documento in (select id from doc_documento where id_tercero_cliente = " & bus_usuarios.ValorSeleccionado & ") "
        End If

        Dim filtroFamilia As String = ""
        If bus_familia.ValorSeleccionado > 0 Then
            Dim fami As New gen_familia(bus_familia.ValorSeleccionado, f_int_usuarioActual())
            ' Matches every family whose code starts with the chosen family's code, so
            ' sub-families count too. For example, code "01" matches "01" and "0102".
            Dim daFamilias = gen_familia.f_dttgen_familias("familia_codigo like '" + fami.a_str_familia_codigo + "%'")
            ' Joins the matched family ids with commas into the IN list.
            filtroFamilia = " and id_catalogo in (" & f_str_campoToComas(daFamilias, "id", ",") & ")"
        End If

        Dim filtroClasificacion As String = ""
        If bus_clasificacion.ValorSeleccionado > 0 Then
            filtroClasificacion = " and doc_pendienteDocumento.id_tipoPendiente = " & bus_clasificacion.ValorSeleccionado
        End If
        Dim dttCantidad As New DataTable
        ' With a branch, the count joins v_documentoSucursal and keeps documents whose branch code
        ' starts with the chosen branch's code, so child branches are included.
        If bus_sucursal.ValorSeleccionado > 0 Then
            Dim suc As New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, f_int_usuarioActual)
            Dim codigoRecursiva = suc.a_str_codigorecursiva
            ' This must be assigned before the query is built, because the LIKE clause reads
            ' p_sucursal.
            p_sucursal = suc.a_str_codigorecursiva
            dttCantidad = tablas.f_dtt_ejecutarcomando(
"SELECT doc_tipoDocumento.id, doc_tipoDocumento.tipoDocumento,count(1) cantidad  FROM doc_tipoDocumento " & _
" inner JOIN doc_pendienteDocumento ON doc_tipoDocumento.id = doc_pendienteDocumento.id_tipoDocumento " & _
" inner JOIN v_documentoSucursal ON doc_pendienteDocumento.id_documento = v_documentoSucursal.id " & _
" WHERE doc_pendienteDocumento.olvidar = 0 " & filtroUsuario & filtroFamilia & filtroClasificacion & " and doc_pendienteDocumento.active = 1 and doc_tipoDocumento.id <> 0 " & _
" and v_documentoSucursal.codigoRecursiva like'" & p_sucursal & "%' GROUP BY doc_tipoDocumento.tipoDocumento, doc_tipoDocumento.id")
        Else
            ' Cleared so that a later popup does not carry the branch from an earlier search.
            p_sucursal = Nothing
            dttCantidad = tablas.f_dtt_ejecutarcomando("SELECT doc_tipoDocumento.id, doc_tipoDocumento.tipoDocumento, count(*) as cantidad" &
               " FROM doc_tipoDocumento inner JOIN" &
                    " doc_pendienteDocumento ON doc_tipoDocumento.id = doc_pendienteDocumento.id_tipoDocumento" &
               " where" &
                    " doc_pendienteDocumento.active = 1 and doc_tipoDocumento.id <> 0" &
                    " and doc_pendienteDocumento.olvidar = 0 " &
                    filtroUsuario & " " & filtroFamilia & filtroClasificacion &
               "  group by doc_tipoDocumento.tipoDocumento, doc_tipoDocumento.id")

        End If

        ' Rows follow this company's document type list, not the order of the count query.
        Dim dttTipoDocumento As DataTable = capadatos.samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos(, , "id,tipoDocumento", f_str_empresaActual)
        For Each tca As DataRow In dttTipoDocumento.Rows
            Dim drwDatosGrilla As DataRow = dttGrilla.NewRow
            drwDatosGrilla("texto") = tca("tipoDocumento")
            drwDatosGrilla("cantidad") = 0
            'Buscamos el tipo de documento en la grilla de cantidades
            For Each df As DataRow In dttCantidad.Rows
                ' Looks up this type's count by id. Types missing from dttCantidad keep 0.
                If tca("id") = df("id") Then
                    drwDatosGrilla("cantidad") = df("cantidad")
                    Exit For
                End If
            Next
            ' Only types with pending documents are shown. For example, if type 3 has count 7 it
            ' is added with 7, and if type 4 is absent it is left out.
            If drwDatosGrilla("cantidad") > 0 Then
                dttGrilla.Rows.Add(drwDatosGrilla)
            End If
        Next
        Return dttGrilla
    End Function

    ''Se llama a la funcion s_abrirPop u que se carga la informacion para desplegar la grilla 
    Protected Sub s_clickAbrirPOP(sender As Object, e As EventArgs)
        ' The link's text is the document type name, which becomes the popup title and the first
        ' parameter field.
        s_abrirPop(CType(sender, LinkButton).Text)
    End Sub
    ''' <summary>
    ''' The popup parameter is pipe-separated: type name, client id, a blank field, branch code,
    ''' family id, classification id. For example, "Factura|15| |0102|0|2". When no branch is
    ''' chosen, Nothing leaves the fourth field empty.
    ''' </summary>
    Private Sub s_abrirPop(p_str_tipoDocumento As String)
        ''Se parsea (Castear) la variable que contiene la informacion a el Formulario Asp.net"
        Dim fas As FormularioASPX = CType(Me.Page, FormularioASPX)
        ''Asignamos el titulo al Popup
        fas.popup.a_str_titulo = p_str_tipoDocumento
        ''Importamos el control en formato ascx
        fas.popup.a_str_control = "doc/pop_documentosSugeridos.ascx"
        ''Filtros para el popup
        fas.popup.a_str_parametro = p_str_tipoDocumento & "|" & bus_usuarios.ValorSeleccionado & "| |" & p_sucursal & "|" & bus_familia.ValorSeleccionado & "|" & bus_clasificacion.ValorSeleccionado
        fas.popup.a_bol_mostrarSAMM = True
        ''desplegamos el popup
        fas.popup.a_bol_visible = True
        fas.Visible = True
        fas = Nothing
    End Sub
    Protected Sub bus_usuarios_seleccionar(sender As Object, e As EventArgs) Handles bus_usuarios.seleccionar
        ' Choosing a client limits the branch lookup to that client's branches. A value of 0
        ' leaves the branch lookup's last filter as it is.
        If bus_usuarios.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtros = "id_tercero =" & bus_usuarios.ValorSeleccionado
            bus_sucursal.s_enlazar()
        End If
    End Sub
End Class
End Namespace
