' Uploads an HTML help file into the ayuda/es-CO folder, stores the file name without its
' extension as the help record's code, and lists the uploaded file in a grid.
' a_str_archivo_cargado is shared state. s_enlazar fills it from the "na" query value, and
' s_subirArchivo overwrites it after an upload. s_bindArchivos then filters the folder listing
' down to that one name. Page_Load registers a client script only on the first request.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web


Namespace samm_componentes
Public Class controles_gui_pop_cargarAyuda
    Inherits Componente

    Private a_str_archivo_cargado As String

#Region "Metodos"
    'Metodos 
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' An Integer compared with Nothing is compared with 0, so loading happens only for a
        ' non-zero id.
        If p_id <> Nothing Then
            a_str_archivo_cargado = Request.QueryString("na")
            s_bindArchivos()
            Label1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", "cargar")
        End If

    End Sub

    Protected Sub ibtAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtAceptar.Click
        s_subirArchivo()
    End Sub

    Public Sub s_subirArchivo()
        Dim str_archivo As String = Server.MapPath("../../ayuda/es-CO") & "/" & Me.fulNuevoArchivo.FileName
        Dim str_directorio As String

        If Not System.IO.Directory.Exists(Server.MapPath("../../ayuda/es-CO")) Then
            str_directorio = Server.MapPath("../../ayuda/es-CO")
            System.IO.Directory.CreateDirectory(str_directorio)
        End If


        Dim str_archivoSubido As String = web.f_str_subirArchivo(str_archivo, Me.fulNuevoArchivo.PostedFile, "html")
        Dim l_ayuda As New gui_ayuda(web.f_int_usuarioActual())
        l_ayuda.a_int_id = Me.a_int_idRegistro

        Dim codigoAyuda As String = fulNuevoArchivo.FileName
        ' The code is the file name with ".html" removed, e.g. "inicio.html" becomes "inicio".
        codigoAyuda = codigoAyuda.Replace(".html", "")

        l_ayuda.a_str_ayuda_codigo = codigoAyuda

        ' An empty string from the upload means success, so the help record is updated only then.
        If str_archivoSubido = "" Then
            l_ayuda.f_strActualizar(Nothing)
        End If

        If str_archivoSubido = "" Then 'Carga correcta
            Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", "carga_correcta")
        Else
            Me.lbl_mensaje.Text = str_archivoSubido
        End If

        ' This is set even when the upload failed, so the grid shows whatever file with that name
        ' already exists.
        a_str_archivo_cargado = codigoAyuda
        s_bindArchivos()

    End Sub

    Public Sub s_bindArchivos()
        Dim l_dttArchivos As DataTable
        Dim l_dtvAchivos As DataView

        With grvArchivos
            l_dttArchivos = web.f_dtt_archivosXcarpeta("../../ayuda/es-CO/", Nothing)
            Dim archivoFiltro As String = a_str_archivo_cargado + ".html"
            ' Single quotes are doubled so a name with an apostrophe keeps the filter expression
            ' valid.
            l_dtvAchivos = New DataView(l_dttArchivos, "archivo = '" & archivoFiltro.Replace("'", "''") & "'", "", DataViewRowState.CurrentRows)

            .DataSource = l_dtvAchivos.ToTable()
            .DataBind()
        End With
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & samm_logica.Aplicacion.f_str_version)
        End If
    End Sub
#End Region

End Class
End Namespace
