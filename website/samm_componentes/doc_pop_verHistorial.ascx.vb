' Shows a document's history of state changes in a grid, adding to each row who made the change,
' how long it lasted, and any recorded geolocation, and lets notes be edited and saved.
' s_establecerParametro drives the flow: it loads the document header and the history rows, newest
' first. It then loads the locations tied to those rows, fills the derived columns and binds the
' grid. After binding, s_editarFilas decides per row whether notes show as a textbox or a label.
' grv_historico_RowDataBound renders each row's map link or invalid-location icon during DataBind.
' The accept button saves every changed note through s_editarHistorico, then raises OnAceptar.
Imports capadatos
Imports samm_logica
Imports System.Data
Imports website.samm_web
Namespace samm_componentes
Public Class controles_doc_pop_verHistorial
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' CInt throws on non-numeric input. Ids of zero or below leave the labels and grid exactly
        ' as they were.
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then
            Dim odoc_documento As New samm_datos.doc_documento(a_int_idRegistro)
            lbl_documento.Text = odoc_documento.a_str_documento
            lbl_documento_numero.Text = odoc_documento.a_str_prefijo & " - " & odoc_documento.a_int_documento_numero
            '-----------------------------EDITAR HISTORIAL----------------------------
            Dim dtt As DataTable = samm_datos.doc_documento_estadoTipoDocumento.f_dttdoc_documento_estadoTipoDocumentos("active = 1 and id_documento=" & a_int_idRegistro, "fechaCreacion desc,id desc", "id,doc_documento_prefijo + ' - ' + convert(varchar(10),doc_documento_documento_numero)as doc_documento_documento_numero,doc_documento_documento,doc_estadoTipoDocumento_estadoTipoDocumento,fechaCreacion as doc_documento_fecha_fh,id_usuario_modifico,doc_motivoestado_motivoestado as motivo,notas as n", web.f_str_empresaActual("doc_documento"))
            '-----------------GEOLOCALIZACION------------------
            Dim dtt_geos As DataTable
            ' Locations are queried only when history exists. Otherwise dtt_geos is an empty
            ' table, so the later row-count check still has a table to read.
            If dtt.Rows.Count > 0 Then
                ' f_str_campoToComas joins the ids of every history row, so ids 7 and 5 become
                ' "7,5". One query then fetches the locations of all rows through the IN list.
                dtt_geos = samm_datos.geo_ubicacion.f_dttgeo_ubicaciones(String.Format("tabla = '{0}' and idObjeto in ({1})", "doc_documento_estadoTipoDocumento", Miscelanea.f_str_campoToComas(dtt, "id", ",")), "", "id,idObjeto,ubicacion_codigo,latitud,longitud", web.f_str_empresaActual)
            Else
                dtt_geos = New DataTable
            End If
            '-------------------------------------------------

            If dtt.Rows.Count > 0 Then
                ' Because of the "fechaCreacion desc,id desc" ordering, Rows(0) is the latest
                ' state change. Its modifying user is compared with the current user when editing
                ' rights are decided below.
                Dim odoc_documento_estadoTipoDocumento As New samm_datos.doc_documento_estadoTipoDocumento(CInt(dtt.Rows(0)("id")), CInt(dtt.Rows(0)("id_usuario_modifico")))

                btn_aceptar.Visible = True
                grv_historico.Visible = True
                Label1.Text = ""
                ' Added without a type, so these columns hold the text values computed row by row
                ' in the loop.
                dtt.Columns.Add("duracionDocumento")
                dtt.Columns.Add("seg_usuario_usuario")
                dtt.Columns.Add("seg_usuario_nombre")
                dtt.Columns.Add("doc_motivoestado_motivoestado")
                dtt.Columns.Add("notas")
                dtt.Columns.Add("ubicacion_latitud")
                dtt.Columns.Add("ubicacion_longitud")
                '{------------- AGREGA LAS ROWS PARA EL FORMATEO DE LA GEOLOCALIZACION ----------------}
                dtt.Columns.Add("ubicacion_codigo")
                '{-------------------------------------------------------------------------------------}
                Dim renglon As Integer = 0
                For Each drw As DataRow In dtt.Rows
                    ' Copies the aliased "motivo" and "n" values into the column names the grid
                    ' binds to. The alias columns are removed after the loop.
                    drw("doc_motivoestado_motivoestado") = drw("motivo")
                    drw("notas") = drw("n")
                    ' Loads one user object per history row to get the login and name of whoever
                    ' made that change.
                    Dim obj_usuario As New samm_datos.seg_usuario(drw("id_usuario_modifico"), web.f_int_usuarioActual)
                    drw("seg_usuario_usuario") = obj_usuario.a_str_usuario
                    drw("seg_usuario_nombre") = obj_usuario.a_str_nombre

                    ' Rows run newest first, so the next row is the older state. The duration is
                    ' the time from that older state to this one, in minutes, shown as days or
                    ' hours with two decimals. For example, 08:30 to 10:00 is 90 minutes, which is
                    ' at least 60, giving 1.50 hours. The oldest row has no older state and gets
                    ' 0.
                    If dtt.Rows.Count > (renglon + 1) Then
                        Dim int_minutos As Double = DateDiff(DateInterval.Minute, CDate(dtt.Rows(renglon + 1)("doc_documento_fecha_fh")), CDate(drw("doc_documento_fecha_fh")))
                        ' 1440 minutes is one day. For example, 3000 minutes is shown as 2.08
                        ' days.
                        If int_minutos >= 1440 Then
                            drw("duracionDocumento") = FormatNumber(int_minutos / 1440, 2) + " " + Resources.res_etiquetas.dias
                        ElseIf int_minutos >= 60 Then
                            drw("duracionDocumento") = FormatNumber(int_minutos / 60, 2) + " " + Resources.res_etiquetas.horas
                        Else
                            drw("duracionDocumento") = CStr(int_minutos) + " " + Resources.res_etiquetas.minutos
                        End If
                    Else
                        drw("duracionDocumento") = 0
                    End If
                    ' {---------------- AGREGA LA GEOLOCALIZACION ASOCIADA AL RENGLON -------------------}
                    Dim drw_ubicacion = dtt_geos.Select(String.Format("idObjeto = '{0}'", drw("id")))
                    If drw_ubicacion.Length > 0 Then
                        ' Commas become periods so the coordinates work as decimals in the map URL
                        ' whatever the server culture.
                        drw("ubicacion_latitud") = drw_ubicacion(0)("latitud").ToString().Replace(",", ".")
                        drw("ubicacion_longitud") = drw_ubicacion(0)("longitud").ToString().Replace(",", ".")
                        drw("ubicacion_codigo") = drw_ubicacion(0)("ubicacion_codigo")
                    End If
                    '{-----------------------------------------------------------------------------------}
                    renglon += 1
                Next

                ' The alias columns are no longer needed once their values are copied.
                dtt.Columns.Remove("motivo")
                dtt.Columns.Remove("n")

                ' Grid column 6 is treated as the geolocation column. It is hidden when none of
                ' the history rows has a location.
                grv_historico.Columns(6).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "geo_ubicacion_georreferencia")
                grv_historico.Columns(6).Visible = dtt_geos.Rows.Count > 0

                grv_historico.DataSource = dtt
                grv_historico.DataBind()
                ' Runs after DataBind because it walks the bound grid rows. Editing requires both
                ' that the current user made the latest change and that
                ' Documento.f_bln_puedeEditar allows it. The non-short-circuit And evaluates both
                ' sides.
                s_editarFilas((web.f_int_usuarioActual = odoc_documento_estadoTipoDocumento.f_int_getIdUsuarioModifico) And Documento.f_bln_puedeEditar(odoc_documento))
            Else
                Label1.Text = Resources.res_mensajes.grillaVacia
                grv_historico.Visible = False
                btn_aceptar.Visible = False
            End If
            '-------------------------------------------------------------------------
        End If
    End Sub

    Protected Sub grv_historico_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_historico.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            '------------------------
            Dim lat = DataBinder.Eval(e.Row.DataItem, "ubicacion_latitud")
            Dim lng = DataBinder.Eval(e.Row.DataItem, "ubicacion_longitud")
            Dim ubicacion_codigo = DataBinder.Eval(e.Row.DataItem, "ubicacion_codigo")?.ToString()
            Dim lnk_mapa As HtmlControls.HtmlAnchor = e.Row.FindControl("lnk_mapa")
            '------------------------
            If Not IsDBNull(lat) AndAlso Not ubicacion_codigo = "GeolocalizacionInvalida" Then
                lnk_mapa.HRef = $"https://www.google.com/maps?q={lat},{lng}"
                lnk_mapa.Visible = True
            Else
                lnk_mapa.Visible = False
            End If
            '------------------------
            If ubicacion_codigo = "GeolocalizacionInvalida" Then
                Dim textError As String = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "geo_ubicacion_ubicacion_invalida")
                Dim svgDesactivado = $"<svg onmouseover=""s_mostrarBocadillo(event, '{textError}'); document.getElementById('tbl_bocadillo').style.cssText = 'position:fixed; z-index:99999; top:' + event.clientY + 'px; left:' + event.clientX + 'px;';"" onmouseleave='ocultar_bocadillo();' width='14' height='14' viewBox='0 0 24 24' fill='none' xmlns='http://www.w3.org/2000/svg' style='vertical-align: middle; cursor: pointer;'><circle cx='12' cy='12' r='10' stroke='#FF0000' stroke-width='2' fill='none' /><line x1='8' y1='8' x2='16' y2='16' stroke='#FF0000' stroke-width='2' stroke-linecap='round' /><line x1='16' y1='8' x2='8' y2='16' stroke='#FF0000' stroke-width='2' stroke-linecap='round' /></svg>"
                Dim icono As System.Web.UI.WebControls.Literal = e.Row.FindControl("lit_svg")
                icono.Text = svgDesactivado
            End If

        End If
    End Sub

    ''' <summary>
    ''' coloca los valores de estado en solo lectura es permitido modificar coloca los textbox para la nota
    ''' </summary>
    Private Sub s_editarFilas(ByVal p_bol_puedeEditar As Boolean)
        ' Applies the same edit permission to every grid row. s_formatoFila then narrows it to the
        ' first row.
        For Each gvr As GridViewRow In grv_historico.Rows
            s_formatoFila(gvr, p_bol_puedeEditar)
        Next
    End Sub

    ''' <summary>
    ''' coloca los valores de estado en solo lectura y es permitido modificar coloca los textbox para las notas
    ''' </summary>
    Public Sub s_formatoFila(ByVal p_gvr As GridViewRow, ByVal p_bol_puedeEditar As Boolean)
        ' Header and footer rows are skipped. Row index 0 is the latest state change, because of
        ' the query ordering.
        If p_gvr.RowType = DataControlRowType.DataRow Then
            Dim lbl_notas As Label = p_gvr.FindControl("lbl_notas")
            Dim txt_notas As TextBox = p_gvr.FindControl("txt_notas")

            ' comprobamos si estamos en el primer renglon solamente
            If p_gvr.RowIndex = 0 Then

                ' si se puede modificar ponemos los textbox
                If p_bol_puedeEditar Then
                    lbl_notas.Visible = False
                    txt_notas.Visible = True
                Else
                    lbl_notas.Visible = True
                    txt_notas.Visible = False

                    ' Read-only notes are passed through Miscelanea.f_str_textoLargoCompleto with
                    ' 30 as its length argument.
                    lbl_notas.Text = Miscelanea.f_str_textoLargoCompleto(lbl_notas.Text, 30)
                End If
            Else
                ' Older history rows never show the textbox, whatever the permission.
                txt_notas.Visible = False

                lbl_notas.Text = Miscelanea.f_str_textoLargoCompleto(lbl_notas.Text, 30)
            End If
        End If
    End Sub

    ''' <summary>
    ''' edita el historial
    ''' </summary>
    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' Notes are saved before the event is raised, so handlers of OnAceptar see the updated
        ' history.
        s_editarHistorico()

        MyBase.OnAceptar(New CommandEventArgs("historial", ""))
    End Sub

    ''' <summary>
    ''' si hay algun cambio lo actualiza
    ''' </summary>
    Private Sub s_editarHistorico()
        Dim txt_notas As TextBox
        Dim lbl_id As Label
        Dim odoc_documento_estadoTipoDocumento As samm_datos.doc_documento_estadoTipoDocumento
        For Each gvr As GridViewRow In grv_historico.Rows
            txt_notas = gvr.FindControl("txt_notas")
            lbl_id = gvr.FindControl("lbl_id")
            ' Each row reloads its record by the id in lbl_id. A row is written through
            ' f_strActualizar only when the textbox text differs from the stored notes.
            odoc_documento_estadoTipoDocumento = New samm_datos.doc_documento_estadoTipoDocumento(CInt(lbl_id.Text), web.f_int_usuarioActual)
            If txt_notas.Text <> odoc_documento_estadoTipoDocumento.a_str_notas Then
                odoc_documento_estadoTipoDocumento.a_str_notas = txt_notas.Text
                odoc_documento_estadoTipoDocumento.f_strActualizar()
            End If
        Next
    End Sub

End Class
End Namespace
