' Shows a grid of scheduled service blocks for one user within a date range, linking each block
' that has already started to a technical report page. On every load the single tab is rebuilt,
' which binds the grid; only the first request sets the user label and the search control. The
' filter button and the tab event both rebind through s_seleccionTab, which calls f_dtt_buscar.
' That function reads the user from the search control, falling back to the current user when that
' user is a technician. f_str_textoInfo separately builds a one-line summary of one service, with
' its parts chosen by a user preference.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.samm_controles
Imports System.Web.UI.WebControls
Namespace samm_componentes
    Public Class controles_tecnicos
        Inherits Componente

        Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable
        Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label
        Protected WithEvents bus_usuario As Global.website.samm_controles.controles_busquedaAvanzada
        Protected WithEvents lbl_fechaDesde As Global.System.Web.UI.WebControls.Label
        Protected WithEvents fec_fechaDesde As Global.website.samm_controles.controles_general_fechaAvanzada
        Protected WithEvents lbl_fechaHasta As Global.System.Web.UI.WebControls.Label
        Protected WithEvents fec_fechaHasta As Global.website.samm_controles.controles_general_fechaAvanzada
        Protected WithEvents bti_filtro As Global.controles.BotonImagen
        Protected WithEvents tbp As Global.website.samm_controles.controles_generales_tabs
        Protected WithEvents grd_link As Global.System.Web.UI.WebControls.GridView

#Region "Eventos"
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            s_inicializarcontroles()
        End Sub

        Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbp.Tab
            s_seleccionTab(CStr(CType(e, CommandEventArgs).CommandArgument))
        End Sub
#End Region

