' Shows a read-only preview of saved report drafts that arrive as one JSON object, keyed by draft
' id. s_establecerParametro keeps the JSON text in ViewState. When its respuesta field is "200",
' s_inicializar lists every other top-level key as a draft and creates the three shared
' DataTables. Clicking a draft parses the stored text again, clears the previous draft, decodes
' its Base64 reporte and adjunto parts and fills each section, turning ids into names through
' catalog queries. Grouped sections first fill a ViewState table, then bind an outer repeater
' whose ItemDataBound handlers filter that table per group through f_dtt_datos.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Namespace samm_componentes
Partial Class controles_doc_pop_previsualizacionReporte
Inherits Componente

#Region "Variables"

    ''' <summary>
    ''' Raw JSON text received by s_establecerParametro. It lives in ViewState so bti_borrador_click
    ''' can parse it again on a later postback and look up the chosen draft by key.
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            Return ViewState("a_str_parametro")
        End Get
        Set(value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    ''' <summary>
    ''' Checklist attribute rows from every list of the selected draft, tagged with id_lista.
    ''' s_llenarChecklist fills it and rpt_lista_ItemDataBound filters it per list. It is kept in
    ''' ViewState so it survives postbacks between s_crearDataTablesGlobales and each draft click.
    ''' </summary>
    Public Property a_dtt_atributos As DataTable
        Get
            Return ViewState("a_dtt_atributos")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_atributos") = value
        End Set
    End Property

    ''' <summary>
    ''' Pending spare-part rows of the selected draft, tagged with id_tipoDocumento.
    ''' s_llenarRepuestosPendientes fills it and rpt_tiposDocumento_ItemDataBound filters it per
    ''' document type.
    ''' </summary>
    Public Property a_dtt_repuestosPendientes As DataTable
        Get
            Return ViewState("a_dtt_repuestosPendientes")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_repuestosPendientes") = value
        End Set
    End Property

    ''' <summary>
    ''' Executed spare-part rows of the selected draft, tagged with id_bodega.
    ''' s_llenarRepuestosEjecutados fills it and rpt_bodegas_ItemDataBound filters it per warehouse.
    ''' </summary>
    Public Property a_dtt_repuestosEjecutados As DataTable
        Get
            Return ViewState("a_dtt_repuestosEjecutados")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_repuestosEjecutados") = value
        End Set
    End Property

    ''' <summary>
    ''' Latitude text of the selected draft. s_llenarReporte sets it only when both coordinates are
    ''' non-empty, and bti_ubicacion_click needs it before it opens a map.
    ''' </summary>
    Public Property a_str_latitud() As String
        Get
            Return ViewState("a_str_latitud")
        End Get
        Set(value As String)
            ViewState("a_str_latitud") = value
        End Set
    End Property

    ''' <summary>
    ''' Longitude text paired with a_str_latitud. Both must be non-empty for the location button to
    ''' do anything.
    ''' </summary>
    Public Property a_str_longitud() As String
        Get
            Return ViewState("a_str_longitud")
        End Get
        Set(value As String)
            ViewState("a_str_longitud") = value
        End Set
    End Property

#End Region

#Region "Metodos"

#Region "Inicializar y Carga de Datos"

    ''' <summary>Establece el Parametro necesario para la carga del Componente</summary>
    ''' <remarks>En el Parametro debe llegar el JsonObjetc en formato de string de todos los reportes guardados en el dispositivo</remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The text is stored before parsing so that the draft list and later draft clicks work
        ' from the same JSON.
        a_str_parametro = p_str
        Dim job_parametro As JObject = JObject.Parse(a_str_parametro)

        Dim ljtk_respuesta As JToken = job_parametro.Item("respuesta")
        ' Only the exact text "200" counts as success. Any other value shows the failure message
        ' together with the raw parameter and hides the content panel.
        If CStr(ljtk_respuesta) = "200" Then
            s_inicializar()
            lbl_mensaje.Visible = False
        Else
            lbl_mensaje.Text = "Fallo al consumir Servicio " + a_str_parametro
            lbl_mensaje.Visible = True
            s_ocultarControles("panelContenido", True)
        End If

    End Sub

    ''' <summary>Inicializar los elementos necesarios para el funcionamiento del componente</summary>
    ''' <remarks></remarks>
    Public Sub s_inicializar()
        ' One row per draft. The single id_programacion column is the data source of
        ' rpt_borradores.
        Dim ldtt_borradores As New DataTable("Borradores")
        ldtt_borradores.Columns.Add("id_programacion", GetType(String))

        ' Walks the top-level properties from first to last through .Next. For a plain property
        ' name, Path equals the name, so {"respuesta":"200","a":{..},"b":{..}} yields rows "a" and
        ' "b". That same text is later used as a key in bti_borrador_click.
        Dim o As JToken = Linq.JObject.Parse(a_str_parametro).First
        Dim fila As DataRow

        While o IsNot Nothing
            If o.Path <> "respuesta" Then
                fila = ldtt_borradores.NewRow

                fila.Item("id_programacion") = o.Path

                ldtt_borradores.Rows.Add(fila)
            End If
            o = o.Next
        End While

        ' At least one draft key exists besides respuesta. The shared tables are created here, so
        ' they must exist before any draft click clears them.
        If (ldtt_borradores.Rows.Count > 0) Then
            lbl_mensaje.Visible = False
            rpt_borradores.DataSource = ldtt_borradores
            rpt_borradores.DataBind()

            s_crearDataTablesGlobales()

            s_inicializarControles()
            ' The content panel stays hidden until a draft is chosen. bti_borrador_click shows it
            ' again only when the draft has a non-empty reporte.
            s_ocultarControles("panelContenido", True)
        Else
            ' Only respuesta was present: a resource message is shown and the whole main panel is
            ' hidden.
            lbl_mensaje.Visible = True
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mensajePrevisualizacion")
            s_ocultarControles("panelPrincipal", True)
        End If

    End Sub

    ''' <summary>
    ''' Builds empty shared tables and replaces any earlier ones. Each table carries the grouping
    ''' column (id_lista, id_tipoDocumento, id_bodega) that f_dtt_datos filters on. The *_etiqueta
    ''' columns repeat a resource label on every row so each nested item can show it.
    ''' </summary>
    Public Sub s_crearDataTablesGlobales()
        a_dtt_atributos = New DataTable("Atributos")
        a_dtt_atributos.Columns.Add("atributo", GetType(String))
        a_dtt_atributos.Columns.Add("texto_etiqueta", GetType(String))
        a_dtt_atributos.Columns.Add("texto", GetType(String))
        a_dtt_atributos.Columns.Add("ids_opciones", GetType(String))
        a_dtt_atributos.Columns.Add("id_lista", GetType(String))

        a_dtt_repuestosPendientes = New DataTable("RepuestosPendientes")
        a_dtt_repuestosPendientes.Columns.Add("repuesto", GetType(String))
        a_dtt_repuestosPendientes.Columns.Add("cantidad_etiqueta", GetType(String))
        a_dtt_repuestosPendientes.Columns.Add("cantidad", GetType(String))
        a_dtt_repuestosPendientes.Columns.Add("id_tipoDocumento", GetType(String))

        a_dtt_repuestosEjecutados = New DataTable("RepuestosEjecutados")
        a_dtt_repuestosEjecutados.Columns.Add("catalogo", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("cantidad_etiqueta", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("cantidad", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("detalle_etiqueta", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("detalle", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("centroCosto_etiqueta", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("centroCosto", GetType(String))
        a_dtt_repuestosEjecutados.Columns.Add("id_bodega", GetType(String))
    End Sub

#End Region

#Region "Evento de los controles"

    ''' <summary>
    ''' Opens the location in a new browser window through a startup script, and only when both
    ''' coordinates were stored by s_llenarReporte.
    ''' </summary>
    Public Sub bti_ubicacion_click(sender As Object, e As ImageClickEventArgs)
        If Not String.IsNullOrEmpty(a_str_latitud) And Not String.IsNullOrEmpty(a_str_longitud) Then
            'Pasar la latitud y longitud en un hyperlink para que abra el google maps
            Dim str_web As String = "https://www.google.com/maps/search/?api=1&query={0}%2C{1}"
            ' Decimal commas become points so the two values can be split on the encoded comma
            ' (%2C). For example, "-0,18" and "-78,46" become query=-0.18%2C-78.46.
            str_web = String.Format(str_web, a_str_latitud.Replace(",", "."), a_str_longitud.Replace(",", "."))
            ' JavaScriptStringEncode keeps quotes or backslashes in the URL from ending the
            ' JavaScript string literal early.
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "window.open('" + HttpUtility.JavaScriptStringEncode(str_web) + "','_blank');", True)
        End If
    End Sub

    ''' <summary>
    ''' Loads one draft into every section. The draft key is read from the clicked button's
    ''' AlternateText and must be a top-level property name of the stored parameter.
    ''' </summary>
    Public Sub bti_borrador_click(sender As Object, e As ImageClickEventArgs)
        'Obtener el Id del borrador
        Dim imageButton As controles.BotonImagen = sender
        ' This text is used unchanged as the JSON key in the lookup below.
        Dim ls_indexBorrador As String = imageButton.AlternateText

        ' Clears the previous draft first, so sections this draft lacks don't keep old rows.
        s_limpiarDataGlobal()

        'Obtener el objeto desde el parametro
        Dim ljtk_borradorPrograma As JToken = JObject.Parse(a_str_parametro).Item(ls_indexBorrador)

        ' reporte holds Base64 text of UTF-8 JSON. A missing or empty value leaves the content
        ' panel hidden and the sections cleared.
        Dim jtk_reporte As JToken = ljtk_borradorPrograma.Item("reporte")
        If jtk_reporte IsNot Nothing Then
            If jtk_reporte.ToString() <> String.Empty Then
                s_ocultarControles("panelContenido", False)
                ' DecodeBase64ToString and JObject.Parse both throw on malformed input, and
                ' nothing here catches the exception.
                Dim job_reporte As JObject = Linq.JObject.Parse(DecodeBase64ToString(jtk_reporte.ToString()))
                s_llenarContenidoReporte(job_reporte)
            End If
        End If

        ' adjunto is handled apart from reporte and has the same Base64-JSON shape, so attachments
        ' are filled even when reporte is absent.
        Dim jtk_adjunto As JToken = ljtk_borradorPrograma.Item("adjunto")
        If jtk_adjunto IsNot Nothing Then
            If jtk_adjunto.ToString() <> String.Empty Then
                Dim job_adjunto As JObject = Linq.JObject.Parse(DecodeBase64ToString(jtk_adjunto.ToString()))
                s_llenarContenidoAdjuntos(job_adjunto)
            End If
        End If
    End Sub

#End Region

#Region "Metodos Generales"

    ''' <summary>Metodo que inicializa las etiquetas necesarias para la visualizacion</summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        lbl_seccionInformacionGeneral.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionInformacionGeneral")
        lbl_reporteTerminado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "reporteTerminado")

        lbl_trabajos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_trabajos")
        lbl_compromisos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_compromisos")
        lbl_recomendaciones.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_recomendaciones")

        lbl_seccionProgramacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionProgramacion")
        lbl_inicio.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaInicioProgramacion")
        lbl_fin.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaFinProgramacion")

        lbl_seccionActividades.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionActividades")

        lbl_seccionActividadesAdicionales.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionActividadesAdicionales")

        lbl_seccionChecklist.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionChecklist")

        lbl_ultimoHorometro.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "prevsualizacionHorometro")
        lbl_altura.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "alturaReporte")
        lbl_ubicacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ubicacionReporte")

        lbl_seccionNuevaProgramacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionNuevaProgramacion")
        lbl_inicioNuevaProgramacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaInicioProgramacion")
        lbl_finNuevaProgramacion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaFinProgramacion")

        lbl_seccionRepuestosPendientes.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionRepuestosPendientes")

        lbl_seccionRepuestosEjecutados.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionRepuestosEjecutados")

        lbl_seccionDetalleGasto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_detallegasto")

        lbl_seccionTecnicos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionTecnicos")

        lbl_seccionFirma.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionFirma")
        lbl_fechaFirma.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaFirma")

        lbl_seccionAdjuntos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seccionAdjuntos")
    End Sub

    ''' <summary>
    ''' Shows or hides a client-side element by its HTML id with a startup script that runs after
    ''' the page loads. It works on the rendered id rather than on a server control.
    ''' </summary>
    Public Sub s_ocultarControles(p_str_idElement As String, p_bol_ocultar As Boolean)
        ' "none" hides the element. An empty display value brings back the element's default
        ' display.
        Dim ls_ocultar As String = IIf(p_bol_ocultar, "none", "")
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "document.getElementById('" + p_str_idElement + "').style.display = '" + ls_ocultar + "'", True)
    End Sub

#End Region

#Region "Carga de Objetos"

    ''' <summary>
    ''' Resets all per-draft state before another draft is loaded. rpt_borradores is left alone so
    ''' the draft list stays visible.
    ''' </summary>
    Public Sub s_limpiarDataGlobal()
        a_dtt_atributos.Clear()
        a_dtt_repuestosPendientes.Clear()
        a_dtt_repuestosEjecutados.Clear()
        a_str_latitud = (a_str_longitud = String.Empty)
        bti_ubicacion.Visible = False
        ' Binding each repeater to an empty table removes the items it rendered for the previous
        ' draft.
        For Each lrpt As Repeater In New Repeater() {rpt_actividades, rpt_actividadesAdicionales, rpt_lista, rpt_tiposDocumento, rpt_bodegas, rpt_detallesGasto, rpt_tecnicos, rpt_adjuntos}
            lrpt.DataSource = New DataTable
            lrpt.DataBind()
        Next
    End Sub

    ''' <summary>
    ''' Each section reads its own top-level key. A missing key gives Nothing, which each s_llenar*
    ''' method treats as absent. The ViewState tables are filled inside the checklist and spare-part
    ''' methods before their outer repeaters bind, because the nested handlers read those tables
    ''' during binding.
    ''' </summary>
    Public Sub s_llenarContenidoReporte(p_job_reporte As JObject)
        s_llenarReporte(p_job_reporte.Item("reporte"))
        s_llenarProgramacion(p_job_reporte.Item("programacion"))
        s_llenarActividadesAdicionales(p_job_reporte.Item("actividades"))
        s_llenarChecklist(p_job_reporte.Item("checkList"))
        s_llenarNuevaProgramacion(p_job_reporte.Item("nuevaProgramacion"))
        s_llenarRepuestosPendientes(p_job_reporte.Item("repuestosPendientes"))
        s_llenarRepuestosEjecutados(p_job_reporte.Item("repuestosEjecutados"))
        s_llenarDetalleGastos(p_job_reporte.Item("detalleGasto"))
        s_llenarTecnicos(p_job_reporte.Item("tecnicos"))
    End Sub

    Public Sub s_llenarReporte(p_jtk_reporte As JToken)
        If p_jtk_reporte IsNot Nothing Then

            ' Unlike altura, horometro is read without a null check, so it must be present in the
            ' reporte object.
            lbl_ultimoHorometroValor.Text = p_jtk_reporte.Item("horometro").ToString()

            Dim ljtk_atura As JToken = p_jtk_reporte.Item("altura")
            If ljtk_atura IsNot Nothing Then
                lbl_alturaValor.Text = ljtk_atura.ToString()
            End If

            ' The value is HTML-encoded before it goes to InnerHtml, so report text shows
            ' literally instead of being read as markup. trabajos, compromisos and recomendaciones
            ' must each be present.
            lbl_trabajosValor.InnerHtml = HttpUtility.HtmlEncode(CStr(IIf(p_jtk_reporte.Item("trabajos").ToString() <> String.Empty, p_jtk_reporte.Item("trabajos").ToString(), "")))
            lbl_compromisosValor.InnerHtml = HttpUtility.HtmlEncode(CStr(IIf(p_jtk_reporte.Item("compromisos").ToString() <> String.Empty, p_jtk_reporte.Item("compromisos").ToString(), "")))
            lbl_recomendacionesValor.InnerHtml = HttpUtility.HtmlEncode(CStr(IIf(p_jtk_reporte.Item("recomendaciones").ToString() <> String.Empty, p_jtk_reporte.Item("recomendaciones").ToString(), "")))
            ' VB converts the token text to Boolean. A JSON true gives "True", so the label shows
            ' "Si", and false shows "No".
            lbl_reporteTerminadoValor.Text = IIf(p_jtk_reporte.Item("reporteTerminado").ToString(), "Si", "No")

            '------------------------------------CoordenadasDDMUTM---------------------------------------------------'

            Dim ljtk_coordenadaX As JToken = p_jtk_reporte.Item("longitude")
            Dim ljtk_coordenadaY As JToken = p_jtk_reporte.Item("latitude")
            'Validar si la longitud y la latitud contienen informacion
            If (ljtk_coordenadaY IsNot Nothing And ljtk_coordenadaX IsNot Nothing) Then
                ' The location button appears only when both coordinates are non-empty. Otherwise
                ' it stays hidden, as s_limpiarDataGlobal left it.
                If (ljtk_coordenadaY.ToString() <> String.Empty And ljtk_coordenadaX.ToString() <> String.Empty) Then
                    a_str_latitud = ljtk_coordenadaY.ToString()
                    a_str_longitud = ljtk_coordenadaX.ToString()
                    bti_ubicacion.Visible = True
                End If
            End If

            'Fecha Firma'
            Dim ldtt_fechaFirma As JToken = p_jtk_reporte.Item("fechaFirma")
            If ldtt_fechaFirma IsNot Nothing Then
                Dim ld_fecha As DateTime
                ' Unlike the programacion dates, an unparsable fechaFirma doesn't throw. It just
                ' leaves the label empty, and CStr formats a parsed value with the current
                ' culture.
                If DateTime.TryParse(ldtt_fechaFirma.ToString(), ld_fecha) Then
                    lbl_fechaFirmaValor.Text = CStr(ld_fecha)
                Else
                    lbl_fechaFirmaValor.Text = ""
                End If
            Else
                lbl_fechaFirmaValor.Text = ""
            End If

            'Firma'
            Dim ljbj_firma As JToken = p_jtk_reporte.Item("firma")
            If ljbj_firma IsNot Nothing Then
                Dim firma As JToken = ljbj_firma.Item("firma")
                Dim formato As JToken = ljbj_firma.Item("formato")
                Dim codificacion As JToken = ljbj_firma.Item("codificacion")
                ' All three parts are needed to build the data URI. Any missing part hides the
                ' signature image.
                If firma IsNot Nothing And formato IsNot Nothing And codificacion IsNot Nothing Then
                    img_firma.Visible = True
                    ' For example, formato "image/png", codificacion "base64" and firma "iVBOR..."
                    ' give "data:image/png;base64,iVBOR...", which the browser renders directly.
                    img_firma.ImageUrl = String.Format("data:{0};{1},{2}", formato.ToString(), codificacion.ToString(), firma.ToString())
                Else
                    img_firma.Visible = False
                    img_firma.ImageUrl = ""
                End If
            Else
                img_firma.Visible = False
                img_firma.ImageUrl = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the scheduled activities and the start and end times. A missing programacion only
    ''' clears the activities repeater, while a missing actividad array leaves it as
    ''' s_limpiarDataGlobal cleared it.
    ''' </summary>
    Public Sub s_llenarProgramacion(p_jtk_programacion As JToken)


        If p_jtk_programacion IsNot Nothing Then

            'Actividades'
            Dim ljtk_actividades As JToken = p_jtk_programacion.Item("actividad")

            If ljtk_actividades IsNot Nothing Then
                ' actividad is a JSON array of ids. Every id passes through f_str_idNumerico
                ' before it goes into the IN list, so ["3","7"] becomes the filter "id in (3,7)"
                ' and one query returns every activity name.
                Dim ld_arregloActividades As String() = JsonConvert.DeserializeObject(Of String())(ljtk_actividades.ToString())

                If ld_arregloActividades.Length > 0 Then 'Validar que por lo menos haya 1
                    Dim ldtt_actividad As DataTable = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades(
                        "id in (" + String.Join(",", Array.ConvertAll(Of String, String)(ld_arregloActividades, AddressOf f_str_idNumerico)) + ")", "", "id, [catalogo.actividad] actividad",
                        samm_web.web.f_str_empresaActual())
                    rpt_actividades.DataSource = ldtt_actividad
                    rpt_actividades.DataBind()
                End If
            End If

            '------------------------------------Fechas---------------------------------------------------'
            Dim ljtk_inicio As JToken = p_jtk_programacion.Item("inicio")
            Dim ljtk_duracion As JToken = p_jtk_programacion.Item("duracion")

            If (ljtk_inicio IsNot Nothing And ljtk_duracion IsNot Nothing) Then
                ' Date.Parse throws on text it can't read. The end time is start plus duracion
                ' hours, so a start of 08:00 with duracion 2.5 gives 10:30.
                Dim ld_inicioProgramacion As Date = Date.Parse(ljtk_inicio.ToString())
                lbl_inicioValor.Text = ld_inicioProgramacion
                lbl_finValor.Text = ld_inicioProgramacion.AddHours(CDbl(ljtk_duracion.ToString()))
            Else
                lbl_inicioValor.Text = ""
                lbl_finValor.Text = ""
            End If
        Else
            rpt_actividades.DataSource = New DataTable
            rpt_actividades.DataBind()
        End If


    End Sub

    ''' <summary>
    ''' Builds the additional-activities table. Each entry's id is resolved to an activity name with
    ''' one query per entry, and entries with a missing, empty or unknown id are dropped.
    ''' </summary>
    Public Sub s_llenarActividadesAdicionales(p_jtk_actividades As JToken)
        If p_jtk_actividades IsNot Nothing Then

            'Leer Recursos'
            Dim ls_duracion As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "actividadDuracion")
            Dim ls_orden As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "actividadOrden")

            'Crear datatable'
            Dim ldtt_actividades As New DataTable("Actividades")
            ldtt_actividades.Columns.Add("actividad", GetType(String))
            ldtt_actividades.Columns.Add("duracion_etiqueta", GetType(String))
            ldtt_actividades.Columns.Add("duracion", GetType(String))
            ldtt_actividades.Columns.Add("orden_etiqueta", GetType(String))
            ldtt_actividades.Columns.Add("orden", GetType(Integer))

            ' Every array element must be a JSON object. duracion and orden are copied as given
            ' from the entry.
            For Each ljobj_actividad As JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_actividades.ToString())
                Dim ljtk_actividad As JToken = ljobj_actividad.Item("id")
                If ljtk_actividad IsNot Nothing Then

                    If ljtk_actividad.ToString() <> String.Empty Then
                        'Consultar el nombre de la actividad
                        Dim ldtt_actividad As DataTable =
                            capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades(
                                "id = " + f_str_idNumerico(ljtk_actividad.ToString()), "", "[catalogo.actividad] actividad", samm_web.web.f_str_empresaActual())

                        If (ldtt_actividad.Rows.Count > 0) Then
                            Dim ldr_actividad As DataRow = ldtt_actividades.NewRow
                            ldr_actividad.Item("actividad") = ldtt_actividad.Rows(0).Item("actividad")
                            ldr_actividad.Item("duracion_etiqueta") = ls_duracion
                            ldr_actividad.Item("duracion") = ljobj_actividad.Item("duracion")
                            ldr_actividad.Item("orden_etiqueta") = ls_orden
                            ldr_actividad.Item("orden") = ljobj_actividad.Item("orden")

                            ldtt_actividades.Rows.Add(ldr_actividad)
                        End If
                    End If

                End If
            Next

            'Acomoda por el numero de orden
            ldtt_actividades = New DataView(ldtt_actividades, "", "orden", DataViewRowState.CurrentRows).ToTable

            rpt_actividadesAdicionales.DataSource = ldtt_actividades
            rpt_actividadesAdicionales.DataBind()

        End If
    End Sub

    ''' <summary>
    ''' Fills the checklist in two levels. The distinct lists go to ldtt_listas for rpt_lista, and
    ''' every attribute row goes to a_dtt_atributos tagged with its id_lista for the nested
    ''' repeater.
    ''' </summary>
    Public Sub s_llenarChecklist(p_jtk_checklist As JToken)
        If p_jtk_checklist IsNot Nothing Then

            Dim ls_texto As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "lbl_textoChecklist")

            'Crear la lista de las Listas'
            Dim ldtt_listas As New DataTable("Listas")
            ldtt_listas.Columns.Add("id_lista", GetType(String))
            ldtt_listas.Columns.Add("lista", GetType(String))

            For Each ljobj_item As JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_checklist.ToString())

                ' id_lista must be present. Its text is kept as a string token for the duplicate
                ' check and the row tag below.
                Dim ljtk_idLista As JToken = ljobj_item.Item("id_lista").ToString()

                'Consultar el Nombre de la Lista si no esta en la lista'
                If ldtt_listas.Select("id_lista = " + ljtk_idLista.ToString()).Length = 0 Then
                    'Buscar el nombre de la lista'
                    Dim ldtt_lista As DataTable = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes(
                        "id = " + f_str_idNumerico(ljtk_idLista.ToString()), "", "id, pruebaCheckList", samm_web.web.f_str_empresaActual())

                    If (ldtt_lista.Rows.Count > 0) Then
                        Dim ldr_fila As DataRow = ldtt_listas.NewRow
                        ldr_fila.Item("id_lista") = ldtt_lista.Rows(0).Item("id")
                        ldr_fila.Item("lista") = ldtt_lista.Rows(0).Item("pruebaCheckList")
                        ldtt_listas.Rows.Add(ldr_fila)
                    End If

                End If

                'Atributos'
                Dim ljtk_texto As JToken = ljobj_item.Item("texto")
                Dim ls_texto_atributo As String
                If ljtk_texto IsNot Nothing Then
                    ls_texto_atributo = ljtk_texto.ToString()
                Else
                    ls_texto_atributo = String.Empty
                End If

                ' seleccionados is stored as raw JSON text in ids_opciones. f_dtt_opcionesAtributo
                ' later parses it into option ids.
                Dim ljtk_opciones As JToken = ljobj_item.Item("seleccionados")
                Dim ls_opciones As String
                If ljtk_opciones IsNot Nothing Then
                    ls_opciones = ljtk_opciones.ToString()
                Else
                    ls_opciones = String.Empty
                End If

                'Consultar el Nombre del atributo
                Dim ldtt_atributo As DataTable = capadatos.samm_datos.cat_atributo.f_dttcat_atributos(
                   "id = " + f_str_idNumerico(ljobj_item.Item("id").ToString()), "", "atributo", samm_web.web.f_str_empresaActual())

                ' The attribute row is added only if the catalog knows the attribute id, so
                ' unknown attributes disappear from the preview.
                If ldtt_atributo.Rows.Count > 0 Then
                    Dim ldr_fila As DataRow = a_dtt_atributos.NewRow
                    ldr_fila.Item("atributo") = ldtt_atributo.Rows(0).Item("atributo")
                    ldr_fila.Item("texto_etiqueta") = ls_texto
                    ldr_fila.Item("texto") = ls_texto_atributo
                    ldr_fila.Item("id_lista") = ljtk_idLista.ToString()
                    ldr_fila.Item("ids_opciones") = ls_opciones
                    'Musetra el nombre del atributo y el texto juntos'
                    a_dtt_atributos.Rows.Add(ldr_fila)
                End If
            Next

            ' The binding happens after the loop because rpt_lista_ItemDataBound reads
            ' a_dtt_atributos, which must already hold every attribute row.
            rpt_lista.DataSource = ldtt_listas
            rpt_lista.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Same start-plus-duracion computation as in s_llenarProgramacion, for the newly proposed
    ''' schedule. Missing data at any level clears both labels.
    ''' </summary>
    Public Sub s_llenarNuevaProgramacion(p_jtk_nuevaProgramacion As JToken)
        If p_jtk_nuevaProgramacion IsNot Nothing Then
            Dim ljtk_inicio As JToken = p_jtk_nuevaProgramacion.Item("inicio")
            Dim ljtk_duracion As JToken = p_jtk_nuevaProgramacion.Item("duracion")

            If (ljtk_inicio IsNot Nothing And ljtk_duracion IsNot Nothing) Then
                Dim ld_inicioProgramacion As Date = Date.Parse(ljtk_inicio.ToString())
                lbl_inicioNuevaProgramacionValor.Text = ld_inicioProgramacion
                lbl_finNuevaProgramacionValor.Text = ld_inicioProgramacion.AddHours(CDbl(ljtk_duracion.ToString()))
            Else
                lbl_inicioNuevaProgramacionValor.Text = ""
                lbl_finNuevaProgramacionValor.Text = ""
            End If
        Else
            lbl_inicioNuevaProgramacionValor.Text = ""
            lbl_finNuevaProgramacionValor.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Groups pending spare parts by idOpcion, shown as a document type. Distinct types go to
    ''' ldtt_tiposDocumento for rpt_tiposDocumento, and each part row goes to
    ''' a_dtt_repuestosPendientes tagged with its type id.
    ''' </summary>
    Public Sub s_llenarRepuestosPendientes(p_jtk_repuestosPendientes As JToken)
        If p_jtk_repuestosPendientes IsNot Nothing Then

            'Crear la lista de los Tipos de Documento'
            Dim ldtt_tipoDocumentos As New DataTable("TiposDocumento")
            Dim ls_cantidad As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "repuestoCantidad")

            ldtt_tipoDocumentos.Columns.Add("id_tipoDocumento", GetType(String))
            ldtt_tipoDocumentos.Columns.Add("tipoDocumento", GetType(String))

            For Each ljobj_repuestoPendiente As JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_repuestosPendientes.ToString())

                Dim ljtk_idTipoDocumento As JToken = ljobj_repuestoPendiente.Item("idOpcion").ToString()

                'Consultar el Tipo de Documento si no esta en el datatable'
                If ldtt_tipoDocumentos.Select("id_tipoDocumento = " + ljtk_idTipoDocumento.ToString()).Length = 0 Then
                    'Buscar el nombre del Tipo de Documento'
                    Dim ldtt_tipoDocumento As DataTable = capadatos.samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos(
                        "id = " + f_str_idNumerico(ljtk_idTipoDocumento.ToString()), "", "id, tipoDocumento", samm_web.web.f_str_empresaActual())

                    If (ldtt_tipoDocumento.Rows.Count > 0) Then
                        Dim ldr_fila As DataRow = ldtt_tipoDocumentos.NewRow
                        ldr_fila.Item("id_tipoDocumento") = ldtt_tipoDocumento.Rows(0).Item("id")
                        ldr_fila.Item("tipoDocumento") = ldtt_tipoDocumento.Rows(0).Item("tipoDocumento")
                        ldtt_tipoDocumentos.Rows.Add(ldr_fila)
                    End If

                End If

                'Repuestos y cantidad'
                Dim ljtk_cantidad As JToken = ljobj_repuestoPendiente.Item("cantidad")
                Dim ls_cantidadValor As String
                If ljtk_cantidad IsNot Nothing Then
                    ls_cantidadValor = ljtk_cantidad.ToString()
                Else
                    ls_cantidadValor = String.Empty
                End If

                'Consultar el Nombre del repuesto'
                Dim ldtt_repuesto As DataTable = capadatos.samm_datos.cat_catalogo_repuesto.f_dttcat_catalogo_repuestos(
                           "id = " + f_str_idNumerico(ljobj_repuestoPendiente.Item("id").ToString()), "", "[catalogo.repuesto] repuesto", samm_web.web.f_str_empresaActual())

                ' Only parts whose id exists in the spare-part catalog are kept. The cantidad text
                ' is copied as given, or left empty when absent.
                If ldtt_repuesto.Rows.Count > 0 Then
                    Dim ldr_fila As DataRow = a_dtt_repuestosPendientes.NewRow
                    ldr_fila.Item("repuesto") = ldtt_repuesto.Rows(0).Item("repuesto")
                    ldr_fila.Item("id_tipoDocumento") = ljtk_idTipoDocumento.ToString()
                    ldr_fila.Item("cantidad") = ls_cantidadValor
                    ldr_fila.Item("cantidad_etiqueta") = ls_cantidad
                    a_dtt_repuestosPendientes.Rows.Add(ldr_fila)
                End If

            Next

            ' Bound after the loop so that rpt_tiposDocumento_ItemDataBound can filter the
            ' completed a_dtt_repuestosPendientes.
            rpt_tiposDocumento.DataSource = ldtt_tipoDocumentos
            rpt_tiposDocumento.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Groups executed spare parts by id_bodega, the same way pending parts are grouped. Each part
    ''' also resolves an optional cost center and copies an optional detalle, and both fall back to
    ''' empty text.
    ''' </summary>
    Public Sub s_llenarRepuestosEjecutados(p_jtk_repuestosEjecutados As JToken)
        If p_jtk_repuestosEjecutados IsNot Nothing Then

            'Crear la lista de las Bodegas'
            Dim ldtt_bodegas As New DataTable("Bodegas")

            Dim ls_detalle As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "repuestoDetalle")
            Dim ls_cantidad As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "repuestoCantidad")
            Dim ls_centroCosto As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "repuestoCentroCosto")

            ldtt_bodegas.Columns.Add("id_bodega", GetType(String))
            ldtt_bodegas.Columns.Add("bodega", GetType(String))

            For Each ljobj_repuestoEjecutado As JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_repuestosEjecutados.ToString())

                Dim ljtk_idBodega As JToken = ljobj_repuestoEjecutado.Item("id_bodega").ToString()

                'Consultar el Nombre de la bodega si no esta en la lista'
                If ldtt_bodegas.Select("id_bodega = " + ljtk_idBodega.ToString()).Length = 0 Then
                    'Buscar el nombre de la bodega'
                    Dim ldtt_bodega As DataTable = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas(
                        "id = " + f_str_idNumerico(ljtk_idBodega.ToString()), "", "id, bodega", samm_web.web.f_str_empresaActual())

                    If (ldtt_bodega.Rows.Count > 0) Then
                        Dim ldr_fila As DataRow = ldtt_bodegas.NewRow
                        ldr_fila.Item("id_bodega") = ldtt_bodega.Rows(0).Item("id")
                        ldr_fila.Item("bodega") = ldtt_bodega.Rows(0).Item("bodega")
                        ldtt_bodegas.Rows.Add(ldr_fila)
                    End If

                End If

                'Repuestos ejecutados y cantidad'
                Dim ljtk_cantidad As JToken = ljobj_repuestoEjecutado.Item("cantidad")
                Dim ls_cantidadValor As String
                If ljtk_cantidad IsNot Nothing Then
                    ls_cantidadValor = ljtk_cantidad.ToString()
                Else
                    ls_cantidadValor = String.Empty
                End If

                'Buscar el centro de costo'
                Dim ljtk_id_CentroCosto As JToken = ljobj_repuestoEjecutado.Item("id_centroCosto")
                Dim ls_centroCostoValor As String

                ' A missing, empty or unknown id_centroCosto all give an empty cost-center text
                ' rather than skipping the part.
                If ljtk_id_CentroCosto IsNot Nothing Then

                    If ljtk_id_CentroCosto.ToString() <> String.Empty Then
                        Dim ldtt_centroCosto As DataTable = capadatos.samm_datos.doc_centroCosto.f_dttdoc_centroCostos(
                        "id = " + f_str_idNumerico(ljtk_id_CentroCosto.ToString()), "", "centroCosto", samm_web.web.f_str_empresaActual())

                        If ldtt_centroCosto.Rows.Count > 0 Then
                            ls_centroCostoValor = ldtt_centroCosto.Rows(0).Item("centroCosto")
                        Else
                            ls_centroCostoValor = String.Empty
                        End If

                    Else
                        ls_centroCostoValor = String.Empty
                    End If

                Else
                    ls_centroCostoValor = String.Empty
                End If

                'Buscar el detalle'
                Dim ljtk_detalle As JToken = ljobj_repuestoEjecutado.Item("detalle")
                Dim ls_detalleValor As String
                If ljtk_detalle IsNot Nothing Then
                    ls_detalleValor = ljtk_detalle.ToString()
                Else
                    ls_detalleValor = String.Empty
                End If

                'Buscar el nombre del catalogo'
                Dim ldtt_catalogo As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos(
                           "id = " + f_str_idNumerico(ljobj_repuestoEjecutado.Item("id_catalogo").ToString()), "", "catalogo", samm_web.web.f_str_empresaActual())

                ' A part is kept only when its id_catalogo resolves to a catalog name. id_catalogo
                ' must be present, because its text is converted without a null check.
                If ldtt_catalogo.Rows.Count > 0 Then
                    Dim ldr_fila As DataRow = a_dtt_repuestosEjecutados.NewRow
                    ldr_fila.Item("catalogo") = ldtt_catalogo.Rows(0).Item("catalogo")
                    ldr_fila.Item("id_bodega") = ljtk_idBodega.ToString()
                    ldr_fila.Item("detalle_etiqueta") = ls_detalle
                    ldr_fila.Item("detalle") = ls_detalleValor.ToString()
                    ldr_fila.Item("cantidad_etiqueta") = ls_cantidad
                    ldr_fila.Item("cantidad") = ls_cantidadValor
                    ldr_fila.Item("centroCosto_etiqueta") = ls_centroCosto
                    ldr_fila.Item("centroCosto") = ls_centroCostoValor
                    a_dtt_repuestosEjecutados.Rows.Add(ldr_fila)
                End If

            Next

            ' Bound last so that rpt_bodegas_ItemDataBound sees every row of
            ' a_dtt_repuestosEjecutados.
            rpt_bodegas.DataSource = ldtt_bodegas
            rpt_bodegas.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Expense details are shown flat, without grouping, each with its catalog name and the
    ''' label-value pairs for quantity, detail, value and fecha_ff.
    ''' </summary>
    Public Sub s_llenarDetalleGastos(p_jtk_detalleGasto As JToken)
        If p_jtk_detalleGasto IsNot Nothing Then

            Dim ls_detalleGasto As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_detallegasto")
            Dim ls_cantidad As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_cantidad")
            Dim ls_valor As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_valor")
            Dim ls_fecha As String = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_fecha_ff")

            Dim ldtt_detallesGasto As New DataTable("DetallesGasto")
            ldtt_detallesGasto.Columns.Add("catalogo", GetType(String))
            ldtt_detallesGasto.Columns.Add("cantidad_etiqueta", GetType(String))
            ldtt_detallesGasto.Columns.Add("cantidad", GetType(String))
            ldtt_detallesGasto.Columns.Add("detalle_etiqueta", GetType(String))
            ldtt_detallesGasto.Columns.Add("detalle", GetType(String))
            ldtt_detallesGasto.Columns.Add("valor_etiqueta", GetType(String))
            ldtt_detallesGasto.Columns.Add("valor", GetType(String))
            ldtt_detallesGasto.Columns.Add("fecha_etiqueta", GetType(String))
            ldtt_detallesGasto.Columns.Add("fecha", GetType(String))

            For Each ljobj_detalleGasto As Linq.JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_detalleGasto.ToString())

                Dim ljtk_catalogo As JToken = ljobj_detalleGasto.Item("id_catalogo")

                If ljtk_catalogo IsNot Nothing Then
                    If ljtk_catalogo.ToString() <> String.Empty Then


                        Dim ldtt_catalogo As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("id = " + f_str_idNumerico(ljtk_catalogo.ToString()), "", "catalogo", samm_web.web.f_str_empresaActual())

                        ' Entries whose catalog id returns no row are skipped, as are entries with
                        ' a missing or empty id_catalogo.
                        If (ldtt_catalogo.Rows.Count = 0) Then Continue For

                        Dim ldr_fila As DataRow = ldtt_detallesGasto.NewRow
                        ldr_fila.Item("catalogo") = ldtt_catalogo.Rows(0).Item("catalogo")

                        ldr_fila.Item("cantidad_etiqueta") = ls_cantidad
                        ldr_fila.Item("cantidad") = ljobj_detalleGasto.Item("cantidad")

                        ldr_fila.Item("detalle_etiqueta") = ls_detalleGasto
                        ldr_fila.Item("detalle") = ljobj_detalleGasto.Item("detalleGasto")

                        ldr_fila.Item("valor_etiqueta") = ls_valor
                        ldr_fila.Item("valor") = ljobj_detalleGasto.Item("valor")

                        ldr_fila.Item("fecha_etiqueta") = ls_fecha
                        ldr_fila.Item("fecha") = ljobj_detalleGasto.Item("fecha_ff")

                        ldtt_detallesGasto.Rows.Add(ldr_fila)

                    End If
                End If

            Next

            rpt_detallesGasto.DataSource = ldtt_detallesGasto
            rpt_detallesGasto.DataBind()

        End If
    End Sub

    ''' <summary>
    ''' Rebinds rpt_tecnicos in every case. A missing tecnicos array, or one with no usable ids,
    ''' binds an empty table and leaves the section empty.
    ''' </summary>
    Public Sub s_llenarTecnicos(p_jtk_tecnicos As JToken)

        Dim ldtt_tecnicos As New DataTable()
        Dim lstr_tecnicos As List(Of String)

        If p_jtk_tecnicos IsNot Nothing Then
            lstr_tecnicos = New List(Of String)
            For Each ljobj_tecnico As Linq.JObject In Newtonsoft.Json.Linq.JArray.Parse(p_jtk_tecnicos.ToString())
                Dim ljtk_tecnico As JToken = ljobj_tecnico.Item("id")
                If ljtk_tecnico IsNot Nothing Then
                    If ljtk_tecnico.ToString() <> String.Empty Then lstr_tecnicos.Add(f_str_idNumerico(ljtk_tecnico.ToString()))
                End If

            Next
            If lstr_tecnicos.Count > 0 Then
                ' All technician ids go into one query. For example, [{"id":"4"},{"id":"9"}] gives
                ' "id in (4,9)", returning a nombre column renamed to tecnico.
                ldtt_tecnicos = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in (" + String.Join(",", lstr_tecnicos.ToArray()) + ")", "", "nombre tecnico", samm_web.web.f_str_empresaActual())
            End If

        End If


        rpt_tecnicos.DataSource = ldtt_tecnicos
        rpt_tecnicos.DataBind()
    End Sub

    Public Sub s_llenarContenidoAdjuntos(p_job_adjunto As JObject)
        s_llenarAdjuntos(p_job_adjunto.Item("adjuntos"))
    End Sub

    ''' <summary>
    ''' Builds image sources for the attachments under adjuntos.archivos. Returning early leaves
    ''' rpt_adjuntos as s_limpiarDataGlobal cleared it.
    ''' </summary>
    Public Sub s_llenarAdjuntos(p_jtk_adjuntos As JToken)

        If p_jtk_adjuntos Is Nothing Then
            Exit Sub
        End If

        Dim ljtk_archivos As JToken = p_jtk_adjuntos.Item("archivos")

        If ljtk_archivos Is Nothing OrElse ljtk_archivos.ToString() = String.Empty Then
            Exit Sub
        End If

        Dim ldtt_archivos As New DataTable("Archivos")
        ldtt_archivos.Columns.Add("archivo", GetType(String))

        For Each ljobj_archivo As JObject In JArray.Parse(ljtk_archivos.ToString())
            Dim ljtk_base64 As JToken = ljobj_archivo.Item("base64")
            If ljtk_base64 Is Nothing OrElse ljtk_base64.ToString() = String.Empty Then
                Continue For
            End If

            Dim fila As DataRow = ldtt_archivos.NewRow
            ' Every attachment is given the image/png MIME type whatever its content, so
            ' "iVBOR..." becomes "data:image/png;base64,iVBOR...".
            fila.Item("archivo") = "data:" + String.Format("{0};{1},{2}", "image/png", "base64", ljtk_base64.ToString())
            ldtt_archivos.Rows.Add(fila)
        Next

        rpt_adjuntos.DataSource = ldtt_archivos
        rpt_adjuntos.DataBind()
    End Sub

#End Region

#Region "Repeaters"

    ''' <summary>
    ''' Runs once per checklist list. The nested rpt_checklist is bound to that list's rows of
    ''' a_dtt_atributos, taking the list id from the lbl_idLista label inside the item.
    ''' </summary>
    Protected Sub rpt_lista_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rpt_lista.ItemDataBound

        Dim lrpt_checklist As Repeater = DirectCast(e.Item.FindControl("rpt_checklist"), Repeater)


        Dim lbl_idLista As Label = DirectCast(e.Item.FindControl("lbl_idLista"), Label)

        lrpt_checklist.DataSource = f_dtt_datos(lbl_idLista.Text, "id_lista", a_dtt_atributos)
        ' The handler is attached before DataBind so that each attribute item can fill its own
        ' nested options repeater.
        AddHandler lrpt_checklist.ItemDataBound, AddressOf rpt_opciones_ItemDataBound
        lrpt_checklist.DataBind()
    End Sub
    'Metodo que traer las opciones utilizando el ViewState
    Public Sub rpt_opciones_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs)
        ' Runs once per attribute. The options repeater is bound only when options come back, so
        ' attributes without options render no option items.
        Dim rpt_opciones As Repeater = DirectCast(e.Item.FindControl("rpt_opciones"), Repeater)
        Dim lbl_idsOpciones As Label = DirectCast(e.Item.FindControl("lbl_idsOpciones"), Label)

        'Traer el datatable de las opciones dentro del Repeater Anidado
        Dim rdtt_opcionesAtributo As DataTable = f_dtt_opcionesAtributo(lbl_idsOpciones.Text)
        'Validar que el datatable no este vacio'
        If rdtt_opcionesAtributo.Rows.Count > 0 Then
            rpt_opciones.DataSource = rdtt_opcionesAtributo
            rpt_opciones.DataBind()
        End If
    End Sub
    'Funcion que trae todas las opciones del atributo
    Private Function f_dtt_opcionesAtributo(p_str_idsOpciones As String) As DataTable
        If p_str_idsOpciones IsNot Nothing AndAlso p_str_idsOpciones <> String.Empty Then
            Try
                'Extraer los Id's de las opciones y convertirlas a un arreglo de string
                Dim ld_arregloIdsOpciones As String() = JsonConvert.DeserializeObject(Of String())(p_str_idsOpciones)
                ' Each id passes through f_str_idNumerico, so ["2","5"] gives the filter "id in
                ' (2,5)".
                Dim ls_opciones As String = String.Join(",", Array.ConvertAll(Of String, String)(ld_arregloIdsOpciones, AddressOf f_str_idNumerico))

                If ld_arregloIdsOpciones.Length > 0 AndAlso Not String.IsNullOrEmpty(ls_opciones) Then
                    Return capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos(
                            "id in (" + ls_opciones + ")", "", "opcionAtributo opcion", samm_web.web.f_str_empresaActual())
                End If
            Catch ex As Exception
                'Si el arreglo no existe, crear un datatable alterno
            End Try
        End If

        Return New DataTable
    End Function

    Protected Sub rpt_tiposDocumento_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rpt_tiposDocumento.ItemDataBound

        Dim lrpt_repuestos As Repeater = DirectCast(e.Item.FindControl("rpt_repuestos"), Repeater)
        Dim lbl_idTipoDocumento As Label = DirectCast(e.Item.FindControl("lbl_idTipoDocumento"), Label)

        lrpt_repuestos.DataSource = f_dtt_datos(lbl_idTipoDocumento.Text, "id_tipoDocumento", a_dtt_repuestosPendientes)
        lrpt_repuestos.DataBind()
    End Sub

    Protected Sub rpt_bodegas_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rpt_bodegas.ItemDataBound

        Dim lrpt_repuestos As Repeater = DirectCast(e.Item.FindControl("rpt_repuestosEjecutados"), Repeater)
        Dim lbl_idBodega As Label = DirectCast(e.Item.FindControl("lbl_idBodega"), Label)

        lrpt_repuestos.DataSource = f_dtt_datos(lbl_idBodega.Text, "id_bodega", a_dtt_repuestosEjecutados)
        lrpt_repuestos.DataBind()
    End Sub

    ''' <summary>
    ''' Returns the rows of a shared table whose grouping column equals the given id, as a new table
    ''' named after that id. The label text the callers pass is converted to Integer at the call, so
    ''' a non-numeric label throws.
    ''' </summary>
    Private Function f_dtt_datos(p_int_id As Integer, p_str_campoPrincipal As String, p_dtt_tablaGlobal As DataTable) As DataTable
        Dim ldtv_global As DataView

        'Crear las filas usando un dataview '
        ldtv_global = New DataView(p_dtt_tablaGlobal, p_str_campoPrincipal + " = " + CStr(p_int_id), "", DataViewRowState.CurrentRows)
        Return ldtv_global.ToTable(p_int_id.ToString())
    End Function

#End Region

#Region "Metodos Cargar Informacion"

    ''' <summary>
    ''' Turns Base64 text into a UTF-8 string. Convert.FromBase64String throws a FormatException on
    ''' text that isn't valid Base64.
    ''' </summary>
    Private Function DecodeBase64ToString(valor As String) As String
        Dim bytes As Byte() = System.Convert.FromBase64String(valor)
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function

    Private Function Base64ToImage(base64string As String) As System.Drawing.Image
        Dim ms As New MemoryStream
        ' Spaces are treated as '+' before decoding, because '+' is a valid Base64 character that
        ' some text transports turn into a space.
        Dim bytes As Byte() = System.Convert.FromBase64String(base64string.Replace(" ", "+"))
        Return System.Drawing.Image.FromStream(New MemoryStream(bytes))
    End Function

    ''' <summary>Convierte el identificador a numero para armar los filtros de consulta</summary>
    Private Function f_str_idNumerico(p_str_id As String) As String
        ' CLng makes sure the text that goes into query filters is an integer, so "007" becomes
        ' "7". Text that isn't numeric, or is too large for a Long, throws instead of returning.
        Return CLng(p_str_id).ToString()
    End Function

#End Region

#End Region
End Class
End Namespace
