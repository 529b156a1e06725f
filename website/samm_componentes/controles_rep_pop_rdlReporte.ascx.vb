' Shows which RDLC layout file a report record points to, and lets the user replace that file and
' the subreport files it names. On the first request, Page_Load takes the record id from the query
' string; s_enlazar is the path when a host binds a record. Both cache two application settings, a
' physical base folder and a base URL, in ViewState, then check the stored file through
' s_verificarReporte, which fills the label, link and message controls. Loading a layout reads its
' text, finds each <ReportName> element and binds grd_subreportes with two rows per subreport: a
' link row and an upload row. The accept button writes uploaded files under the configured
' folder's reportes directory, rebuilds the grid and calls f_strActualizar on the rep_reporte
' object with the code including its folder prefix.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.IO
Imports website.samm_web
Imports interfaces
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
''' <summary>
''' State that must outlast a postback lives in ViewState. The report object and the folder prefix
''' are instance fields, rebuilt or recomputed within each request.
''' </summary>
Public Class controles_rep_pop_rdlReporte
    Inherits Componente

    Protected WithEvents lbl_rdl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hyp_rdl As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents lbl_nuevoRdl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents flu_nuevoRdl As Global.System.Web.UI.WebControls.FileUpload
    Protected WithEvents grd_subreportes As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Built lazily: each method that needs it creates it from a_int_idRegistro and the current
    ''' user while it is still Nothing. As a plain field it does not survive a postback by itself.
    ''' </summary>
    Public t_obj_reporte As rep_reporte = Nothing
    ''' <summary>
    ''' Subreport entries found in the current layout, one per &lt;ReportName&gt; element in
    ''' document order. The link rows read it by the loop counter, so it is emptied before every
    ''' rescan.
    ''' </summary>
    Private t_lst_subReporte As List(Of String) = Nothing
    ''' <summary>
    ''' Folder prefix of the report code, including the trailing slash, for example 'ventas/' for
    ''' 'ventas/mensual'. It is joined between the reportes folder and each file name, and put back
    ''' onto the code before saving.
    ''' </summary>
    Private t_str_tempSubPath As String

    ''' <summary>
    ''' Physical base folder from the sitioSammReportes setting. It is kept in ViewState because
    ''' Page_Load reads the settings only on the first request, while the upload handler needs the
    ''' value on postback.
    ''' </summary>
    Private Property m_str_reporte() As String
        Get
            Return CStr(ViewState("m_str_reporte"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_reporte") = value
        End Set
    End Property
    ''' <summary>
    ''' Base URL from the urlSAMMReportes setting, used to build the hyperlinks to the layout and
    ''' subreport files.
    ''' </summary>
    Private Property m_str_sitioSamm() As String
        Get
            Return CStr(ViewState("m_str_sitioSamm"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_sitioSamm") = value
        End Set
    End Property


    ''' <summary>
    ''' Runs the base binding, records the id, then loads the report so the link and the subreport
    ''' grid match the bound record.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Me.a_int_idRegistro = p_id
        Me.s_cargarReporte(p_id)
    End Sub


    ''' <summary>
    ''' A missing id converts to 0 and a non-numeric one makes CInt throw; postbacks skip this block
    ''' entirely.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Me.a_int_idRegistro = CInt(Me.Request.QueryString("id"))
            m_str_reporte = New System.Configuration.AppSettingsReader().GetValue("sitioSammReportes", GetType(System.String)).ToString
            m_str_sitioSamm = New System.Configuration.AppSettingsReader().GetValue("urlSAMMReportes", GetType(String)).ToString
            Call Me.s_inicializarControles()


        End If
    End Sub

    ''' <summary>
    ''' Only verifies the stored file and sets the prompt text; s_verificarReporte fills the link,
    ''' and no subreport scan happens here.
    ''' </summary>
    Private Sub s_inicializarControles()

        If t_obj_reporte Is Nothing Then
            t_obj_reporte = New rep_reporte(Me.a_int_idRegistro, web.f_int_usuarioActual)

        End If
        s_verificarReporte(t_obj_reporte)
        Me.lbl_nuevoRdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")

    End Sub

    ''' <summary>
    ''' Rereads both settings itself instead of relying on the ViewState values from Page_Load. The
    ''' link and subreport scan are set only when verification succeeds; backslashes become '/'
    ''' because the scan splits the code on '/'.
    ''' </summary>
    Private Sub s_cargarReporte(p_idReporte As Integer)
        m_str_reporte = New System.Configuration.AppSettingsReader().GetValue("sitioSammReportes", GetType(System.String)).ToString
        m_str_sitioSamm = New System.Configuration.AppSettingsReader().GetValue("urlSAMMReportes", GetType(String)).ToString
        Me.a_int_idRegistro = p_idReporte
        If t_obj_reporte Is Nothing Then
            t_obj_reporte = New rep_reporte(Me.a_int_idRegistro, web.f_int_usuarioActual)

        End If
        If s_verificarReporte(t_obj_reporte) Then
            Me.hyp_rdl.NavigateUrl = m_str_sitioSamm + "/reportes/" + t_obj_reporte.a_str_reporte_codigo + ".rdlc"
            Me.hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
            s_cargarSubReporteAlterno(t_obj_reporte.a_str_reporte_codigo.Replace("\", "/"))
        End If

    End Sub

    ''' <summary>
    ''' Saving goes through the variant that builds paths from the configured physical folder.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarArchivoRutaAlterna()
    End Sub

    ''' <summary>
    ''' Variant that maps paths with Server.MapPath relative to '../../reportes/'. It runs in three
    ''' stages: replace or recheck the main layout, write subreport uploads from the grid, then
    ''' restore the folder prefix on the code and call f_strActualizar.
    ''' </summary>
    Private Sub s_guardarArchivo()


        If t_obj_reporte Is Nothing Then
            t_obj_reporte = New rep_reporte(Me.a_int_idRegistro, web.f_int_usuarioActual)
        End If
        ' Normalises separators so the '/' searches below also work on codes such as
        ' 'ventas\mensual'.
        t_obj_reporte.a_str_reporte_codigo = t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
        Dim p_str_pathAlterno As String

        If flu_nuevoRdl.HasFile Then
            ' Keeps the prefix up to the first '/', so 'a/b/c' gives 'a/' here; the alternate
            ' routine keeps everything up to the last '/'.
            t_str_tempSubPath = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.IndexOf("/") + 1), "")
            ' The new code is the uploaded name minus its last five characters, the length of
            ' '.rdlc', so 'anual.rdlc' gives 'anual'.
            t_obj_reporte.a_str_reporte_codigo = flu_nuevoRdl.FileName.Substring(0, flu_nuevoRdl.FileName.Length - 5).Replace("\", "/")
            p_str_pathAlterno = Server.MapPath("../../reportes/" + t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo + ".rdlc")


            ' An existing target has its attributes reset to Normal, which clears flags such as
            ' read-only, before the upload overwrites it.
            If FileIO.FileSystem.FileExists(p_str_pathAlterno) Then
                Dim Info As FileInfo = New FileInfo(p_str_pathAlterno)
                Info.Attributes = FileAttributes.Normal
                Call t_obj_reporte.f_strActualizar(Nothing)

            End If

            ' The helper's return text becomes the message; the link and the grid are then
            ' refreshed for the new name regardless of that text.
            Me.lbl_mensaje.Text = web.f_str_subirArchivo(p_str_pathAlterno, flu_nuevoRdl.PostedFile, "rdlc")
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
            Me.hyp_rdl.NavigateUrl = "../../reportes/" + t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo + ".rdlc"
            Me.hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo
            s_cargarSubReporteAlterno(t_obj_reporte.a_str_reporte_codigo)


        Else
            ' Joining the prefix to the remainder after the last '/' reproduces the whole code, so
            ' 'ventas/mensual' maps ../../reportes/ventas/mensual.rdlc.
            Dim p_str_pathPlantilla As String = Me.Server.MapPath("../../reportes/" & IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) + t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, (t_obj_reporte.a_str_reporte_codigo.Length) - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc")

            Dim p_pathAlterno As String = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) + t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, (t_obj_reporte.a_str_reporte_codigo.Length) - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc"

            ' With no upload and no layout on disk, the display falls back to the upload prompt,
            ' and an empty code hides the grid.
            If Not FileIO.FileSystem.FileExists(p_str_pathPlantilla) Then
                Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
                Me.hyp_rdl.Text = "valor no válido"
                Me.hyp_rdl.NavigateUrl = ""
                s_cargarSubReporte("")
            Else
                If s_verificarReporte(t_obj_reporte) Then
                    s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo)

                End If

            End If

        End If

        ' The grid is visible only after a scan found <ReportName> elements, so subreport uploads
        ' are handled only for such layouts.
        If grd_subreportes.Visible = True Then
            Dim p_flu_subReporte As FileUpload
            Dim p_hdd_subReporte As HiddenField
            Dim p_str_pathSubReporte As String = Nothing
            Dim p_str_lblEscritura As String = ""
            Dim p_int_contadorSub As Integer = 0
            ' Each uploaded row appends its name here, and the scans called inside the loop also
            ' clear and refill the list.
            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New List(Of String)
            Else
                t_lst_subReporte.RemoveRange(0, t_lst_subReporte.Count)
            End If

            For Each p_row_subRows As GridViewRow In grd_subreportes.Rows


                ' Each row holds a FileUpload named flu_nuevoSubRdl and a HiddenField named
                ' hdd_txt; only rows with a visible upload control take part.
                p_flu_subReporte = CType(p_row_subRows.FindControl("flu_nuevoSubRdl"), FileUpload)

                If p_flu_subReporte.Visible = True Then

                    If p_flu_subReporte.HasFile Then
                        p_hdd_subReporte = CType(p_row_subRows.FindControl("hdd_txt"), HiddenField)
                        ' The hidden value is the subreport file name with its extension, placed
                        ' under the same folder prefix as the main layout.
                        p_str_pathSubReporte = Server.MapPath("../../reportes/" + t_str_tempSubPath + p_hdd_subReporte.Value)

                        ' A new file is written and the record updated; an existing one is reset
                        ' to Normal attributes and then overwritten.
                        If Not FileIO.FileSystem.FileExists(p_str_pathSubReporte) Then
                            p_str_lblEscritura += web.f_str_subirArchivo(p_str_pathSubReporte, p_flu_subReporte.PostedFile, "rdlc")
                            Call t_obj_reporte.f_strActualizar(Nothing)
                        Else


                            Dim Info As FileInfo = New FileInfo(p_str_pathSubReporte)
                            Info.Attributes = FileAttributes.Normal
                            p_str_lblEscritura += web.f_str_subirArchivo(p_str_pathSubReporte, p_flu_subReporte.PostedFile, "rdlc")
                        End If

                        ' Stores the name without its last five characters, for example
                        ' 'detalle.rdlc' becomes 'detalle'.
                        t_lst_subReporte.Add(p_hdd_subReporte.Value.Substring(0, p_hdd_subReporte.Value.Length - 5))



                        Me.lbl_mensaje.Text = p_str_lblEscritura
                        s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo)
                        p_int_contadorSub += 1

                    End If

                    ' Each visible upload control is disabled once its row is handled, whether or
                    ' not it held a file.
                    p_flu_subReporte.Enabled = False

                End If

            Next
            Me.lbl_mensaje.Text += p_str_lblEscritura
        End If

        ' Keeps the code if it already contains the prefix, otherwise prepends it, so 'anual' with
        ' 'ventas/' is saved as 'ventas/anual'. An empty prefix is contained in every string and
        ' leaves the code as is.
        t_obj_reporte.a_str_reporte_codigo = IIf(t_obj_reporte.a_str_reporte_codigo.Contains(t_str_tempSubPath) And Not t_str_tempSubPath Is Nothing, t_obj_reporte.a_str_reporte_codigo, t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo)
        t_obj_reporte.f_strActualizar(Nothing)
        ' A blank message after all stages means no step reported text, so the resource success
        ' message is shown.
        If Me.lbl_mensaje.Text = "" Then Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")

    End Sub

    ''' <summary>
    ''' Same three stages as s_guardarArchivo, with three differences: paths come from
    ''' m_str_reporte, the prefix runs to the last '/', and each subreport target must resolve
    ''' inside the reportes folder.
    ''' </summary>
    Private Sub s_guardarArchivoRutaAlterna()
        If t_obj_reporte Is Nothing Then
            t_obj_reporte = New rep_reporte(Me.a_int_idRegistro, web.f_int_usuarioActual)
        End If
        t_obj_reporte.a_str_reporte_codigo = t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
        Dim p_str_pathAlterno As String

        If flu_nuevoRdl.HasFile Then
            ' For example 'ventas/zona/mensual' gives 'ventas/zona/', and a code without '/' gives
            ' an empty prefix.
            t_str_tempSubPath = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1), "")
            ' GetFileNameWithoutExtension drops any directory part and the extension of the
            ' uploaded name, so only the bare name becomes the new code.
            t_obj_reporte.a_str_reporte_codigo = System.IO.Path.GetFileNameWithoutExtension(flu_nuevoRdl.FileName).Replace("\", "/")
            ' The new layout always lands in the old code's folder: prefix 'ventas/' and
            ' 'anual.rdlc' give m_str_reporte\reportes\ventas/anual.rdlc.
            p_str_pathAlterno = m_str_reporte + "\reportes\" + t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo + ".rdlc"


            If FileIO.FileSystem.FileExists(p_str_pathAlterno) Then
                Dim Info As FileInfo = New FileInfo(p_str_pathAlterno)
                Info.Attributes = FileAttributes.Normal
                Call t_obj_reporte.f_strActualizar(Nothing)

            End If


            Me.lbl_mensaje.Text = web.f_str_subirArchivo(p_str_pathAlterno, flu_nuevoRdl.PostedFile, "rdlc")
            ' Any text returned by the upload helper stops the method here. The display, the grid,
            ' the prefix restoration and the final f_strActualizar call are then skipped.
            If Me.lbl_mensaje.Text <> "" Then Return
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
            Me.hyp_rdl.NavigateUrl = m_str_sitioSamm + "/reportes/" + t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo + ".rdlc"
            Me.hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo
            s_cargarSubReporteAlterno(t_obj_reporte.a_str_reporte_codigo)


        Else
            ' Without an upload, the current layout is looked up at
            ' m_str_reporte/reportes/<code>.rdlc; the conditional rebuilds the code unchanged from
            ' its prefix and its last segment.
            Dim p_str_pathPlantilla As String = m_str_reporte + "/reportes/" & IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) + t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, (t_obj_reporte.a_str_reporte_codigo.Length) - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc"

            Dim p_pathAlterno As String = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) + t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, (t_obj_reporte.a_str_reporte_codigo.Length) - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc"

            ' A missing layout shows the prompt and hides the grid. Otherwise the code is verified
            ' and rescanned, which also sets t_str_tempSubPath while it is still Nothing.
            If Not FileIO.FileSystem.FileExists(p_str_pathPlantilla) Then
                Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
                Me.hyp_rdl.Text = "valor no válido"
                Me.hyp_rdl.NavigateUrl = ""
                s_cargarSubReporteAlterno("")
            Else
                If s_verificarReporte(t_obj_reporte) Then
                    s_cargarSubReporteAlterno(t_obj_reporte.a_str_reporte_codigo)

                End If

            End If

        End If

        If grd_subreportes.Visible = True Then
            Dim p_flu_subReporte As FileUpload
            Dim p_hdd_subReporte As HiddenField
            Dim p_str_pathSubReporte As String = Nothing
            Dim p_str_lblEscritura As String = ""
            Dim p_int_contadorSub As Integer = 0
            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New List(Of String)
            Else
                t_lst_subReporte.RemoveRange(0, t_lst_subReporte.Count)
            End If

            For Each p_row_subRows As GridViewRow In grd_subreportes.Rows


                p_flu_subReporte = CType(p_row_subRows.FindControl("flu_nuevoSubRdl"), FileUpload)

                If p_flu_subReporte.Visible = True Then

                    If p_flu_subReporte.HasFile Then
                        p_hdd_subReporte = CType(p_row_subRows.FindControl("hdd_txt"), HiddenField)
                        p_str_pathSubReporte = m_str_reporte + "/reportes/" + t_str_tempSubPath + p_hdd_subReporte.Value
                        ' Both paths go through Path.GetFullPath, and the row is skipped unless
                        ' the target lies under m_str_reporte/reportes/. For example, a hidden
                        ' value of '..\..\x.rdlc' resolves above that folder and is ignored.
                        If Not System.IO.Path.GetFullPath(p_str_pathSubReporte).StartsWith(System.IO.Path.GetFullPath(m_str_reporte + "/reportes/"), StringComparison.OrdinalIgnoreCase) Then Continue For

                        If Not FileIO.FileSystem.FileExists(p_str_pathSubReporte) Then
                            p_str_lblEscritura += web.f_str_subirArchivo(p_str_pathSubReporte, p_flu_subReporte.PostedFile, "rdlc")
                            Call t_obj_reporte.f_strActualizar(Nothing)
                        Else


                            Dim Info As FileInfo = New FileInfo(p_str_pathSubReporte)
                            Info.Attributes = FileAttributes.Normal
                            p_str_lblEscritura += web.f_str_subirArchivo(p_str_pathSubReporte, p_flu_subReporte.PostedFile, "rdlc")
                        End If

                        t_lst_subReporte.Add(p_hdd_subReporte.Value.Substring(0, p_hdd_subReporte.Value.Length - 5))



                        ' The message is replaced by the running text of all uploads so far, and
                        ' the grid is rebuilt from the layout after each file.
                        Me.lbl_mensaje.Text = p_str_lblEscritura
                        s_cargarSubReporteAlterno(t_obj_reporte.a_str_reporte_codigo)
                        p_int_contadorSub += 1

                    End If

                    p_flu_subReporte.Enabled = False

                End If

            Next
        End If

        ' Same prefix restoration as in s_guardarArchivo. AndAlso tests for Nothing before
        ' Contains runs, and a Nothing prefix concatenates as empty, leaving the code unchanged.
        t_obj_reporte.a_str_reporte_codigo = IIf(Not t_str_tempSubPath Is Nothing AndAlso t_obj_reporte.a_str_reporte_codigo.Contains(t_str_tempSubPath), t_obj_reporte.a_str_reporte_codigo, t_str_tempSubPath + t_obj_reporte.a_str_reporte_codigo)
        t_obj_reporte.f_strActualizar(Nothing)
        If Me.lbl_mensaje.Text = "" Then Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")

    End Sub



    ''' <summary>
    ''' Scans a layout for subreports under the configured folder. The prefix comes from the code
    ''' only while t_str_tempSubPath is Nothing, so after an upload the old code's folder is kept.
    ''' 'ventas/mensual' reads m_str_reporte\reportes\ventas/mensual.rdlc.
    ''' </summary>
    Private Sub s_cargarSubReporteAlterno(ByVal p_str_reporte_codigo As String)

        ' VB treats Nothing as equal to "", so a Nothing code fails the second test without
        ' throwing and the grid is hidden.
        If Not p_str_reporte_codigo Is Nothing And Not p_str_reporte_codigo = "" Then

            Dim p_str_claveMinInicio As String = "<ReportName>"
            Dim p_str_claveMinFin As String = "</ReportName>"
            If t_str_tempSubPath Is Nothing Then
                t_str_tempSubPath = IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(0, p_str_reporte_codigo.LastIndexOf("/") + 1), "")

            End If
            Dim p_path_reportePadre As String = m_str_reporte + "\reportes\" + t_str_tempSubPath & IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(p_str_reporte_codigo.LastIndexOf("/") + 1, (p_str_reporte_codigo.Length) - p_str_reporte_codigo.LastIndexOf("/") - 1), p_str_reporte_codigo) & ".rdlc"

            Dim p_str_contenidoRdlc As String = Nothing

            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New List(Of String)
            Else
                ' Emptied before the rescan so list positions line up with
                ' p_int_contadorSubreporte in the loop below.
                t_lst_subReporte.RemoveRange(0, IIf(t_lst_subReporte.Count = 0, 0, t_lst_subReporte.Count))


            End If

            If FileIO.FileSystem.FileExists(p_path_reportePadre) Then
                ' The whole layout is read as text; subreports are found by plain string search,
                ' not by XML parsing.
                Dim oStream As StreamReader = New StreamReader(p_path_reportePadre)
                p_str_contenidoRdlc = oStream.ReadToEnd()
                oStream.Close()

                If p_str_contenidoRdlc.Contains(p_str_claveMinInicio) Then
                    grd_subreportes.Visible = True
                    Dim p_dtb_subReportes As DataTable = New DataTable
                    p_dtb_subReportes.Columns.Add("lbl", GetType(String))
                    p_dtb_subReportes.Columns.Add("ctrl", GetType(String))
                    p_dtb_subReportes.Columns.Add("txt", GetType(String))
                    p_dtb_subReportes.Columns.Add("link", GetType(Boolean))


                    Dim p_int_restoConjunto As Integer = 0
                    ' The loop runs while an opening tag is found past index 0; IndexOf gives -1
                    ' once none remain.
                    Dim p_int_contador As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio)

                    Dim p_int_contadorSubreporte As Integer = 0
                    Dim p_dtr_subRdlc As DataRow
                    Do While p_int_contador > 0

                        p_dtr_subRdlc = p_dtb_subReportes.NewRow

                        ' The closing tag is searched from just past the previous element, so tags
                        ' pair in order. An opening tag at 100 puts the name start at 112, since
                        ' '<ReportName>' has 12 characters, and gives 'detalle.rdlc' for
                        ' <ReportName>detalle</ReportName>.
                        Dim p_int_MaxSemiConjunto As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinFin, p_int_restoConjunto)
                        'INDICES DEBEN SER CORRECTOS 
                        Dim p_str_nombreArchivoSemiConjunto As String = p_str_contenidoRdlc.Substring(p_int_contador + p_str_claveMinInicio.Length, p_int_MaxSemiConjunto - (p_int_contador + p_str_claveMinInicio.Length)) + ".rdlc"
                        ' The entry is /reportes/<prefix><name> when that file exists under
                        ' m_str_reporte, or else a message starting 'Archivo no presente:'. That
                        ' message's colon is what tells the two cases apart below.
                        t_lst_subReporte.Add(IIf(FileIO.FileSystem.FileExists(m_str_reporte + "/reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto), "/reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto, "Archivo no presente: ../../reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto))



                        p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualSubRdl")
                        ' ctrl is the base URL plus the entry; txt shows the message when the
                        ' entry contains ':', or else the bare file name.
                        p_dtr_subRdlc("ctrl") = m_str_sitioSamm + t_lst_subReporte(p_int_contadorSubreporte).ToString()

                        t_lst_subReporte(p_int_contadorSubreporte).ToString().Contains(":")


                        p_dtr_subRdlc("txt") = IIf(t_lst_subReporte(p_int_contadorSubreporte).ToString().Contains(":"), t_lst_subReporte(p_int_contadorSubreporte).ToString(), p_str_nombreArchivoSemiConjunto)
                        p_dtr_subRdlc("link") = True

                        p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)

                        ' A second row per subreport holds the upload prompt, the name with
                        ' backslashes and link False, so three subreports bind six rows.
                        p_dtr_subRdlc = p_dtb_subReportes.NewRow
                        p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoSubRdl")
                        p_dtr_subRdlc("txt") = p_str_nombreArchivoSemiConjunto.Replace("/", "\")
                        p_dtr_subRdlc("ctrl") = ""
                        p_dtr_subRdlc("link") = False
                        p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)


                        ' Moves past the closing tag before the next search, so the same element
                        ' cannot match twice.
                        p_int_restoConjunto = p_int_MaxSemiConjunto + p_str_claveMinFin.Length

                        p_int_contador = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio, p_int_restoConjunto)

                        p_int_contadorSubreporte += 1

                    Loop

                    grd_subreportes.ShowHeader = False
                    grd_subreportes.DataSource = p_dtb_subReportes
                    grd_subreportes.DataBind()

                Else
                    grd_subreportes.Visible = False

                End If

            Else
                grd_subreportes.Visible = False

            End If
        Else
            grd_subreportes.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Site-relative scan used by s_guardarArchivo. It always recomputes t_str_tempSubPath from the
    ''' given code, and it reads the parent only when Directory.Exists reports the built path as
    ''' existing; otherwise the grid is hidden.
    ''' </summary>
    Private Sub s_cargarSubReporte(ByVal p_str_reporte_codigo As String)

        If Not p_str_reporte_codigo Is Nothing And Not p_str_reporte_codigo = "" Then

            Dim p_str_claveMinInicio As String = "<ReportName>"
            Dim p_str_claveMinFin As String = "</ReportName>"

            t_str_tempSubPath = Nothing

            If t_str_tempSubPath Is Nothing Then
                ' Unlike the alternate scan, a code without '/' is used whole as the prefix
                ' instead of an empty string.
                t_str_tempSubPath = IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(0, p_str_reporte_codigo.LastIndexOf("/") + 1), p_str_reporte_codigo)


            End If
            Dim p_path_reportePadre As String = m_str_reporte + "/reportes/" + t_str_tempSubPath & IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(p_str_reporte_codigo.LastIndexOf("/") + 1, (p_str_reporte_codigo.Length) - p_str_reporte_codigo.LastIndexOf("/") - 1), p_str_reporte_codigo) & ".rdlc"

            Dim p_str_contenidoRdlc As String = Nothing

            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New List(Of String)
            Else
                t_lst_subReporte.RemoveRange(0, IIf(t_lst_subReporte.Count = 0, 0, t_lst_subReporte.Count))


            End If

            If Directory.Exists(p_path_reportePadre) Then
                Dim oStream As StreamReader = New StreamReader(p_path_reportePadre)
                p_str_contenidoRdlc = oStream.ReadToEnd()
                oStream.Close()

                If p_str_contenidoRdlc.Contains(p_str_claveMinInicio) Then
                    grd_subreportes.Visible = True
                    Dim p_dtb_subReportes As DataTable = New DataTable
                    p_dtb_subReportes.Columns.Add("lbl", GetType(String))
                    p_dtb_subReportes.Columns.Add("ctrl", GetType(String))
                    p_dtb_subReportes.Columns.Add("txt", GetType(String))
                    p_dtb_subReportes.Columns.Add("link", GetType(Boolean))


                    Dim p_int_restoConjunto As Integer = 0
                    Dim p_int_contador As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio)

                    Dim p_int_contadorSubreporte As Integer = 0
                    Dim p_dtr_subRdlc As DataRow
                    Do While p_int_contador > 0

                        p_dtr_subRdlc = p_dtb_subReportes.NewRow

                        Dim p_int_MaxSemiConjunto As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinFin, p_int_restoConjunto)
                        'INDICES DEBEN SER CORRECTOS 
                        Dim p_str_nombreArchivoSemiConjunto As String = p_str_contenidoRdlc.Substring(p_int_contador + p_str_claveMinInicio.Length, p_int_MaxSemiConjunto - (p_int_contador + p_str_claveMinInicio.Length)) + ".rdlc"
                        ' Entries and rows are built the same way as in s_cargarSubReporteAlterno.
                        t_lst_subReporte.Add(IIf(FileIO.FileSystem.FileExists(m_str_reporte + "/reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto), "/reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto, "Archivo no presente: ../../reportes/" + t_str_tempSubPath + p_str_nombreArchivoSemiConjunto))



                        p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualSubRdl")
                        p_dtr_subRdlc("ctrl") = m_str_sitioSamm + t_lst_subReporte(p_int_contadorSubreporte).ToString()

                        t_lst_subReporte(p_int_contadorSubreporte).ToString().Contains(":")


                        p_dtr_subRdlc("txt") = IIf(t_lst_subReporte(p_int_contadorSubreporte).ToString().Contains(":"), t_lst_subReporte(p_int_contadorSubreporte).ToString(), p_str_nombreArchivoSemiConjunto)
                        p_dtr_subRdlc("link") = True

                        p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)

                        p_dtr_subRdlc = p_dtb_subReportes.NewRow
                        p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoSubRdl")
                        p_dtr_subRdlc("txt") = p_str_nombreArchivoSemiConjunto.Replace("/", "\")
                        p_dtr_subRdlc("ctrl") = ""
                        p_dtr_subRdlc("link") = False
                        p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)


                        p_int_restoConjunto = p_int_MaxSemiConjunto + p_str_claveMinFin.Length

                        p_int_contador = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio, p_int_restoConjunto)

                        p_int_contadorSubreporte += 1

                    Loop

                    grd_subreportes.ShowHeader = False
                    grd_subreportes.DataSource = p_dtb_subReportes
                    grd_subreportes.DataBind()

                Else
                    grd_subreportes.Visible = False

                End If

            Else
                grd_subreportes.Visible = False

            End If


        Else
            grd_subreportes.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Appends '.rdlc' to the object's code for the duration of the checks and strips five
    ''' characters on exit, so callers get the code back as before. Messages read t_obj_reporte,
    ''' which shows the extended name when it is the object passed in.
    ''' </summary>
    Private Function s_verificarReporte(ByVal p_obj_reporte As rep_reporte) As Boolean

        p_obj_reporte.a_str_reporte_codigo += ".rdlc"
        ' Rejects a name when '..' follows the last backslash, appears past the first character,
        ' or appears exactly once. '../x.rdlc' fails the single-occurrence test, and 'abc.'
        ' becomes 'abc..rdlc' with '..' at 3. A name without '..' passes, since LastIndexOf('..')
        ' gives -1.
        If (p_obj_reporte.a_str_reporte_codigo.LastIndexOf("\") < p_obj_reporte.a_str_reporte_codigo.LastIndexOf("..")) Or
           p_obj_reporte.a_str_reporte_codigo.IndexOf("..") > 0 Or
           (p_obj_reporte.a_str_reporte_codigo.IndexOf("..") = p_obj_reporte.a_str_reporte_codigo.LastIndexOf("..") And Not p_obj_reporte.a_str_reporte_codigo.IndexOf("..") = -1) Then

            Me.lbl_mensaje.Text = "Nombre de archivo: " + t_obj_reporte.a_str_reporte_codigo + " no utilizable. Cambiar."
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            Me.hyp_rdl.NavigateUrl = "valor no válido"
            Me.hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo
            s_verificarReporte = False

        ElseIf Not FileIO.FileSystem.FileExists(m_str_reporte + "/reportes/" + p_obj_reporte.a_str_reporte_codigo) Then
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            Me.lbl_mensaje.Text = "Archivo: " + t_obj_reporte.a_str_reporte_codigo + " no existe."

            Me.hyp_rdl.NavigateUrl = "valor no válido"
            Me.hyp_rdl.Text = ""
            s_verificarReporte = False

        Else
            ' On success the link points at the base URL plus /reportes/<code>.rdlc, and its text
            ' drops the five-character extension.
            Me.lbl_mensaje.Text = ""
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
            Me.hyp_rdl.NavigateUrl = m_str_sitioSamm + "/reportes/" + t_obj_reporte.a_str_reporte_codigo
            Me.hyp_rdl.Text = p_obj_reporte.a_str_reporte_codigo.Substring(0, p_obj_reporte.a_str_reporte_codigo.Length - 5)
            s_verificarReporte = True
        End If
        ' Runs on every branch and removes the five characters added at the start.
        p_obj_reporte.a_str_reporte_codigo = p_obj_reporte.a_str_reporte_codigo.Substring(0, p_obj_reporte.a_str_reporte_codigo.Length - 5)
    End Function

    ''' <summary>
    ''' Applies the same name checks to a string. Because the parameter is ByVal, adding and
    ''' stripping '.rdlc' touch only the local copy. Messages and the final link still come from
    ''' t_obj_reporte.
    ''' </summary>
    Private Function s_verificarSubReporte(ByVal p_str_reporte As String) As Boolean

        p_str_reporte += ".rdlc"
        If (p_str_reporte.LastIndexOf("\") < p_str_reporte.LastIndexOf("..")) Or
           p_str_reporte.IndexOf("..") > 0 Or
           (p_str_reporte.IndexOf("..") = p_str_reporte.LastIndexOf("..") And Not p_str_reporte.IndexOf("..") = -1) Then

            Me.lbl_mensaje.Text = "Nombre de archivo: " + t_obj_reporte.a_str_reporte_codigo + " no utilizable. Cambiar."
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            Me.hyp_rdl.NavigateUrl = "valor no válido"
            Me.hyp_rdl.Text = p_str_reporte.Substring(0, p_str_reporte.Length - 5)
            s_verificarSubReporte = False

        ElseIf Not FileIO.FileSystem.FileExists(m_str_reporte + "/reportes/" + p_str_reporte) Then
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            Me.lbl_mensaje.Text = "Archivo: " + t_obj_reporte.a_str_reporte_codigo + " no existe."

            Me.hyp_rdl.NavigateUrl = "valor no válido"
            Me.hyp_rdl.Text = ""
            s_verificarSubReporte = False

        Else


            If Not p_str_reporte Is Nothing And Not p_str_reporte = "" Then

                    Dim p_str_claveMinInicio As String = "<ReportName>"
                    Dim p_str_claveMinFin As String = "</ReportName>"
                    ' A leading '/' is dropped before the name is joined under
                    ' m_str_reporte/reportes/ with '.rdlc' appended.
                    Dim p_path_reportePadre As String = m_str_reporte + "/reportes/" & IIf(p_str_reporte(0) = "/", p_str_reporte.Substring(1), p_str_reporte) & ".rdlc"
                    Dim p_str_contenidoRdlc As String = Nothing

                    If FileIO.FileSystem.FileExists(p_path_reportePadre) Then
                        Dim oStream As StreamReader = New StreamReader(p_path_reportePadre)
                        p_str_contenidoRdlc = oStream.ReadToEnd()
                        oStream.Close()

                        If p_str_contenidoRdlc.Contains(p_str_claveMinInicio) Then
                            grd_subreportes.Visible = True
                            Dim p_dtb_subReportes As DataTable = New DataTable
                            p_dtb_subReportes.Columns.Add("lbl", GetType(String))
                            p_dtb_subReportes.Columns.Add("ctrl", GetType(String))
                            p_dtb_subReportes.Columns.Add("txt", GetType(String))
                            p_dtb_subReportes.Columns.Add("link", GetType(Boolean))


                            Dim p_int_restoConjunto As Integer = 0
                            Dim p_int_contador As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio)

                            Dim p_int_contadorSubreporte As Integer = 0
                            Dim p_dtr_subRdlc As DataRow
                            Do While p_int_contador > 0
                                p_dtr_subRdlc = p_dtb_subReportes.NewRow
                                Dim p_int_MaxSemiConjunto As Integer = p_str_contenidoRdlc.IndexOf(p_str_claveMinFin, p_int_restoConjunto)
                                Dim p_str_nombreArchivoSemiConjunto As String = p_str_contenidoRdlc.Substring(p_int_contador + p_str_claveMinInicio.Length, p_int_MaxSemiConjunto - (p_int_contador + p_str_claveMinInicio.Length))
                                ' Entries here are physical paths under m_str_reporte, or the
                                ' missing-file message, with every '/' turned into a backslash.
                                t_lst_subReporte.Add(IIf(FileIO.FileSystem.FileExists(m_str_reporte + "/reportes/" + p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1)) & p_str_nombreArchivoSemiConjunto & ".rdlc", _
                                                         m_str_reporte + "/reportes/" + p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1) + p_str_nombreArchivoSemiConjunto + ".rdlc", "Archivo no presente: " + m_str_reporte + "/reportes/" + p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1) + p_str_nombreArchivoSemiConjunto + ".rdlc").Replace("/", "\"))
                                p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualSubRdl")
                                ' ctrl takes the list entry itself, without the base URL that the
                                ' other scans prefix.
                                p_dtr_subRdlc("ctrl") = t_lst_subReporte(p_int_contadorSubreporte).ToString()
                                p_dtr_subRdlc("txt") = IIf(t_lst_subReporte(p_int_contadorSubreporte).ToString().Contains(":"), t_lst_subReporte(p_int_contadorSubreporte).ToString(), p_str_nombreArchivoSemiConjunto)
                                p_dtr_subRdlc("link") = True
                                p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)


                                p_dtr_subRdlc = p_dtb_subReportes.NewRow
                                p_dtr_subRdlc("lbl") = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoSubRdl")
                                p_dtr_subRdlc("txt") = p_str_nombreArchivoSemiConjunto.Replace("/", "\")
                                p_dtr_subRdlc("ctrl") = ""
                                p_dtr_subRdlc("link") = False
                                p_dtb_subReportes.Rows.Add(p_dtr_subRdlc)


                                p_int_restoConjunto = p_int_MaxSemiConjunto + p_str_claveMinFin.Length
                                p_int_contador = p_str_contenidoRdlc.IndexOf(p_str_claveMinInicio, p_int_restoConjunto)
                                p_int_contadorSubreporte += 1


                            Loop

                            grd_subreportes.ShowHeader = False
                            grd_subreportes.DataSource = p_dtb_subReportes
                            grd_subreportes.DataBind()

                        Else
                            grd_subreportes.Visible = False

                        End If

                    Else
                        grd_subreportes.Visible = False

                    End If


            Else
                grd_subreportes.Visible = False
            End If

            Me.lbl_mensaje.Text = ""
            Me.lbl_rdl.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
            ' The link targets the physical folder path with '/' separators, while its text shows
            ' the code with backslashes.
            Me.hyp_rdl.NavigateUrl = m_str_reporte + "/reportes/" + t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
            Me.hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo.Replace("/", "\")
            s_verificarSubReporte = True
        End If
        p_str_reporte = p_str_reporte.Substring(0, p_str_reporte.Length - 5)
    End Function
End Class
End Namespace