#Region "Programacion"

        ''' <summary>
        ''' Tabs are re-added on postbacks too, since a dynamically created LinkButton must exist
        ''' again on each request for its Tab command to be raised.
        ''' </summary>
        Public Sub s_inicializarcontroles()
            If IsPostBack = False Then
                Me.lbl_usuario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_usuario")
                Call s_enlazarFechas()
                Call s_enlazarBus()
            End If
            Call s_enlazarTabs()
        End Sub

        Public Sub s_enlazarFechas()
            If Not Me.lbl_fechaDesde Is Nothing Then
                Me.lbl_fechaDesde.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            End If


            If Not Me.lbl_fechaHasta Is Nothing Then
                Me.lbl_fechaHasta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            End If
        End Sub
        ''' <summary>
        ''' The technician branch hides the search so only the user's own services show. The
        ''' coordinator branch runs second, so if a post has both flags the search stays visible.
        ''' With neither flag, visibility is left as the markup sets it.
        ''' </summary>
        Public Sub s_enlazarBus()
            Me.bus_usuario.a_str_tabla = "seg_usuario"
            Dim l_usuario As New seg_usuario(f_int_usuarioActual(), f_int_usuarioActual())

            Dim l_cargo As New seg_cargo(l_usuario.a_int_id_cargo, f_int_usuarioActual())

            If l_cargo.a_bol_esTecnico Then
                Me.bus_usuario.Visible = False
                Me.lbl_usuario.Visible = False
                Me.bti_filtro.Visible = True
            End If


            If l_cargo.a_bol_esCoordinador Then
                ' Limits the search to the coordinator's group plus the coordinator; for group 4
                ' and user 12 the filter is "id_grupo=4 or id_usuario=12".
                Me.bus_usuario.a_str_filtroTemporal = "id_grupo=" & l_usuario.a_int_id_grupo & " or id_usuario=" & l_usuario.a_int_id
                Me.bus_usuario.Visible = True
                Me.lbl_usuario.Visible = True
                Me.bti_filtro.Visible = True
            End If

            Me.bus_usuario.s_enlazar()
        End Sub

        Public Sub s_enlazarTabs()
            Dim l_lnk_vencida As New LinkButton
            l_lnk_vencida.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_programacion")
            ' The ID is "lnk_vencida|1"; dropping its first four characters gives "vencida|1", the
            ' same text as CommandArgument, so both assignments to a_str_tabActivo agree.
            l_lnk_vencida.ID = "lnk_vencida|" & 1
            l_lnk_vencida.CssClass = "lnk_tab"
            l_lnk_vencida.CommandName = ("Tab")
            l_lnk_vencida.CommandArgument = ("vencida|" & 1)
            l_lnk_vencida.CausesValidation = False
            Me.tbp.s_crearControlTab(l_lnk_vencida)
            Me.tbp.a_str_tabActivo = l_lnk_vencida.ID.Substring(4, l_lnk_vencida.ID.Length - 4)
            s_seleccionTab(l_lnk_vencida.CommandArgument)
        End Sub

        ''' <summary>
        ''' Rebinds the grid under the active tab, so it picks up the current search and date
        ''' values.
        ''' </summary>
        Protected Sub bti_filtro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
            s_seleccionTab(Me.tbp.a_str_tabActivo)
        End Sub

        Public Sub s_seleccionTab(ByVal p_str As String)
            Me.tbp.a_str_tabActivo = p_str
            ' The tab value is only stored; the search is always run with an empty tab filter, so
            ' every tab gets the same rows.
            Me.grd_link.DataSource = f_dtt_buscar("")
            Me.grd_link.DataBind()

            Me.grd_link.CellPadding = 5
        End Sub



        ''' <summary>
        ''' Only "texto", "desde_fh" and "link" are filled from the bandeja query; "cantidad" stays
        ''' empty.
        ''' </summary>
        Public Function f_dtt_buscar(ByVal p_str_filtroTab As String) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("link")
            l_dtt.Columns.Add("texto")
            l_dtt.Columns.Add("cantidad")
            l_dtt.Columns.Add("desde_fh")

            ' Stays -1 when nothing is picked in the search and the current user's post is not
            ' technical.
            Dim l_int_idPadre As Integer = -1


            ' A picked user always takes precedence over the current user, even for a technician.
            If bus_usuario.ValorSeleccionado > 0 Then
                l_int_idPadre = bus_usuario.ValorSeleccionado
            Else
                Dim l_usuario As seg_usuario = New seg_usuario(f_int_usuarioActual(), f_int_usuarioActual())
                Dim l_cargo As seg_cargo = New seg_cargo(l_usuario.a_int_id_cargo, f_int_usuarioActual())
                If l_cargo.a_bol_esTecnico Then

                    l_int_idPadre = l_usuario.a_int_id
                End If
            End If

            Dim l_enu_preferencia As enu_preferencias = enu_preferencias.porDefectoAbrir_Documento_en
            Dim l_str_filtro As String = f_str_leerPreferencia(l_enu_preferencia.ToString())
            Dim s_reporteTecnico As String = f_str_redirectTechnicalReport("prog={0}&idot={1}")

            Dim l_dat_fechaDesde As DateTime = f_dat_fechaSeleccionada(Me.fec_fechaDesde)
            Dim l_dat_fechaHasta As DateTime = f_dat_fechaSeleccionada(Me.fec_fechaHasta)

            Dim l_dtt_datos As DataTable = ort_programacion.f_dtt_bandejaServiciosBloqueHome(l_int_idPadre, f_str_empresaActual(), 0, l_dat_fechaDesde, l_dat_fechaHasta)

            For Each l_dtr As DataRow In l_dtt_datos.Rows
                Dim l_dtr_new As DataRow = l_dtt.NewRow
                l_dtr_new.Item("texto") = l_dtr.Item("resumen")
                l_dtr_new.Item("desde_fh") = CDate(l_dtr.Item("desde_fh"))
                ' Only blocks whose start is already past get a link; future rows keep "link"
                ' empty.
                If l_dtr_new.Item("desde_fh") < Now() Then
                    ' The redirect format wins when present, with id_programacion as {0} and id_ot
                    ' as {1}. Otherwise an empty or "0" preference chooses the internal report
                    ' page with the programacion id only. Any other value uses the interface page
                    ' with both ids.
                    If Not String.IsNullOrEmpty(s_reporteTecnico) Then
                        l_dtr_new.Item("link") = String.Format(s_reporteTecnico, l_dtr.Item("id_programacion"), l_dtr.Item("id_ot"))
                    ElseIf l_str_filtro = "" Or l_str_filtro = "0" Then
                        l_dtr_new.Item("link") = "~/forms/ort/ort_reporteTecnico.aspx?prog=" & l_dtr.Item("id_programacion")
                    Else
                        l_dtr_new.Item("link") = "~/interfaces/servicio/reporte.aspx?prog=" & l_dtr.Item("id_programacion") & "&idot=" & l_dtr.Item("id_ot")
                    End If
                End If
                l_dtt.Rows.Add(l_dtr_new)
            Next
            Return l_dtt
        End Function

        ''' <summary>
        ''' 1900-01-01 stands in when the control is absent or its text is empty, so an unset bound
        ''' is still passed as a date.
        ''' </summary>
        Private Function f_dat_fechaSeleccionada(ByVal p_fec As controles_general_fechaAvanzada) As DateTime
            If p_fec Is Nothing Then
                Return New DateTime(1900, 1, 1)
            End If
            If p_fec.Texto = "" Then
                Return New DateTime(1900, 1, 1)
            End If

            Return p_fec.FechaSeleccionada
        End Function


        ''' <summary>
        ''' Returns HTML-ready text: an optional date line ended by a break, then OT number, client,
        ''' branch and equipment separated by spaces.
        ''' </summary>
        Public Function f_str_textoInfo(ByVal p_int_idprogramacion As Integer, ByVal p_int_idot As Integer) As String
            Dim l_str_filtro As String = f_str_leerPreferencia(enu_preferencias.porDefectoMostrarServicioBloque.ToString())
            Dim l_str As String = ""

            Dim l_doc_documento_ot As New doc_documento_ot(p_int_idot, f_int_usuarioActual())
            Dim l_ort_programacion As New ort_programacion(p_int_idprogramacion, f_int_usuarioActual())


            ' End time is the start plus the summed duracion, in hours, of type-3 programaciones
            ' whose id or parent id equals the given id. A start of 08:00 with durations 1.5 and
            ' 0.5 gives 10:00. Rows(0) requires the query to return at least one row.
            Dim l_dat_hora As DateTime = l_ort_programacion.a_dat_desde_fh.AddHours(CDbl(ort_programacion.f_dttort_programaciones("id_tipoprogramacion=3 and (id=" & p_int_idprogramacion & " or [id_programacion]=" & p_int_idprogramacion & ") )" _
                                                                                                 & " group by (id ", "", " top 1 id ,( select  sum(pro.duracion) from ort_programacion pro where(pro.id=" & p_int_idprogramacion & "or pro.id_programacion=" & p_int_idprogramacion & ") and pro.id_tipoProgramacion =3) as 'duracion'", f_str_empresaActual()).Rows(0)("duracion")))

            ' Each part is included when the preference text contains that enum's integer value as
            ' a substring. An empty preference includes every part.
            If l_str_filtro.Contains(CStr(CInt(enu_filtrosServcio.fechaHora))) Or l_str_filtro = "" Then
                l_str += Format(l_ort_programacion.a_dat_desde_fh, "ddddd dd MMM")
                l_str += " [" & Format(l_ort_programacion.a_dat_desde_fh, "HH:mm") & "-" & Format(l_dat_hora, "HH:mm") & "]"
                l_str += "</br>"
            End If

            If l_str_filtro.Contains(CStr(CInt(enu_filtrosServcio.numeroOt))) Or l_str_filtro = "" Then
                l_str += l_doc_documento_ot.a_str_prefijo & "-" & l_doc_documento_ot.a_int_documento_numero & "  "
            End If

            If l_str_filtro.Contains(CStr(CInt(enu_filtrosServcio.cliente))) Or l_str_filtro = "" Then
                l_str += New ter_tercero(l_doc_documento_ot.a_int_id_tercero_cliente, f_int_usuarioActual()).a_str_tercero_nombreCorto & "  "
            End If

            If l_str_filtro.Contains(CStr(CInt(enu_filtrosServcio.sucursal))) Or l_str_filtro = "" Then
                l_str += New ter_sucursal(l_doc_documento_ot.a_int_id_sucursal, f_int_usuarioActual()).a_str_sucursal & "  "
            End If

            If l_str_filtro.Contains(CStr(CInt(enu_filtrosServcio.equipo))) Or l_str_filtro = "" Then
                ' Unlike the other lookups, the equipment is loaded with -1 rather than the
                ' current user id.
                l_str += New equ_equipo(l_doc_documento_ot.a_int_id_equipo, -1).a_str_equipo
            End If

            Return l_str
        End Function

#End Region

    End Class
End Namespace
