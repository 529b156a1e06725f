' Lets a user edit the page header and page footer of one RDLC report and copy them into every
' report under a fixed set of subfolders, then bundles the results into a zip for download.
' s_establecerParametro loads the source report's PageHeader and PageFooter XML into two text
' boxes. The accept click writes the edited text back into the in-memory source nodes and hands
' them to s_cambiarTags, one folder at a time. s_cambiarTags saves modified copies under
' plantillas\reportes rather than overwriting the originals. f_comprimir then zips everything
' found there. The checkboxes chb_enc and chb_pie decide which section is copied.
Imports System.Web.HttpContext
Imports System.Web
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Imports System.IO
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
        Partial Public Class controles_rep_pop_encpie
            Inherits Componente
        ''' <summary>
        ''' The parameter is the report record id; zero or negative leaves the text boxes and
        ''' checkboxes as they are.
        ''' </summary>
        Public Overrides Sub s_establecerParametro(ByVal p_str As String)
            MyBase.s_establecerParametro(p_str)
            a_int_idRegistro = CInt(p_str)
            If a_int_idRegistro > 0 Then
                Dim l_bol_mostrar = False
                Dim l_dtt_reportes As DataTable = capadatos.samm_datos.rep_reporte.f_dttrep_reportes("id=" & a_int_idRegistro, "", "id,reporte_codigo", "")
                Dim l_dtt_indicadores = capadatos.samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & l_dtt_reportes.Rows(0)("id").ToString, "", "id_reporte", "")
                ' Only a report with no rows in rep_indicador is loaded for editing; a report that
                ' has indicators is skipped entirely.
                If l_dtt_indicadores.Rows.Count <= 0 Then l_bol_mostrar = True
                If l_bol_mostrar = True Then
                    Dim g_str_nombreArchivos As String
                    ' The report's code names its file, so a code of "abc" resolves to
                    ' "~/reportes/abc.rdlc".
                    g_str_nombreArchivos = "~/reportes/" & l_dtt_reportes.Rows(0)("reporte_codigo").ToString & ".rdlc"
                    'nombre del archivo.
                    Dim l_xml_archivo As New XmlDocument
                    l_xml_archivo.Load(HttpContext.Current.Server.MapPath(g_str_nombreArchivos))

                    'carga el pie y el encabezado
                    Dim l_nod_footer As XmlNode = l_xml_archivo("Report")("PageFooter")
                    Dim l_nod_encabezado As XmlNode = l_xml_archivo("Report")("PageHeader")
                    ' A checkbox is enabled only when the source report actually has that section,
                    ' so a section it lacks cannot be chosen for copying.
                    If l_nod_encabezado IsNot Nothing Then
                        txt_encabezado.Text = l_nod_encabezado.InnerXml
                        chb_enc.Enabled = True
                    Else
                        txt_encabezado.Text = ""
                        chb_enc.Enabled = False
                    End If
                    If l_nod_footer IsNot Nothing Then
                        txt_pie.Text = l_nod_footer.InnerXml
                        chb_pie.Enabled = True
                    Else
                        txt_pie.Text = ""
                        chb_pie.Enabled = False
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Reuses one XmlDocument for every file, since each Load replaces its whole content; files
        ''' that are not .rdlc are ignored.
        ''' </summary>
        Sub s_cambiarTags(ByVal p_nod_nodoPie As XmlNode, ByVal p_nod_nodoEnc As XmlNode, ByVal p_str_archivos As String())
            Dim l_xml_archivo As New XmlDocument
            Dim l_bol_reemplaza As Boolean
            For a As Integer = 0 To p_str_archivos.Length - 1
                l_bol_reemplaza = False
                ' Compares the text from the last dot onward, so "x.rdlc" matches but "x.rdlc.bak"
                ' does not.
                If p_str_archivos(a).Substring(p_str_archivos(a).LastIndexOf(".")) = ".rdlc" Then
                    l_xml_archivo.Load(p_str_archivos(a))

                    'carga el pie y el encabezado
                    Dim l_nod_footer As XmlNode = l_xml_archivo("Report")("PageFooter")
                    Dim l_nod_encabezado As XmlNode = l_xml_archivo("Report")("PageHeader")


                    ' A header is replaced only when the user ticked it, the target has a header
                    ' and the source had one; otherwise the target's header is left as it was.
                    If chb_enc.Checked = True And l_nod_encabezado IsNot Nothing And p_nod_nodoEnc IsNot Nothing Then
                        l_bol_reemplaza = True
                        l_nod_encabezado.InnerXml = p_nod_nodoEnc.InnerXml
                    End If
                    If chb_pie.Checked = True And l_nod_footer IsNot Nothing And p_nod_nodoPie IsNot Nothing Then
                        l_bol_reemplaza = True
                        l_nod_footer.InnerXml = p_nod_nodoPie.InnerXml
                    End If
                    If l_bol_reemplaza = True Then
                        'el nuevo archivo
                        Dim l_str_nuevoArchivo As String = p_str_archivos(a).Replace("\reportes\", "\plantillas\reportes\")
                        Me.s_crearDirectorio(l_str_nuevoArchivo)
                        l_xml_archivo.Save(l_str_nuevoArchivo)
                    End If
                End If
            Next
        End Sub
        Sub s_crearDirectorio(ByVal p_str_path As String)
            ' Keeps everything before the last backslash, so "C:\w\plantillas\reportes\cat\a.rdlc"
            ' becomes "C:\w\plantillas\reportes\cat".
            p_str_path = p_str_path.Remove(p_str_path.Length - (p_str_path.Length - p_str_path.LastIndexOf("\")))
            If System.IO.Directory.Exists(p_str_path) = False Then
                System.IO.Directory.CreateDirectory(p_str_path)
            End If

        End Sub
        Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
            ' Nothing happens unless at least one section is ticked.
            If chb_enc.Checked = True Or chb_pie.Checked = True Then
                Dim l_bol_mostrar = False
                Dim l_dtt_reportes As DataTable = capadatos.samm_datos.rep_reporte.f_dttrep_reportes("id=" & a_int_idRegistro, "", "id,reporte_codigo", "")
                Dim l_dtt_indicadores = capadatos.samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & l_dtt_reportes.Rows(0)("id").ToString, "", "id_reporte", "")
                If l_dtt_indicadores.Rows.Count <= 0 Then l_bol_mostrar = True

                If l_bol_mostrar = True Then

                    Dim g_str_nombreArchivos As String
                    g_str_nombreArchivos = "~/reportes/" & l_dtt_reportes.Rows(0)("reporte_codigo").ToString & ".rdlc"
                    'nombre del archivo.
                    Dim l_xml_archivo As New XmlDocument
                    l_xml_archivo.Load(HttpContext.Current.Server.MapPath(g_str_nombreArchivos))

                    'carga el pie y el encabezado
                    Dim l_nod_footer As XmlNode = l_xml_archivo("Report")("PageFooter")
                    Dim l_nod_encabezado As XmlNode = l_xml_archivo("Report")("PageHeader")
                    ' Assigning InnerXml parses the text, so the text box must hold a well-formed
                    ' XML fragment or an XmlException is raised here.
                    If l_nod_encabezado IsNot Nothing Then l_nod_encabezado.InnerXml = txt_encabezado.Text
                    If l_nod_footer IsNot Nothing Then l_nod_footer.InnerXml = txt_pie.Text
                    'buscar todos los reportes para cambiarles el encabezado y el pie.
                    Dim l_str_carpetas = Split("cat,cnt,doc,equ,formatos,ort,ter", ",")
                    For i As Integer = 0 To l_str_carpetas.Length - 1
                        Dim l_str_archivos() As String = System.IO.Directory.GetFiles(HttpContext.Current.Server.MapPath("~/reportes/" & l_str_carpetas(i) & "/"))
                        ' The arguments go in footer-then-header order, matching s_cambiarTags; a
                        ' section missing from the source is passed as Nothing, which leaves that
                        ' section unchanged in every target.
                        s_cambiarTags(l_nod_footer, l_nod_encabezado, l_str_archivos)
                    Next
                End If
                ' Compression runs even when the report was skipped for having indicators, so it
                ' zips whatever copies already exist under plantillas.
                f_comprimir()
                Dim l_dtv_archivos As New DataView(web.f_dtt_archivosXcarpeta("../../plantillas", Nothing))
                ' Success is judged only by a row whose archivo value contains "reportes.zip"
                ' existing in the plantillas listing.
                l_dtv_archivos.RowFilter = "archivo like '%reportes.zip%'"
                If l_dtv_archivos.ToTable.Rows.Count > 0 Then
                    lbl_mensajeFInal.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                    lbl_mensajeFInal.Visible = True
                    hyp_link.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "descargar")
                    hyp_link.NavigateUrl = l_dtv_archivos.ToTable.Rows(0)("link").ToString
                    hyp_link.Visible = True
                Else
                    lbl_mensajeFInal.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Gathers every file in the plantillas\reportes copies of the seven folders and passes
        ''' them to ZipUtil as one array.
        ''' </summary>
        Sub f_comprimir()
            'comprimir
            Dim l_zip As New ZipUtil
            'se obtienen los archivos que se van a comprimir
            Dim l_str_carpetas = Split("cat,cnt,doc,equ,formatos,ort,ter", ",")
            Dim l_arc_archivos() As String
            Dim l_str_nombres As String = ""
            For i As Integer = 0 To l_str_carpetas.Length - 1
                ' A folder that never received a modified copy has no directory yet and is
                ' skipped.
                If Not System.IO.Directory.Exists(HttpContext.Current.Server.MapPath("~/plantillas/reportes/" & l_str_carpetas(i) & "/")) Then Continue For
                l_arc_archivos = System.IO.Directory.GetFiles(HttpContext.Current.Server.MapPath("~/plantillas/reportes/" & l_str_carpetas(i) & "/"))
                For a As Integer = 0 To l_arc_archivos.Length - 1
                    l_str_nombres &= l_arc_archivos(a) & ","
                Next
            Next
            ' If no copies exist, the method returns without producing a zip.
            If l_str_nombres = "" Then Exit Sub
            ' Strips the trailing comma before splitting, so "a,b," becomes "a,b" and then the
            ' array {"a","b"}.
            Dim l_str_archivos() = Split(l_str_nombres.Remove(l_str_nombres.Length - (l_str_nombres.Length - l_str_nombres.LastIndexOf(","))), ",")
            l_zip.Comprimir(l_str_archivos,
                      HttpContext.Current.Server.MapPath("~/plantillas/reportes.zip"), False, "plantillas\", Nothing)

        End Sub
End Class
End Namespace
