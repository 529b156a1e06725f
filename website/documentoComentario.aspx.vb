' Lists document follow-up comments and reminders in one grid, grouped into threads in which a
' reply's id_documentoComentario holds the id of its root comment. Page_Init picks the rows from
' one of three places: query-string reminder filters, a single comment id, or the search controls.
' Every path builds a "-1,id,..." list through f_str_datos and f_str_sacarDatos (or
' f_str_datosFinales) and binds the grid with an "id in (...)" filter through f_dtt_seguimientos.
' Grid commands then expand or collapse a thread, delete it, or post a quick reply. After a
' change, the grid is rebound from the filter kept in Session("filtro") and str_filtros, or from
' the search controls when that filter is empty.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports Microsoft.AspNet.FriendlyUrls.Resolvers
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class forms_doc_documentoComentario
    Inherits samm_web.FormularioASPX

    ''' <summary>
    ''' Holds the last URL-driven "id in (...)" filter in ViewState. After a delete or a quick
    ''' reply, RowCommand and f_int_respuestaRapida use it to rebuild the same list, and any new
    ''' replies are picked up by running it through f_str_datos again. An empty value means the
    ''' search controls drive the rebind.
    ''' </summary>
    Private Property str_filtros As String
        Get
            Return ViewState("str_filtros")
        End Get
        Set(str_valor As String)
            ViewState("str_filtros") = str_valor
        End Set
    End Property
    ''' <summary>
    ''' Id of the comment whose command was last handled, kept in ViewState across postbacks. An
    ''' unset entry converts to 0, which the quick-reply check treats as "nothing selected".
    ''' </summary>
    Private Property a_int_idSeleccionado() As Integer
        Get
            Return ViewState("a_int_idSeleccionado")
        End Get
        Set(p_int_valor As Integer)
            ViewState("a_int_idSeleccionado") = p_int_valor
        End Set
    End Property

    ''' <summary>
    ''' Chooses one of three loading paths on the first request only. Any of the reminder parameters
    ''' (id_usuarioOriginal, cerrada, fechaRecordar_fh, id_usuario) takes priority over a single
    ''' comment id. Without either, the page falls back to the search controls. Postbacks only keep
    ''' the search panel open, so the grid there is rebuilt by the event handlers.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        MyBase.popup = popInterno
        ' Each value is Nothing when its parameter is absent. The comparisons with "" below treat
        ' Nothing and the empty string alike.
        Dim str_idTercero As String = Request.QueryString("id_tercero")
        Dim str_usuarioOriginal As String = Request.QueryString("id_usuarioOriginal")
        Dim str_cerrada As String = Request.QueryString("cerrada")
        Dim str_fecha As String = Request.QueryString("fechaRecordar_fh")
        Dim str_idUsuarioRecordatiorio As String = Request.QueryString("id_usuario")
        Dim str_comentario As String = Request.QueryString("id")

        contenidoBusqueda.Visible = True
        If (Not IsPostBack) Then
            s_inicializarControles()
            lbl_tituloPagina.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "seguimientos")
            ' Plain Or evaluates all four tests. One non-empty reminder parameter is enough to
            ' send the request to the query-string filters, even when an id is also present.
            If (str_usuarioOriginal <> "" Or str_cerrada <> "" Or str_fecha <> "" Or str_idUsuarioRecordatiorio <> "") Then
                s_inicializarControlesGrillas(str_usuarioOriginal, str_cerrada, str_fecha, str_idUsuarioRecordatiorio)
            ElseIf (str_comentario <> "") Then
                ' A single-comment link shows open, unanswered and relevant comments, matching the
                ' defaults set by s_inicializarControles.
                rbl_cerradas.SelectedValue = 0
                rbl_conrespuesta.SelectedValue = 0
                rbl_relevante.SelectedValue = 1
                Dim Str_Datos As String = ""
                ' In VB a String compared with Nothing is also equal when empty. A missing or
                ' blank id_tercero therefore preselects the current user, and a given third party
                ' preselects that party instead.
                If str_idTercero = Nothing Then
                    bus_usuario.ValorSeleccionado = samm_web.web.f_int_usuarioActual()
                Else
                    bus_tercero.ValorSeleccionado = str_idTercero
                End If
                ' Maps the comment to the root ids of the reminder threads that
                ' f_dtt_recordatoriosXItems returns for it and the current user.
                Dim Datos As String = f_str_obtenerDatos(CInt(str_comentario))
                ' Selects the root comments in that list plus every comment whose parent is in it,
                ' so whole threads are loaded. For example, a list of "-1,12" yields comment 12
                ' and all replies to 12.
                Str_Datos = "1=1 and active = 1 and id in (" & Datos & ") or id_documentocomentario in (" & Datos & ") "
                ' The thread ids are passed through the data layer's recordatoriosXFiltro, and
                ' only the ids it returns go into the final "id in (...)" filter that is bound.
                Datos = f_str_datos(Str_Datos)
                Datos = f_str_datosFinales(Datos)
                Str_Datos = "1=1 and active = 1 and id in (" & Datos & ")"
                s_enlazarSeguimientosUrl(Str_Datos)
            Else
                If str_idTercero = Nothing Then
                    bus_usuario.ValorSeleccionado = samm_web.web.f_int_usuarioActual()
                Else
                    bus_tercero.ValorSeleccionado = str_idTercero
                End If
                s_inicializarControles()
                s_enlazarSeguimientos()
            End If
        Else
            ' On postback the search panel is forced to display, so it stays open after any grid
            ' command.
            contenidoBusqueda.Attributes.Add("style", "display:block")
        End If
        ' Copies the session filter into ViewState on every request. On the query-string path,
        ' s_inicializarControlesGrillas has just written Session("filtro"), so that filter becomes
        ' the one used for later rebinds.
        str_filtros = Session("filtro")
    End Sub

    ''' <summary>
    ''' Returns "-1" followed by one root id per returned row. Rows with parent 0 contribute their
    ''' own id, and rows with a positive parent contribute that parent. For example, rows (id 7,
    ''' parent 0) and (id 9, parent 7) give "-1,7,7", and duplicates are harmless inside an IN list.
    ''' </summary>
    Private Function f_str_obtenerDatos(ByVal p_int_id As Integer) As String
        Dim Str_datoFinal As String = ""
        Dim Str_filtro As String = " 1=1 "
        Dim dt As DataTable = samm_datos.doc_documentoComentario.f_dtt_recordatoriosXItems(p_int_id, Str_filtro, samm_web.web.f_int_usuarioActual())
        ' Starting at "-1" keeps the IN list non-empty, so "id in (-1)" is still valid when the
        ' query returns no rows.
        Str_datoFinal = "-1"
        For Each wrow As DataRow In dt.Rows
            If wrow("id_documentoComentario") = 0 Then
                Str_datoFinal = Str_datoFinal & "," & wrow("id")
            ElseIf wrow("id_documentoComentario") > 0 Then
                Str_datoFinal = Str_datoFinal & "," & wrow("id_documentoComentario")
            End If
        Next
        Return Str_datoFinal
    End Function

    ''' <summary>
    ''' Builds a reminder filter from the query string, binds the grid with it and stores the final
    ''' filter in Session("filtro"). The four cases are tried in order, so a reminder recipient
    ''' (id_usuario) wins over an original creator (id_usuarioOriginal). If no case matches, for
    ''' example when cerrada is not numerically zero, nothing is bound and the stored filter is "".
    ''' </summary>
    Private Sub s_inicializarControlesGrillas(p_str_usuarioOriginal As String, p_str_cerrada As String, p_str_fecha As String, p_str_usuario As String)
        Dim Str_filtro As String = ""
        Dim Str_Datos As String = ""
        lbl_relevante.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relevante")
        rbl_relevante.SelectedValue = 1
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        ' CDbl(...) = False holds only when cerrada parses to 0, because False compares as 0. Only
        ' requests for open reminders reach a filter.
        If p_str_usuario <> "" And CDbl(p_str_cerrada) = False And p_str_fecha <> "" Then
            rbl_cerradas.SelectedValue = 0
            rbl_conrespuesta.SelectedValue = 0
            fec_fechaInicial.FechaSeleccionada = p_str_fecha
            bus_usuario.ValorSeleccionado = p_str_usuario
            ' Reminders assigned to the user, still open and due before the given date and time,
            ' formatted by the data layer's f_str_fechaBD_hora.
            Str_filtro = "active = 1 and id_usuario = " & CInt(p_str_usuario) & " and cerrada = 0 and fechaRecordar_fh < " & samm_datos.Idae.f_str_fechaBD_hora(p_str_fecha) & ""
            Str_Datos = f_str_datos(Str_filtro)
            Str_Datos = f_str_datosFinales(Str_Datos)
            Str_filtro = "1=1 and active = 1 and id in (" & Str_Datos & ")"
            s_enlazarSeguimientosUrl(Str_filtro)
        ElseIf p_str_usuario <> "" And CDbl(p_str_cerrada) = False And p_str_fecha = "" Then
            rbl_cerradas.SelectedValue = 0
            rbl_conrespuesta.SelectedValue = 0
            bus_usuario.ValorSeleccionado = p_str_usuario
            ' Without a date, every open reminder assigned to that user is listed, whatever its
            ' due time.
            Str_filtro = "active = 1 and id_usuario = " & CInt(p_str_usuario) & " and cerrada = 0"
            Str_Datos = f_str_datos(Str_filtro)
            Str_Datos = f_str_datosFinales(Str_Datos)
            Str_filtro = "1=1 and active = 1 and id in (" & Str_Datos & ")"
            s_enlazarSeguimientosUrl(Str_filtro)
        ElseIf p_str_usuarioOriginal <> "" And CDbl(p_str_cerrada) = False And p_str_fecha <> "" Then
            rbl_cerradas.SelectedValue = 0
            rbl_conrespuesta.SelectedValue = 0
            BusquedaAvanzada1.ValorSeleccionado = p_str_usuarioOriginal
            ' Reminders the user originally created but handed to someone else. The filter
            ' excludes rows reassigned to the creator and rows with no recipient (id_usuario 0),
            ' and keeps only those due before the date.
            Str_filtro = "active = 1 and id_usuarioOriginal = " & CInt(p_str_usuarioOriginal) & " and cerrada = 0 and id_usuario <> " & CInt(p_str_usuarioOriginal) & " and id_usuario > 0 and fechaRecordar_fh < " & samm_datos.Idae.f_str_fechaBD_hora(p_str_fecha) & ""
            Str_Datos = f_str_datos(Str_filtro)
            Str_Datos = f_str_datosFinales(Str_Datos)
            Str_filtro = "1=1 and active = 1 and id in (" & Str_Datos & ")"
            s_enlazarSeguimientosUrl(Str_filtro)
        ElseIf p_str_usuarioOriginal <> "" And CDbl(p_str_cerrada) = False And p_str_fecha = "" Then
            rbl_cerradas.SelectedValue = 0
            rbl_conrespuesta.SelectedValue = 0
            BusquedaAvanzada1.ValorSeleccionado = p_str_usuarioOriginal
            ' Without a date, this is the same creator-side filter with no due-time limit.
            Str_filtro = "active = 1 and id_usuarioOriginal = " & CInt(p_str_usuarioOriginal) & " and cerrada = 0 and id_usuario <> " & CInt(p_str_usuarioOriginal) & " and id_usuario > 0"
            Str_Datos = f_str_datos(Str_filtro)
            Str_Datos = f_str_datosFinales(Str_Datos)
            Str_filtro = "1=1 and active = 1 and id in (" & Str_Datos & ")"
            s_enlazarSeguimientosUrl(Str_filtro)
        End If
        ' Stores the last "id in (...)" filter, or "" when no case matched. Page_Init then copies
        ' it into str_filtros.
        Session("filtro") = Str_filtro
    End Sub

    ''' <summary>
    ''' Sends the comma list from f_str_datos to recordatoriosXFiltro and keeps only the id column
    ''' of the result, again prefixed with "-1".
    ''' </summary>
    Private Function f_str_datosFinales(ByVal p_str_datos As String) As String
        Dim dtt_datos As DataTable
        dtt_datos = samm_datos.doc_documentoComentario.f_dtt_recordatoriosXFiltro(p_str_datos)
        Return f_str_sacarDatos(dtt_datos)
    End Function

    ''' <summary>
    ''' Sets the default search state: open (0), unanswered (0), relevant (1), and the four-month
    ''' calendar in single-day mode on today. f_str_filtro reads these values when no other filter
    ''' applies.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        lbl_CantidadTotalC.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ComentarioTotalesGrilla")
        lbl_CantidadTotalC3.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ComentariosPrincipalesGrilla")
        rbl_cerradas.SelectedValue = 0
        rbl_conrespuesta.SelectedValue = 0
        rbl_relevante.SelectedValue = 1
        Calendario4meses1.a_bln_seleccionarSemana = False
        Calendario4meses1.a_dat_fechaSeleccionada = Today
        lbl_relevante.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relevante")
    End Sub

    ''' <summary>
    ''' Binds the grid from the search controls. It then expands the thread of the last row in the
    ''' table's stored order, which the DefaultView sort set in f_dtt_seguimientos does not change.
    ''' </summary>
    Private Sub s_enlazarSeguimientos()
        Dim dtt_datosMiniatura As DataTable = f_dtt_seguimientos(f_str_filtro()) 'buscar todas las actividades que cumplen con las condiciones de visualización
        grd_seguimientos.DataSource = dtt_datosMiniatura
        grd_seguimientos.DataBind()
        grd_seguimientos.DataBind()
        ' On an empty result nothing is expanded, which also avoids indexing row -1.
        If dtt_datosMiniatura.Rows.Count > 0 Then
            Dim Datos As String = f_str_mostrarDatos(dtt_datosMiniatura.Rows(dtt_datosMiniatura.Rows.Count - 1).Item("id"))
        End If
    End Sub

    ''' <summary>
    ''' Same binding as s_enlazarSeguimientos, but the filter is supplied by the caller. Page_Init,
    ''' s_inicializarControlesGrillas and the rebinds after a delete or a quick reply use it.
    ''' </summary>
    Private Sub s_enlazarSeguimientosUrl(ByVal p_str_filtro As String)
        Dim dtt_datosMiniatura As DataTable = f_dtt_seguimientos(p_str_filtro) 'buscar todas las actividades que cumplen con las condiciones de visualización
        grd_seguimientos.DataSource = dtt_datosMiniatura
        grd_seguimientos.DataBind()
        grd_seguimientos.DataBind()
        If dtt_datosMiniatura.Rows.Count > 0 Then
            Dim Datos As String = f_str_mostrarDatos(dtt_datosMiniatura.Rows(dtt_datosMiniatura.Rows.Count - 1).Item("id"))
        End If
    End Sub

    ''' <summary>
    ''' Restricts the subtype search to the chosen document type and reloads its options. An
    ''' unselected type yields "id_tipoDocumento=0".
    ''' </summary>
    Protected Sub bus_tipodocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_tipodocumento.seleccionar
        bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & bus_tipodocumento.ValorSeleccionado
        bus_subtipoDocumento.s_enlazar()
    End Sub

    ''' <summary>
    ''' Loads the thread rows for the current user and fills each row's "detalle" column with its
    ''' comment cut by f_str_textoDesdeArchivoRecurso's sibling f_str_textoLargoCompleto to 80,
    ''' wrapped in a paragraph. It also writes the two counters: the row count and the first row's
    ''' cantidadComentarios. An empty table leaves the loop and sort unapplied and shows ": 0 -" and
    ''' ": 0".
    ''' </summary>
    Private Function f_dtt_seguimientos(ByVal p_str_filtro As String) As DataTable
        Dim dtt_datosMiniatura As DataTable = samm_datos.doc_documentoComentario.f_dtt_recordatoriosXtabla(p_str_filtro, samm_web.web.f_int_usuarioActual())
        Dim Int_mayorComentario As Integer = 0 'Cantidad mayor de comentarios
        Dim Int_cantidadComenta As Integer = 0
        If dtt_datosMiniatura.Rows.Count > 0 Then
            Dim Int_tamanoComentario As Integer = 80
            Int_cantidadComenta = dtt_datosMiniatura.Rows.Count
            ' The largest-comment counter is taken from row 0 only, so it depends on the order in
            ' which the data layer returns rows.
            Int_mayorComentario = dtt_datosMiniatura.Rows(0)("cantidadComentarios")
            Int_cantidadComenta -= 1
            ' The bound runs to Count - 1 after the decrement, so each row is visited once. Five
            ' rows give indexes 0 through 4.
            For Int_Tamano As Integer = 0 To Int_cantidadComenta
                dtt_datosMiniatura.Rows(Int_Tamano)("detalle") = " <p>" + samm_logica.Miscelanea.f_str_textoLargoCompleto(dtt_datosMiniatura.Rows(Int_Tamano)("comentario"), Int_tamanoComentario) + "</p>"
            Next
            ' The grid binds to DefaultView, so this sort controls the display: highest
            ' id_documentoOrden first, and within equal values a root (parent 0) before its
            ' replies.
            dtt_datosMiniatura.DefaultView.Sort = "id_documentoOrden desc, id_documentoComentario asc"
        End If
        lbl_CantidadTotalC2.Text = ": " & dtt_datosMiniatura.Rows.Count & " -"
        lbl_CantidadTotalC4.Text = ": " & Int_mayorComentario
        Return (dtt_datosMiniatura)

    End Function
    ''' <summary>
    ''' Turns a calendar pick into a range and rebinds. In week mode a pick of day D gives D to D+7.
    ''' Otherwise it gives D to D+1, and f_str_filtro applies the range to fechaRecordar_fh.
    ''' </summary>
    Protected Sub Calendario4meses1_seleccionarFecha(sender As Object, e As EventArgs) Handles Calendario4meses1.seleccionarFecha
        If Calendario4meses1.a_bln_seleccionarSemana Then
            fec_fechaInicial.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
            fec_fechaFinal.FechaSeleccionada = fec_fechaInicial.FechaSeleccionada.AddDays(7)
        Else
            fec_fechaInicial.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
            fec_fechaFinal.FechaSeleccionada = fec_fechaInicial.FechaSeleccionada.AddDays(1)
        End If
        s_enlazarSeguimientos()
    End Sub

    ''' <summary>
    ''' Builds the filter from the search controls, then expands it to whole threads in the same way
    ''' as the query-string path. Each control adds a condition only when it holds a positive id, a
    ''' non-empty text or a date after 1900.
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim str_id_tercero = Request.QueryString("id_tercero")
        Dim str_filtro As String = "active = 1 "
        Dim Str_Datos As String = ""
        ' When no user is picked the filter has no recipient condition, so reminders for all users
        ' remain.
        If bus_usuario.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and id_usuario = " & bus_usuario.ValorSeleccionado
        End If
        ' The three radio lists add a condition only for the values 0 and 1. Any other selected
        ' value leaves that column unfiltered.
        If CDbl(rbl_cerradas.SelectedValue) = 0 Then
            str_filtro = str_filtro & " and cerrada = 0"
        ElseIf CDbl(rbl_cerradas.SelectedValue) = 1 Then
            str_filtro = str_filtro & " and cerrada = 1"
        End If
        If CDbl(rbl_relevante.SelectedValue) = 1 Then
            str_filtro = str_filtro & " and relevante = 1"
        ElseIf CDbl(rbl_relevante.SelectedValue) = 0 Then
            str_filtro = str_filtro & " and relevante = 0"
        End If
        If CDbl(rbl_conrespuesta.SelectedValue) = 0 Then
            str_filtro = str_filtro & " and finalizado = 0"
        ElseIf CDbl(rbl_conrespuesta.SelectedValue) = 1 Then
            str_filtro = str_filtro & " and finalizado = 1"
        End If
        ' A document type is matched through a subquery from document to subtype to type, because
        ' the rows carry only the document id for this link.
        If bus_tipodocumento.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "  and id_documento in (select id from doc_documento where id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & bus_tipodocumento.ValorSeleccionado & " )) "
        End If
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and doc_documento_id_subtipodocumento=" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and doc_documento_id_tercero_cliente=" & bus_tercero.ValorSeleccionado
        End If
        If bus_estadoTipoDocumento.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and doc_documento_id_estadoTipoDocumento=" & bus_estadoTipoDocumento.ValorSeleccionado
        End If
        If BusquedaAvanzada1.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and id_usuarioOriginal=" & BusquedaAvanzada1.ValorSeleccionado
        End If
        ' Val reads the leading number of the text, so "12abc" filters from 12 and text with no
        ' leading digits filters from 0.
        If txt_documento_numero.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_documento_numero] >= " & Val(txt_documento_numero.Text)
        End If
        If txt_documento_numero_bus.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_documento_numero] <= " & Val(txt_documento_numero_bus.Text)
        End If
        ' With no third party in the URL and no reminder or creation start date, the list defaults
        ' to the current month. The start-date control is set to the first of the month, so the
        ' date checks below include that bound too.
        If str_id_tercero = Nothing Then
            If fec_fechaInicial.FechaSeleccionada = Nothing And fec_creacionIni.FechaSeleccionada = Nothing Then 'Si la fecha es nada asume que viene el menú
                ' Format gives "yyyy/MM" of now, and "/01 00:00:00" is appended, which is midnight
                ' on day 1 of the current month.
                str_filtro = str_filtro & " and fechaRecordar_fh>= " & "'" & Format(Now, "yyyy/MM") & "/01 00:00:00'" 'filtra mes
                Dim Fecha As Date = New Date(Now.Year, Now.Month, 1)
                fec_fechaInicial.FechaSeleccionada = Fecha
            End If
        Else
            ' A third-party link clears the reminder start date, so that party's reminders are not
            ' limited by the monthly default.
            fec_fechaInicial.FechaSeleccionada = Nothing
        End If
        ' An unset date control holds the minimum Date value, so comparing with 1/1/1900 separates
        ' picked dates from empty ones.
        If fec_fechaInicial.FechaSeleccionada > #1/1/1900# Then
            str_filtro = str_filtro & " and fechaRecordar_fh>=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaInicial.FechaSeleccionada)
        End If
        If fec_fechaFinal.FechaSeleccionada > #1/1/1900# Then
            str_filtro = str_filtro & " and fechaRecordar_fh<=" & samm_datos.Idae.f_str_fechaBD_hora(fec_fechaFinal.FechaSeleccionada)
        End If
        If fec_creacionIni.FechaSeleccionada > #1/1/1900# Then
            str_filtro = str_filtro & " and fechaCreacion>=" & samm_datos.Idae.f_str_fechaBD_hora(fec_creacionIni.FechaSeleccionada)
        End If
        If fec_creacionFin.FechaSeleccionada > #1/1/1900# Then
            str_filtro = str_filtro & " and fechaCreacion<=" & samm_datos.Idae.f_str_fechaBD_hora(fec_creacionFin.FechaSeleccionada)
        End If
        ' Expands matching comments to include their roots, keeps the ids recordatoriosXFiltro
        ' returns, and wraps them in the final filter. The grid therefore shows whole threads, not
        ' single matches.
        Str_Datos = f_str_datos(str_filtro)
        Dim dttdoc_documentocomentarios As DataTable = samm_datos.doc_documentoComentario.f_dtt_recordatoriosXFiltro(Str_Datos)
        Str_Datos = f_str_sacarDatos(dttdoc_documentocomentarios)
        str_filtro = "1=1 and id in (" & Str_Datos & ") and active = 1  "
        Return str_filtro
    End Function


    ''' <summary>
    ''' Returns "-1" followed by each matching comment id and, when positive, its parent id. For
    ''' example, rows (12, 0) and (15, 12) give "-1,12,15,12". Filtering is done by the data layer
    ''' for the current company.
    ''' </summary>
    Private Function f_str_datos(ByVal p_str_filtro As String) As String
        Dim Str_datoFinal As String = ""
        Dim dttdoc_documentocomentarios As DataTable = samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios(p_str_filtro, "", "distinct id, id_documentoComentario as id_comentario", samm_web.web.f_str_empresaActual)
        Dim wrow As DataRow
        Str_datoFinal = "-1"
        For Each wrow In dttdoc_documentocomentarios.Rows
            Str_datoFinal = Str_datoFinal & "," & wrow("id")
            If wrow("id_comentario") > 0 Then
                Str_datoFinal = Str_datoFinal & "," & wrow("id_comentario")
            End If
        Next wrow
        Return Str_datoFinal
    End Function

    ''' <summary>
    ''' Joins the id column of any table after a leading "-1". An empty table gives "-1", which
    ''' keeps a later IN clause valid.
    ''' </summary>
    Private Function f_str_sacarDatos(ByVal p_dtt_datos As DataTable) As String
        Dim Str_datoFinal As String = ""
        Dim wrowFinal As DataRow
        Str_datoFinal = "-1"
        For Each wrowFinal In p_dtt_datos.Rows
            Str_datoFinal = Str_datoFinal & "," & wrowFinal("id")
        Next wrowFinal
        Return Str_datoFinal
    End Function

    ''' <summary>
    ''' Rebinds from the search controls. It then clears the stored URL filter, so later deletes and
    ''' quick replies rebind from the controls as well.
    ''' </summary>
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_enlazarSeguimientos()
        Session("filtro") = ""
        str_filtros = Session("filtro")
    End Sub


    ''' <summary>
    ''' After each bind, hides every row whose lbl_idDocumentoComentarioV value is not zero. Those
    ''' rows reappear only when f_str_mostrarDatos expands their thread.
    ''' </summary>
    Protected Sub grd_seguimientos_DataBound(sender As Object, e As EventArgs) Handles grd_seguimientos.DataBound
        Dim linea As GridViewRow
        For Each linea In grd_seguimientos.Rows
            If CDbl(CType(linea.FindControl("lbl_idDocumentoComentarioV"), Label).Text) <> 0 Then
                linea.Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles the row buttons. Expand and collapse change only row visibility. The history icon
    ''' opens a popup. A quick reply saves a new comment and rebinds. A delete deactivates the
    ''' comment and its replies, then rebinds from the stored filter or the search controls.
    ''' </summary>
    Protected Sub grd_seguimientos_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_seguimientos.RowCommand
        If e.CommandName = "menosComentario" Then
            Dim id As Integer = CInt(e.CommandArgument)
            a_int_idSeleccionado = id
            ' The clicked expand or collapse button is hidden here. f_str_mostrarDatos and
            ' f_str_ocultarDatos then show the opposite button on the rows they touch.
            CType(e.CommandSource, ImageButton).Visible = False
            Dim resultado As String = f_str_ocultarDatos(a_int_idSeleccionado)

        End If
        If e.CommandName = "masComentario" Then
            Dim id As Integer = CInt(e.CommandArgument)
            a_int_idSeleccionado = id
            CType(e.CommandSource, ImageButton).Visible = False
            Dim resultado As String = f_str_mostrarDatos(a_int_idSeleccionado)
        End If
        If e.CommandName = "respuestaRapida" Then
            Dim id As Integer = CInt(e.CommandArgument)
            a_int_idSeleccionado = id
        End If
        ' For any command other than paging or selection, the source is treated as an ImageButton,
        ' and only the history icon's image URL opens the history popup.
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
            If (CType(e.CommandSource, ImageButton).ImageUrl = "../../images/iconos/historico.png") Then
                ' A zero argument passes the command name twice, so the popup parameter always has
                ' the "name|value" shape.
                If (e.CommandArgument = 0) Then
                    s_verhistorico(e.CommandName + "|" + e.CommandName)
                Else
                    s_verhistorico(e.CommandName & "|" & e.CommandArgument)
                End If
            End If
        End If
        ' The id was set by the respuestaRapida branch above, so a zero or negative argument skips
        ' saving.
        If e.CommandName = "respuestaRapida" AndAlso a_int_idSeleccionado > 0 Then
            f_int_respuestaRapida(a_int_idSeleccionado)

        End If
        ' f_str_eliminar returns "" on success or on refusal, and the error text otherwise. Only a
        ' non-empty text is shown, encoded for a JavaScript string.
        If e.CommandName = "eliminarComentario" Then
            Dim resultado As String = f_str_eliminar(e.CommandArgument)
            If resultado <> "" Then
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "eliminarComentario", "alert('" & System.Web.HttpUtility.JavaScriptStringEncode(resultado) & "');", True)
            End If
            ' The stored filter is an "id in (...)" list. Running it through f_str_datos again
            ' adds any thread roots before rebinding, and the refreshed filter replaces the stored
            ' one.
            If str_filtros <> "" Then
                Dim Str_Datos As String = ""
                Str_Datos = f_str_datos(str_filtros)
                Str_Datos = f_str_datosFinales(Str_Datos)
                str_filtros = "1=1 and active = 1 and id in (" & Str_Datos & ")"
                s_enlazarSeguimientosUrl(str_filtros)
            Else
                s_enlazarSeguimientos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Configures the shared popup owned by the base page with a control path, a title and a
    ''' parameter, then shows it. It relies on the page being a FormularioASPX, which this class is.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        Dim Formulario As samm_web.FormularioASPX
        Formulario = Page
        Formulario.popup.a_str_titulo = p_str_titulo
        Formulario.popup.a_str_control = p_str_control
        Formulario.popup.a_str_parametro = p_str_parametro
        Formulario.popup.a_bol_mostrarSAMM = True
        Formulario.popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' When the popup is accepted, the grid is rebound from the search controls, so changes made in
    ''' the popup show up.
    ''' </summary>
    Protected Sub popInterno_aceptar(sender As Object, e As EventArgs) Handles popInterno.aceptar
        s_enlazarSeguimientos()
    End Sub

    ''' <summary>
    ''' Column headers written as "resourceFile,key" are replaced by the text from that resource
    ''' file when the first data row binds. Once translated, a header without a comma is left
    ''' unchanged on later rows.
    ''' </summary>
    Protected Sub grd_seguimientos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_seguimientos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            For Each CurCol As DataControlField In grd_seguimientos.Columns
                If CurCol.HeaderText.Contains(",") Then
                    CurCol.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso(CurCol.HeaderText.Split(",")(0), CurCol.HeaderText.Split(",")(1))
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Collapses a thread. Detail rows of the selected comment and rows whose
    ''' lbl_idDocumentoComentarios equals it are hidden. Every row of that thread shows the expand
    ''' button and loses its content, action icons, attachments, quick-reply box and finalize
    ''' checkbox. The return value is always "".
    ''' </summary>
    Private Function f_str_ocultarDatos(ByVal p_int_seleccionado As Integer) As String
        Dim Principal As String = ""
        Dim linea As GridViewRow
        For Each linea In grd_seguimientos.Rows
            ' And binds tighter than Or here. A row is hidden when it is a detail row of the
            ' selected id, or when its parent label equals the selected id, whatever its detail
            ' value.
            If ((CDbl(CType(linea.FindControl("lbl_idDocumentoComentarioV"), Label).Text) <> 0) And CDbl(CType(linea.FindControl("lbl_id"), Label).Text) = p_int_seleccionado) Or CDbl(CType(linea.FindControl("lbl_idDocumentoComentarios"), Label).Text) = p_int_seleccionado Then
                linea.Visible = False
            End If
            If CDbl(CType(linea.FindControl("lbl_id"), Label).Text) = p_int_seleccionado Or CDbl(CType(linea.FindControl("lbl_idDocumentoComentarios"), Label).Text) = p_int_seleccionado Then
                CType(linea.FindControl("bti_mas"), ImageButton).Visible = True
                CType(linea.FindControl("div_contenidoGeneral"), HtmlControls.HtmlGenericControl).Visible = False
                CType(linea.FindControl("imb_Responder"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleContacto"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioNoVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioOtroVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioDifVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detallehistoricos"), ImageButton).Visible = False
                CType(linea.FindControl("lbl_detalle"), Label).Visible = False
                CType(linea.FindControl("bti_eliminar"), ImageButton).Visible = False
                CType(linea.FindControl("imb_editar"), ImageButton).Visible = False
                CType(linea.FindControl("adjuntos"), samm_controles.adjunto).Visible = False
                CType(linea.FindControl("txt_rapido"), TextBox).Visible = False
                CType(linea.FindControl("imb_respuestaRapida"), ImageButton).Visible = False
                CType(linea.FindControl("imb_detalleComentarioRespondido"), ImageButton).Visible = False
                ' The finalize label text is reloaded and the checkbox unchecked, so a later
                ' expand starts with no pending finalize choice.
                Dim chb_finalizar As Label = CType(linea.FindControl("lbl_chbFinalizar"), Label)
                chb_finalizar.Visible = False
                chb_finalizar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "finalizaComen")
                Dim chb_cerrrar As CheckBox = CType(linea.FindControl("chb_finalizar"), CheckBox)
                chb_cerrrar.Visible = False
                chb_cerrrar.Checked = False
            End If
        Next
        Return Principal
    End Function
    ''' <summary>
    ''' Expands the selected thread and builds each row's detail: contact tooltip, reminder-status
    ''' icon, history, reply, edit, delete, attachments, quick reply and finalize controls. Content
    ''' divs of all other rows are hidden, so only one thread is open at a time. The return value is
    ''' always "".
    ''' </summary>
    Private Function f_str_mostrarDatos(ByVal p_int_seleccionado As Integer) As String
        Dim Principal As String = ""
        Dim Resultado As Boolean
        Dim nombre As String
        Dim descripcion As String
        ' Computed once per call. It is True when the thread has an open reminder for someone
        ' other than the current user, and then the finalize checkbox is not offered.
        Resultado = f_bol_verificarExistenciaRecordatorios(p_int_seleccionado)
        Dim linea As GridViewRow
        Dim divContenido As HtmlControls.HtmlGenericControl
        For Each linea In grd_seguimientos.Rows
            divContenido = CType(linea.FindControl("div_contenidoGeneral"), HtmlControls.HtmlGenericControl)
            divContenido.Visible = False
            ' A row belongs to the thread when its own id is the selected id or its parent label
            ' equals the selected id.
            If CDbl(CType(linea.FindControl("lbl_id"), Label).Text) = p_int_seleccionado Or CDbl(CType(linea.FindControl("lbl_idDocumentoComentarios"), Label).Text) = p_int_seleccionado Then
                linea.Visible = True
                CType(linea.FindControl("bti_mas"), ImageButton).Visible = False
                CType(linea.FindControl("bti_menos"), ImageButton).Visible = True
                ' Full detail is built only for rows with a positive lbl_idDocumentoComentarioV.
                ' Other rows of the thread lose edit, delete and content.
                If CDbl(CType(linea.FindControl("lbl_idDocumentoComentarioV"), Label).Text) > 0 Then
                    divContenido.Visible = True
                    nombre = ""
                    descripcion = ""
                    Dim obj_usuario As seg_usuario
                    Dim Int_id As Integer = CInt(CType(linea.FindControl("lbl_id"), Label).Text)
                    ' Both this object and docC are loaded from the row's lbl_id. This one passes
                    ' -1 as the second argument, and its document supplies the document type used
                    ' in the permission keys.
                    Dim DocC_Padre As New doc_documentoComentario(Int_id, -1)
                    Dim obj_documento As doc_documento = New doc_documento(DocC_Padre.a_int_id_documento, -1)
                    Dim samm_seguridad As New samm_logica.Seguridad
                    Dim docC As New doc_documentoComentario(CInt(CType(linea.FindControl("lbl_id"), Label).Text), samm_web.web.f_int_usuarioActual())
                    Dim obj_contacto As ter_contacto
                    ' Contact details are HTML-encoded for the tooltip. The whole text is then
                    ' JavaScript-string-encoded, because it is placed inside a quoted argument of
                    ' the onmouseover script.
                    If (docC.a_int_id_contacto > 0) Then
                        obj_contacto = New ter_contacto(docC.a_int_id_contacto, -1)
                        descripcion = "<br><b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_contacto_documento_contacto") + ": </b>" + System.Web.HttpUtility.HtmlEncode(obj_contacto.a_str_contacto)
                        If (obj_contacto.a_str_telefono <> "") Then
                            descripcion += "   </br><br><b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_telefono") + ": </b>" + System.Web.HttpUtility.HtmlEncode(obj_contacto.a_str_telefono)
                        End If
                        If (obj_contacto.a_str_Email <> "") Then
                            descripcion += "   </br><br><b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_email") + ": </b>" + System.Web.HttpUtility.HtmlEncode(obj_contacto.a_str_Email)
                        End If
                        If (obj_contacto.a_str_Direccion <> "") Then
                            descripcion += "   </br><br><b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_direccion") + ": </b>" + System.Web.HttpUtility.HtmlEncode(obj_contacto.a_str_Direccion)
                        End If
                        If (obj_contacto.a_str_cargo <> "") Then
                            descripcion += "   </br><br><b>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_cargo") + ": </b>" + System.Web.HttpUtility.HtmlEncode(obj_contacto.a_str_cargo)
                        End If
                        Dim imb_contacto As ImageButton = CType(linea.FindControl("imb_detalleContacto"), ImageButton)
                        ' The tooltip toggles: it shows the balloon only when tbl_bocadillo is
                        ' hidden and otherwise closes it. The margin pushes the contact balloon
                        ' below the icon.
                        imb_contacto.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){document.getElementById('tbl_bocadillo').style.margin='25px 0';s_mostrarBocadilloRecordatorio(event,'" + System.Web.HttpUtility.JavaScriptStringEncode(descripcion) + "',10)}else {ocultar_bocadillo();}; return false;"
                        imb_contacto.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                        imb_contacto.Visible = True
                    Else
                        Dim imb_contacto As ImageButton = CType(linea.FindControl("imb_detalleContacto"), ImageButton)
                        imb_contacto.Attributes.Item("onclick") = ""
                        imb_contacto.Visible = False
                    End If
                    If (docC.a_int_id_usuario <> 0) Then
                        obj_usuario = New seg_usuario(docC.a_int_id_usuario, samm_web.web.f_int_usuarioActual)
                        ' The reminder tooltip lists the recipient's name and due time. It is
                        ' placed in the quoted script argument as built here.
                        nombre = "<p> <span style=color:Red>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "RecordarPara") + ":   </span><b>" + obj_usuario.a_str_nombre + "</b> </p>"
                        nombre += "<p> <span style=color:Red>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaaRecordar") + ":   </span><b>" + docC.a_dat_fechaRecordar_fh + "</b> </p>"
                        'Siguiente If valida que el comentario este para leer , no está finalizado y no se Pudo cerrar
                        If CType(linea.FindControl("lbl_respuesta"), Label).Text = 0 And CType(linea.FindControl("lbl_cerrada"), Label).Text = False Then
                            'Si el usuario que recuerda es el actual se saca una alerta
                            If CType(linea.FindControl("lbl_idUsuarioRecordatorio"), Label).Text = samm_web.web.f_int_usuarioActual Then
                                If CType(linea.FindControl("lbl_relevante"), Label).Text = 1 Then ' si la contestacion es relevante se pitala el primer comentario.
                                    ' The label text is converted to a date for the comparison
                                    ' with now, so a due time in the past selects the overdue
                                    ' variant of the icon.
                                    If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                        Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                        imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarios.Visible = True
                                    Else
                                        Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                        imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarios.Visible = True
                                    End If
                                End If
                            Else
                                ' The current user is not the recipient here. The creator of a
                                ' relevant, open reminder gets the "Otro" icons, and anyone else
                                ' gets the "Dif" icons, in the branch below.
                                If CType(linea.FindControl("lbl_idUsuarioOriginal"), Label).Text = samm_web.web.f_int_usuarioActual And CType(linea.FindControl("lbl_relevante"), Label).Text = 1 And CType(linea.FindControl("lbl_cerrada"), Label).Text = False Then 'si el usuario que creo el comentario inicial es el actual en estado recordatorio
                                    If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                        Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                        imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                        imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarios.Visible = True
                                    Else
                                        Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                        imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();} return false;"
                                        imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                        imb_detalleComentarios.Visible = True
                                    End If
                                Else
                                    If CType(linea.FindControl("lbl_relevante"), Label).Text = 1 Then ' si la contestacion es relevante se pitala el primer comentario.
                                        If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();};return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        Else
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' For answered rows (lbl_respuesta 1) the same three-way choice picks
                            ' the same six icons. A lbl_respuesta outside 0 and 1 shows no status
                            ' icon.
                            If CType(linea.FindControl("lbl_respuesta"), Label).Text = 1 And CType(linea.FindControl("lbl_cerrada"), Label).Text = False Then
                                If CType(linea.FindControl("lbl_idUsuarioRecordatorio"), Label).Text = samm_web.web.f_int_usuarioActual Then
                                    If CType(linea.FindControl("lbl_relevante"), Label).Text = 1 Then ' si la contestacion es relevante se pitala el primer comentario.
                                        If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        Else
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioNoVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        End If
                                    End If
                                Else
                                    If CType(linea.FindControl("lbl_idUsuarioOriginal"), Label).Text = samm_web.web.f_int_usuarioActual And CType(linea.FindControl("lbl_relevante"), Label).Text = 1 And CType(linea.FindControl("lbl_cerrada"), Label).Text = False Then 'si el usuario que creo el comentario inicial es el actual y el los estados son recordatorio y finalizado.
                                        If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioOtroVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        Else
                                            Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioOtroNoVencido"), ImageButton)
                                            imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                            imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                            imb_detalleComentarios.Visible = True
                                        End If
                                    Else
                                        If CType(linea.FindControl("lbl_relevante"), Label).Text = 1 Then ' si la contestacion es relevante se pitala el primer comentario.
                                            If CType(linea.FindControl("lbl_fechaRecordar"), Label).Text < Now() Then
                                                Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioDifVencido"), ImageButton)
                                                imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();};return false;"
                                                imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                                imb_detalleComentarios.Visible = True
                                            Else
                                                Dim imb_detalleComentarios As ImageButton = CType(linea.FindControl("imb_detalleComentarioDifNoVencido"), ImageButton)
                                                imb_detalleComentarios.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                                                imb_detalleComentarios.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                                                imb_detalleComentarios.Visible = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Only root rows can show the history button, and only when the thread has at
                    ' least one active non-relevant reply for the current company.
                    If CDbl(CType(linea.FindControl("lbl_idDocumentoComentarios"), Label).Text) = 0 Then
                        If samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and relevante = 0 and id_documentoComentario = " & CType(linea.FindControl("lbl_id"), Label).Text & " ", "", "id,id_documentoComentario", samm_web.web.f_str_empresaActual()).Rows.Count > 0 Then
                            CType(linea.FindControl("imb_detallehistoricos"), ImageButton).Visible = True
                        End If
                    End If
                    ' Non-relevant rows stay hidden even inside an expanded thread. They remain
                    ' reachable through the history popup.
                    If linea.RowType = DataControlRowType.DataRow Then
                        If CDbl(CType(linea.FindControl("lbl_relevante"), Label).Text) = 0 Then
                            linea.Visible = False
                        End If
                    End If
                    'Se realiza el bloque de responder
                    If CDbl(CType(linea.FindControl("lbl_respuesta"), Label).Text) = 0 And docC.a_int_finalizado = 0 Then
                        ' The reply window receives the comment id as "&d=". The button is shown
                        ' when the row is unanswered and not finalized, or when it is open and
                        ' assigned to the current user.
                        Dim Imagen As ImageButton = CType(linea.FindControl("imb_Responder"), ImageButton)
                        Imagen.Attributes.Item("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & CType(linea.FindControl("lbl_id"), Label).Text & "');ocultar_bocadillo();return false;"
                        Imagen.Visible = True
                    ElseIf CType(linea.FindControl("lbl_cerrada"), Label).Text = False And CType(linea.FindControl("lbl_idUsuarioRecordatorio"), Label).Text = samm_web.web.f_int_usuarioActual() Then
                        Dim Imagen As ImageButton = CType(linea.FindControl("imb_Responder"), ImageButton)
                        Imagen.Attributes.Item("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & CType(linea.FindControl("lbl_id"), Label).Text & "');ocultar_bocadillo();return false;"
                        Imagen.Visible = True
                    End If
                    ' Attachments are keyed by the comment id and table name and bound to the
                    ' comment's document.
                    Dim adjuntos As samm_controles.adjunto = CType(linea.FindControl("adjuntos"), samm_controles.adjunto)
                    adjuntos.int_id_documento = docC.a_int_id
                    adjuntos.str_nombre_tabla = "doc_documentoComentario"
                    adjuntos.str_tabla = "doc_documentoComentario"
                    adjuntos.s_enlazar(docC.a_int_id_documento)
                    adjuntos.Visible = True
                    If CType(linea.FindControl("lbl_respuesta"), Label).Text = 0 And docC.a_int_finalizado = 0 Then
                        Dim Imagen As ImageButton = CType(linea.FindControl("imb_Responder"), ImageButton)
                        Imagen.Attributes.Item("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & CType(linea.FindControl("lbl_id"), Label).Text & "');ocultar_bocadillo();return false;"
                        Imagen.Visible = True
                    ElseIf CType(linea.FindControl("lbl_cerrada"), Label).Text = False And CType(linea.FindControl("lbl_idUsuarioRecordatorio"), Label).Text = samm_web.web.f_int_usuarioActual() Then
                        Dim Imagen As ImageButton = CType(linea.FindControl("imb_Responder"), ImageButton)
                        Imagen.Attributes.Item("onclick") = "popup_ventanaNuevo('doc_responderConversacion','' ,'' ,'' ,'&d=" & CType(linea.FindControl("lbl_id"), Label).Text & "');ocultar_bocadillo();return false;"
                        Imagen.Visible = True
                    End If
                    Dim bti_help As ImageButton = CType(linea.FindControl("imb_editar"), ImageButton)
                    bti_help.Visible = True
                    ' Editing requires that the current user created the comment, that it is not
                    ' finalized, and that the role has "editar" on "doc_documentoComentario_" plus
                    ' the document type id.
                    If samm_logica.Documento.f_bol_creadoporusuarioActual(CInt(CType(linea.FindControl("lbl_id"), Label).Text), samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()) And docC.a_int_finalizado = 0 Then
                        ' Role permissions are loaded only here. The delete check below runs under
                        ' the same creator and finalized condition, so it always finds them
                        ' loaded.
                        samm_seguridad.s_setPermisos(samm_web.web.f_str_rolActual())
                        If samm_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & obj_documento.a_int_id_tipodocumento, "editar") Then
                            bti_help.Attributes.Item("onclick") = "javascript:popup_ventanaNuevo('doc_documentoComentario','' ,'' ,'' ,'&id=" & CType(linea.FindControl("lbl_id"), Label).Text & "');ocultar_bocadillo();return false;"
                            bti_help.Enabled = True
                            bti_help.CausesValidation = False
                            bti_help.ValidationGroup = False
                        Else
                            bti_help.Visible = False
                        End If
                    Else
                        bti_help.Visible = False
                    End If
                    bti_help = Nothing
                    Dim bti_eliminar As ImageButton = CType(linea.FindControl("bti_eliminar"), ImageButton)
                    bti_eliminar.Visible = True
                    If samm_logica.Documento.f_bol_creadoporusuarioActual(CInt(CType(linea.FindControl("lbl_id"), Label).Text), samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()) And docC.a_int_finalizado = 0 Then
                        If samm_seguridad.f_bln_tienePermiso("doc_documentoComentario_" & obj_documento.a_int_id_tipodocumento, "eliminar") Then
                            ' Deleting is offered only for answered comments or roots, the same
                            ' rule that f_str_eliminar applies on the server.
                            If docC.a_int_conRespuesta = 1 Or docC.a_int_id_documentoComentario = 0 Then
                                ' Returning false from onclick cancels the postback when the user
                                ' rejects the confirmation.
                                bti_eliminar.Attributes.Item("onclick") = "javascript:if(!confirm('" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "')){return false};"
                                bti_eliminar.Enabled = True
                            Else
                                bti_eliminar.Visible = False
                            End If
                        Else
                            bti_eliminar.Visible = False
                        End If
                    Else
                        bti_eliminar.Visible = False
                    End If
                    bti_eliminar = Nothing
                    ' Author name and creation date are copied from hidden bound labels into the
                    ' visible header of the comment.
                    Dim lbl_nombreU As Label = CType(linea.FindControl("lbl_contactoNombre"), Label)
                    lbl_nombreU.Text = CType(linea.FindControl("lbl_seg_usuario_nombre"), Label).Text
                    lbl_nombreU.Visible = True
                    Dim lbl_Fecha As Label = CType(linea.FindControl("lbl_contactoFechaF"), Label)
                    lbl_Fecha.Text = "(" & CType(linea.FindControl("lbl_fechaCreacion"), Label).Text & ") :"
                    lbl_Fecha.Visible = True
                    Dim txt_rapido As TextBox = CType(linea.FindControl("txt_rapido"), TextBox)
                    txt_rapido.Attributes.Add("placeholder", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "plc_comentario"))
                    ' The quick-reply box appears only when the loaded comment is unanswered and
                    ' relevant, and docC is not finalized.
                    If DocC_Padre.a_int_conRespuesta = 0 And DocC_Padre.a_int_relevante = 1 And docC.a_int_finalizado = 0 Then
                        CType(linea.FindControl("imb_respuestaRapida"), ImageButton).Visible = True
                        txt_rapido.Visible = True
                    End If
                    txt_rapido = Nothing
                    CType(linea.FindControl("lbl_detalle"), Label).Visible = True
                    ' An answered, closed comment that had a recipient shows who the reminder was
                    ' for and when, using the "recordado" texts.
                    If CDbl(CType(linea.FindControl("lbl_respuesta"), Label).Text) = 1 And CType(linea.FindControl("lbl_cerrada"), Label).Text = True And CDbl(CType(linea.FindControl("lbl_idUsuarioRecordatorio"), Label).Text) > 0 Then
                        Dim seg_usurio_retorno As New seg_usuario(docC.a_int_id_usuario, samm_web.web.f_int_usuarioActual())
                        nombre = "<p> <span style=color:Red>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "recordadoPara") + ":   </span><b>" + seg_usurio_retorno.a_str_nombre + "</b> </p>"
                        nombre += "<p> <span style=color:Red>" + samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaRecordatorio") + ":   </span><b>" + docC.a_dat_fechaRecordar_fh + "</b> </p>"
                        Dim imb_detalleComentarioRespondido As ImageButton = CType(linea.FindControl("imb_detalleComentarioRespondido"), ImageButton)
                        imb_detalleComentarioRespondido.Attributes.Item("onmouseover") = "javascript:if(document.getElementById('tbl_bocadillo').style.display=='none'){s_mostrarBocadilloRecordatorio(event,'" + nombre + "',10)}else {ocultar_bocadillo();}; return false;"
                        imb_detalleComentarioRespondido.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo(); return false;"
                        imb_detalleComentarioRespondido.Visible = True
                    End If
                    ' The finalize checkbox needs the same conditions as the quick reply, plus no
                    ' open reminder for others in the thread. The comment must also be open, or
                    ' closed with no recipient, which the next branch covers.
                    If DocC_Padre.a_int_conRespuesta = 0 And DocC_Padre.a_int_relevante = 1 And docC.a_int_finalizado = 0 And DocC_Padre.a_bol_cerrada = False And Resultado = False Then
                        Dim lbl_chbFinalizar As Label = CType(linea.FindControl("lbl_chbFinalizar"), Label)
                        lbl_chbFinalizar.Visible = True
                        lbl_chbFinalizar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "finalizaComen")
                        Dim chb_cerrrar As CheckBox = CType(linea.FindControl("chb_finalizar"), CheckBox)
                        chb_cerrrar.Visible = True
                        chb_cerrrar.Checked = False
                    ElseIf DocC_Padre.a_int_conRespuesta = 0 And DocC_Padre.a_int_relevante = 1 And docC.a_int_finalizado = 0 And DocC_Padre.a_bol_cerrada = True And Resultado = False And DocC_Padre.a_int_id_usuario = 0 Then
                        Dim lbl_chbFinalizar As Label = CType(linea.FindControl("lbl_chbFinalizar"), Label)
                        lbl_chbFinalizar.Visible = True
                        lbl_chbFinalizar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "finalizaComen")
                        Dim chb_cerrrar As CheckBox = CType(linea.FindControl("chb_finalizar"), CheckBox)
                        chb_cerrrar.Visible = True
                        chb_cerrrar.Checked = False
                    End If
                Else ''Si el comentario no activo los botones de mas y menos
                    ' Rows without a detail value keep only the expand and collapse buttons.
                    CType(linea.FindControl("bti_eliminar"), ImageButton).Visible = False
                    CType(linea.FindControl("imb_editar"), ImageButton).Visible = False
                    divContenido.Visible = False
                End If
            End If
        Next
        Return Principal
    End Function

    ''' <summary>
    ''' Finds the thread root: the parent when the comment is a reply, otherwise its own id. It
    ''' returns True if any active, open comment in that thread has an id_usuario different from the
    ''' current user, including 0.
    ''' </summary>
    Private Function f_bol_verificarExistenciaRecordatorios(p_int_comentario As Integer) As Boolean
        Dim Resultado As Boolean = False
        Dim doc_comentario As New doc_documentoComentario(p_int_comentario, samm_web.web.f_int_usuarioActual())
        Dim int_comentarioMaestro As Integer
        If doc_comentario.a_int_id_documentoComentario > 0 Then
            int_comentarioMaestro = doc_comentario.a_int_id_documentoComentario
        Else
            int_comentarioMaestro = doc_comentario.a_int_id
        End If
        ' The root and all comments pointing to it are searched together, so the result does not
        ' depend on which comment of the thread was passed.
        Dim dttdoc_documentocomentarios As DataTable = samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active=1 and (id=" + int_comentarioMaestro.ToString() + " or id_documentoComentario=" + int_comentarioMaestro.ToString() + " )and cerrada=0 and id_usuario <> " & samm_web.web.f_int_usuarioActual & " ", "", "id,active,id_documentoComentario", samm_web.web.f_str_empresaActual())
        If dttdoc_documentocomentarios.Rows.Count > 0 Then Resultado = True
        Return Resultado
    End Function

    ''' <summary>
    ''' Returns the number of active comments whose id or parent equals the given id, or 0 when none
    ''' match. A root with three active replies gives 4.
    ''' </summary>
    Public Function f_str_verificarDatos(ByVal p_int_idcomentario As Integer) As Integer
        Dim intAux As Integer
        Dim maximo As Integer
        Dim minimo As Integer
        Dim usuario = samm_web.web.f_int_usuarioActual()
        Dim dttdoc_documentocomentarios As DataTable = samm_datos.doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and (id = " & p_int_idcomentario & " or id_documentoComentario = " & p_int_idcomentario & ")  ", "", "id,id_documentoComentario,documentoComentario,comentario,id_documento,cerrada,fecharecordar_fh,id_usuario,id_usuarioOriginal,conRespuesta,relevante", samm_web.web.f_str_empresaActual)
        If dttdoc_documentocomentarios.Rows.Count > 0 Then
            For Each wrow As DataRow In dttdoc_documentocomentarios.Rows
                maximo += 1
                If wrow("id_usuario") = usuario And wrow("cerrada") = 0 Then
                    minimo += 1
                End If
            Next
            intAux = maximo
        Else
            intAux = 0
        End If
        Return intAux
    End Function

    ''' <summary>
    ''' Opens the comment-history control in the shared popup. The parameter is passed as built by
    ''' RowCommand, in the form "command|argument".
    ''' </summary>
    Private Sub s_verhistorico(p_str_id As String)
        Dim Formulario As samm_web.FormularioASPX
        Formulario = Page
        Formulario.popup.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "historialComentario")
        Formulario.popup.a_str_control = "doc/pop_historicoComentario.ascx"

        Formulario.popup.a_str_parametro = p_str_id
        Formulario.popup.a_bol_mostrarSAMM = True
        Formulario.popup.a_bol_visible = True
        Formulario.Visible = True
    End Sub

    ''' <summary>
    ''' Deactivates a comment and its active replies when the comment is answered or a root, and the
    ''' current user created it. It returns "" when refused or on full success. On the first failure
    ''' it returns the error text from f_strActivar and stops, and rows already processed stay
    ''' deactivated.
    ''' </summary>
    Private Function f_str_eliminar(p_int_idComentario As Integer) As String
        Dim resultado As String = ""
        Dim docComentario As New doc_documentoComentario(p_int_idComentario, samm_web.web.f_int_usuarioActual())
        ' AndAlso skips the creator lookup when the answered-or-root test already fails.
        If (docComentario.a_int_conRespuesta <> 0 Or docComentario.a_int_id_documentoComentario = 0) AndAlso
                                                   samm_logica.Documento.f_bol_creadoporusuarioActual(p_int_idComentario, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual) Then
            ' And binds tighter than Or. The query matches active replies of the comment, and the
            ' comment itself by id regardless of its active flag.
            Dim rows As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id_documentoComentario=" & p_int_idComentario.ToString() & " or id=" & p_int_idComentario.ToString(), "id", "", samm_web.web.f_str_empresaActual)
            For Each wrow As DataRow In rows.Rows
                docComentario = New doc_documentoComentario(CInt(wrow("id")), samm_web.web.f_int_usuarioActual())
                docComentario.a_bol_active = False

                ' Deactivation is saved through f_strActivar after clearing a_bol_active on a
                ' freshly loaded copy of each row.
                resultado = docComentario.f_strActivar(Nothing)
                If resultado <> "" Then
                    Exit For
                End If
            Next
            rows = Nothing
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Saves the quick-reply text typed in the selected row as a new relevant comment in the same
    ''' thread. It marks the thread's unanswered comments as answered, closes the selected comment
    ''' when the current user was its recipient, runs the document-level finalize step, refreshes
    ''' the ordering dates and rebinds. Nothing happens when the row has no text.
    ''' </summary>
    Public Sub f_int_respuestaRapida(p_int_id As Integer)
        Dim Comentario As New doc_documentoComentario(p_int_id, samm_web.web.f_int_usuarioActual())

        Dim docComentarioUsuario As New doc_documentoComentario(samm_web.web.f_int_usuarioActual())
        Dim texto As String = ""
        Dim Finalizado As String = ""
        Dim dtt_datos As New DataTable
        Dim id As Integer

        ' Root comments and replies differ only in the parent of the new comment. A root becomes
        ' the parent, and a reply passes on its own parent, so threads stay one level deep.
        If Comentario.a_int_id_documentocomentario = 0 Then
            ' Each row's text is read and then cleared unless its id matches. If no row matches,
            ' the text ends empty and nothing is saved.
            For Each linea As GridViewRow In grd_seguimientos.Rows
                Dim inside As GridView = CType(linea.FindControl("grd_seguimientos"), GridView)
                texto = CType(linea.FindControl("txt_rapido"), TextBox).Text
                id = CType(linea.FindControl("lbl_id"), Label).Text
                ' Assigning the Boolean Checked to a String gives "True" or "False", which is
                ' tested as text below.
                Finalizado = CType(linea.FindControl("chb_finalizar"), CheckBox).Checked
                If id = p_int_id Then
                    Exit For
                End If
                texto = ""
            Next
            If texto <> "" Then
                If Comentario.a_int_id_documentoComentario <> 0 Then
                    dtt_datos = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id_documentoComentario = " & Comentario.a_int_id_documentocomentario & "  ", "", "id,active,id_documentoComentario,id_usuario_creo", samm_web.web.f_str_empresaActual)
                Else
                    ' For a root, the unanswered set is the root itself. The condition above is
                    ' always False in this branch, because the parent is 0.
                    dtt_datos = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id = " & p_int_id & "  ", "", "id,active,id_documentoComentario,id_usuario_creo", samm_web.web.f_str_empresaActual)
                End If

                ' Each unanswered comment is marked answered. The new comment's recipient becomes
                ' the id_usuario_creo of the first such row, so the reply is assigned back to that
                ' creator.
                If dtt_datos.Rows.Count > 0 Then
                    For Each wrow As DataRow In dtt_datos.Rows
                        Dim docComentarioAux As New doc_documentoComentario(CInt(wrow("id")), samm_web.web.f_int_usuarioActual())
                        docComentarioAux.a_int_conRespuesta = 1
                        docComentarioAux.f_strActualizar(Nothing)
                        'afecta el usuario a recordar si se activa la opcion, coloca el primer usuario que creo los comentarios
                        docComentarioUsuario.a_int_id_usuario = dtt_datos.Rows(0)("id_usuario_creo")
                    Next
                End If
                docComentarioUsuario.a_str_documentoComentario = Comentario.a_str_documentoComentario
                docComentarioUsuario.a_str_comentario = texto
                ' A checked finalize box saves the new comment closed and without reminder.
                ' Otherwise it stays open as a reminder.
                If Finalizado = "True" Then
                    docComentarioUsuario.a_bol_recordar = False
                    docComentarioUsuario.a_bol_cerrada = True
                Else
                    docComentarioUsuario.a_bol_recordar = True
                    docComentarioUsuario.a_bol_cerrada = False
                End If
                docComentarioUsuario.a_int_id_documento = Comentario.a_int_id_documento
                ' In this branch the comment is a root, so its own id becomes the parent of the
                ' reply.
                docComentarioUsuario.a_int_id_documentoComentario = Comentario.a_int_id
                docComentarioUsuario.a_dat_fechaOriginal = Now()
                docComentarioUsuario.a_dat_fechaOrden = Now()
                docComentarioUsuario.a_dat_fechaRecordar_fh = Now()
                docComentarioUsuario.a_int_conRespuesta = 0
                docComentarioUsuario.a_int_relevante = 1
                docComentarioUsuario.a_int_id_usuarioOriginal = samm_web.web.f_int_usuarioActual()
                docComentarioUsuario.a_int_id_contacto = Comentario.a_int_id_contacto
                ' Insertion uses the current license and company. The parent comment is updated
                ' only after the insert.
                docComentarioUsuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
                ' Only the recipient of the comment closes it by replying. The comment is marked
                ' answered in every case.
                If samm_web.web.f_int_usuarioActual() = Comentario.a_int_id_usuario Then 'se realiza la verificacion para saber si el comentario estar cerrado o abierto

                    If Comentario.a_bol_cerrada = False Then
                        Comentario.a_bol_cerrada = True
                    End If
                End If
                Comentario.a_int_conRespuesta = 1
                Comentario.f_strActualizar(Nothing)
            End If

        Else
            ' Same row scan as the root branch. The unanswered set here is every active,
            ' unanswered reply that shares this comment's parent.
            For Each linea As GridViewRow In grd_seguimientos.Rows
                Dim inside As GridView = CType(linea.FindControl("grd_seguimientos"), GridView)
                texto = CType(linea.FindControl("txt_rapido"), TextBox).Text
                id = CType(linea.FindControl("lbl_id"), Label).Text
                Finalizado = CType(linea.FindControl("chb_finalizar"), CheckBox).Checked
                If id = p_int_id Then
                    Exit For
                End If
                texto = ""
            Next
            If texto <> "" Then
                If Comentario.a_int_id_documentocomentario <> 0 Then
                    dtt_datos = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id_documentoComentario = " & Comentario.a_int_id_documentocomentario & "  ", "", "id,active,id_documentoComentario,id_usuario_creo", samm_web.web.f_str_empresaActual)
                Else
                    dtt_datos = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and conRespuesta=0 and id = " & p_int_id & "  ", "", "id,active,id_documentoComentario,id_usuario_creo", samm_web.web.f_str_empresaActual)
                End If

                If dtt_datos.Rows.Count > 0 Then
                    For Each wrow As DataRow In dtt_datos.Rows
                        Dim docComentarioAux As New doc_documentoComentario(CInt(wrow("id")), samm_web.web.f_int_usuarioActual())
                        docComentarioAux.a_int_conRespuesta = 1
                        docComentarioAux.f_strActualizar(Nothing)
                        'afecta el usuario a recordar si se activa la opcion, coloca el primer usuario que creo los comentarios
                        docComentarioUsuario.a_int_id_usuario = dtt_datos.Rows(0)("id_usuario_creo")
                    Next
                End If
                docComentarioUsuario.a_str_documentoComentario = Comentario.a_str_documentoComentario
                docComentarioUsuario.a_str_comentario = texto
                If Finalizado = "True" Then
                    docComentarioUsuario.a_bol_recordar = False
                    docComentarioUsuario.a_bol_cerrada = True
                Else
                    docComentarioUsuario.a_bol_recordar = True
                    docComentarioUsuario.a_bol_cerrada = False
                End If
                docComentarioUsuario.a_int_id_documento = Comentario.a_int_id_documento
                ' This test is always False in this branch, so the reply's parent becomes the
                ' thread root. For example, replying to comment 15 under root 12 saves the new
                ' comment with parent 12.
                If Comentario.a_int_id_documentoComentario = 0 Then
                    docComentarioUsuario.a_int_id_documentoComentario = Comentario.a_int_id
                Else
                    docComentarioUsuario.a_int_id_documentoComentario = Comentario.a_int_id_documentoComentario
                End If

                docComentarioUsuario.a_int_id_contacto = Comentario.a_int_id_contacto
                docComentarioUsuario.a_dat_fechaOriginal = Now()
                docComentarioUsuario.a_dat_fechaOrden = Now()
                docComentarioUsuario.a_dat_fechaRecordar_fh = Now()
                docComentarioUsuario.a_int_conRespuesta = 0
                docComentarioUsuario.a_int_relevante = 1
                docComentarioUsuario.a_int_id_usuarioOriginal = samm_web.web.f_int_usuarioActual()
                docComentarioUsuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
                If samm_web.web.f_int_usuarioActual() = Comentario.a_int_id_usuario Then 'se realiza la verificacion para saber si el comentario estar cerrado o abierto
                    If Comentario.a_bol_cerrada = False Then
                        Comentario.a_bol_cerrada = True
                    End If
                End If
                Comentario.a_int_conRespuesta = 1
                Comentario.f_strActualizar(Nothing)
            End If
        End If
        ' Runs only when text was saved. Documento.f_str_finalizarComentarios receives the
        ' finalize flag as "True" or "False", and s_actualizarValores then moves the thread in the
        ' ordering.
        If texto <> "" Then
            Dim docs As Documento = New Documento()
            docs.f_str_finalizarComentarios(p_int_id, Finalizado, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia(True))
            s_actualizarValores(p_int_id)
            ' After the save, the grid is rebound from the stored URL filter, re-expanded to
            ' include the new reply, or from the search controls when no URL filter is stored.
            If str_filtros <> "" Then
                Dim Str_Datos As String = ""
                Str_Datos = f_str_datos(str_filtros)
                Str_Datos = f_str_datosFinales(Str_Datos)
                str_filtros = "1=1 and active = 1 and id in (" & Str_Datos & ")"
                s_enlazarSeguimientosUrl(str_filtros)
            Else
                s_enlazarSeguimientos()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets fechaOrden to now on every active comment of the thread that contains the given
    ''' comment, so the whole thread moves together in the ordering. The first failed update throws
    ''' with its message, and earlier rows keep their new date.
    ''' </summary>
    Public Sub s_actualizarValores(ByVal p_int_id As Integer)
        Dim id As String
        Dim recordar As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(samm_web.web.f_str_empresaActual())
        Dim dtt_datos As New System.Data.DataTable
        Dim Comentario As New doc_documentoComentario(p_int_id, samm_web.web.f_int_usuarioActual())
        Dim inica As New DataTable

        ' The thread root is the parent when the comment is a reply, otherwise the comment itself.
        If Comentario.a_int_id_documentoComentario <> 0 Then
            id = Comentario.a_int_id_documentoComentario
        Else
            id = p_int_id
        End If
        ' Confirms that the root is active and really a root (parent 0). If not, the loop has no
        ' rows and nothing is updated.
        Dim dttOrganizadoX As DataTable = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id=" & id & " and id_documentoComentario = 0", "id_documentoComentario asc ,doc_documento_fecha_fh desc", "", samm_web.web.f_str_empresaActual)
        For Each wrow As DataRow In dttOrganizadoX.Rows
            ' And binds tighter than Or. The query matches the root when active, plus every reply
            ' pointing to it. The raw parent is returned as ids_documentocomentario, and the
            ' computed root id takes the id_documentocomentario name.
            dtt_datos = doc_documentoComentario.f_dttdoc_documentoComentarios("active = 1 and id = " & wrow("id") & " or id_documentocomentario = " & wrow("id") & " ", "  id_documentoComentario asc ,doc_documento_fecha_fh desc", "id as id,documentoComentario as doc_documentocomentario_documentocomentario,comentario as doc_documentocomentario_comentario,fechaCreacion as doc_documento_fecha_fh,seg_usuario_creo_nombre  as seg_usuario_nombre, Case when id_documentocomentario =0 then id else id_documentocomentario end as id_documentocomentario,id_usuario,cerrada,recordar,fechaRecordar_fh,fechaOrden,id_documentoComentario as ids_documentocomentario", samm_web.web.f_str_empresaActual)
            For Each documentos As DataRow In dtt_datos.Rows
                ' Roots (0) and replies (positive) get the same update. A negative parent would be
                ' skipped.
                If documentos("ids_documentocomentario") = 0 Then
                    Dim DocumentoId As String
                    DocumentoId = documentos("id")
                    ' Each comment is loaded fresh, its ordering date is overridden in the
                    ' initializer, and it is saved. f_strActualizar returns "" on success.
                    Dim Resultaddo As String = New doc_documentoComentario(CInt(DocumentoId), samm_web.web.f_int_usuarioActual()) With {.a_dat_fechaOrden = Now}.f_strActualizar(Nothing)
                    If Resultaddo <> "" Then
                        Throw New Exception(Resultaddo)
                    End If
                ElseIf documentos("ids_documentocomentario") > 0 Then
                    Dim DocumentoId As String
                    DocumentoId = documentos("id")
                    Dim Resultaddo As String = New doc_documentoComentario(CInt(DocumentoId), samm_web.web.f_int_usuarioActual()) With {.a_dat_fechaOrden = Now}.f_strActualizar(Nothing)
                    If Resultaddo <> "" Then
                        Throw New Exception(Resultaddo)
                    End If
                End If
            Next
        Next
    End Sub

End Class
