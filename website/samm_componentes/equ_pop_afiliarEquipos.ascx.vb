' Lists company-owned equipment in a grid and adds rental catalog items to a document for the
' equipment the user picks. s_establecerParametro stores the document id in a_int_idRegistro and
' loads the grid. The two checkboxes narrow the equipment query. A Select row command then
' compares the equipment's tempario rental lines with the document's items. It inserts the missing
' ones as new items, or shows a message when none are missing. The host is notified through
' OnAceptar only when no message text was produced, so any message keeps the popup open.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samcore
Imports website.samm_web
Imports controles

Namespace samm_componentes
Partial Class controles_equ_pop_afiliarEquipos
    Inherits Componente

    ''' <summary>
    ''' Each row's first cell posts back "Select$&lt;row index&gt;" when clicked. This is done in
    ''' Render because registering a postback for event validation is only allowed while rendering.
    ''' </summary>
    Protected Overrides Sub Render(writer As System.Web.UI.HtmlTextWriter)
        For i As Integer = 0 To grv_equipos.Rows.Count - 1
            grv_equipos.Rows(i).Cells(0).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grv_equipos, "Select$" & i, True)
        Next
        MyBase.Render(writer)
    End Sub

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        chb_equiposTercero.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "equiposTercero")
        chk_tarifastempario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tarifasTempario")
        ' a_int_idRegistro is the document id used both by the grid filter and by the inserts in
        ' grv_equipos_RowCommand, so this must run before any row is selected.
        a_int_idRegistro = CInt(p_str)
        s_cargarEquipos()
    End Sub

    Private Sub s_cargarEquipos()
        Dim str_where As String = ""
        If chb_equiposTercero.Checked Then
            ' Keeps only equipment whose purchase third party is active and flagged as a supplier.
            str_where = " and id_tercero_comprado in(select id from ter_tercero where active=1 and esproveedor=1) "
        End If

        If chk_tarifastempario.Checked Then
            ' Keeps only equipment whose catalog tempario has active detail lines for rental
            ' catalog items (periodoalquiler > 0) that already appear as active items of the
            ' current document.
            str_where &= " and id in (select id_equipo from [cat_catalogo.equipo_catalogo.tempario] equtem inner join " &
                "cat_detalletempario detalle on detalle.[id_catalogo.tempario]= equtem.[id_catalogo.tempario] inner join " &
                "[cat_catalogo.otro] otro on otro.id=detalle.id_catalogo and otro.periodoalquiler>0 inner join " &
                "doc_itemdocumento item on item.id_catalogo =otro.id and otro.active=1 and item.active=1 and equtem.active=1 and detalle.active=1 and " &
                "item.id_documento=" & a_int_idRegistro & " )"

        End If

        For Each columna As DataControlField In grv_equipos.Columns
            ' A header written as "resourcefile,key" is replaced by the translated text. Once
            ' replaced it has no comma, so later loads leave it unchanged.
            If columna.HeaderText.Contains(",") Then
                columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(","c)(0), columna.HeaderText.Split(","c)(1))
            End If
        Next
        ' The base filter limits equipment to branches of third parties marked as the own company.
        ' The extra columns take the newest OT by id for each equipment: its creation date, its
        ' status, and its subtype, where status and subtype are restricted to document type 2.
        Dim dtt_equipos As DataTable = equ_equipo.f_dttequ_equipos("(id_sucursal in (select ter_sucursal.id from ter_sucursal inner join ter_tercero on ter_tercero.id =ter_sucursal.id_tercero and ter_tercero . esempresapropia=1))" & str_where, "", " view_equ_equipo.id as 'id_equipo',equipo," &
                                                                   "equipo_serial,ter_sucursal_sucursal as sucursal," &
                                                                   "(select top 1 [doc_documento.ot].fechacreacion " &
                                                                   "from [doc_documento.ot] where [doc_documento.ot].id_equipo=view_equ_equipo.id  and view_equ_equipo.id>0 order by [doc_documento.ot].id desc ) as 'fechacreacion' ," &
                                                                   "(select top 1 doc_estadotipodocumento.estadotipodocumento from [doc_documento.ot]  inner join doc_documento on doc_documento.id=[doc_documento.ot].id inner join doc_estadotipodocumento on doc_estadotipodocumento.id =doc_documento.id_estadotipodocumento and doc_estadotipodocumento.id_tipodocumento=2" &
                                                                   " where [doc_documento.ot].id_equipo=view_equ_equipo.id order by [doc_documento.ot].id desc ) as 'estadodocumento' ," &
                                                                   "(select top 1 doc_subtipodocumento.subtipodocumento " &
                                                                   " from [doc_documento.ot] inner join doc_documento on doc_documento.id=[doc_documento.ot].id inner join doc_subtipodocumento on doc_subtipodocumento.id=doc_documento.id_subtipodocumento and" &
                                                                   " doc_documento.id_subtipodocumento>0 and doc_subtipodocumento.id_tipodocumento=2 where [doc_documento.ot].id_equipo=view_equ_equipo.id " &
                                                                   "order by [doc_documento.ot].id desc)as 'tipodocumento'", web.f_str_empresaActual)

        ' With no rows the grid is bound to the empty result so no earlier equipment remains.
        grv_equipos.DataSource = dtt_equipos
        grv_equipos.DataBind()
    End Sub

    Protected Sub grv_equipos_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grv_equipos.RowCommand
        lbl_mensaje.Text = ""
        If e.CommandName = "Select" And CInt(e.CommandArgument) > 0 Then

            ' The equipment id comes from the image button's own CommandArgument, not from the row
            ' index in e.CommandArgument.
            Dim int_equipo As Integer = CInt(CType(e.CommandSource, BotonImagen).CommandArgument)

            ' These are the rental items already on the document; below, they are compared with
            ' the rental lines of the chosen equipment's tempario.
            Dim dtt_equipmentitems As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento =" & a_int_idRegistro & " and  id_catalogo in (select id from [cat_catalogo.otro]where active= 1 and periodoalquiler>0 ) ", "", "", web.f_str_empresaActual)
            Dim dtt_detalleTempario As DataTable = cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]in(select tem.[id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] tem  " &
                                                                             " inner join equ_equipo equipo on tem.active =1 and  tem.[id_catalogo.equipo]= equipo.[id_catalogo.equipo] and equipo.id=" & int_equipo & ") and " &
                                                                             "id_catalogo in(select id from [cat_catalogo.otro] where active=1 and periodoalquiler>0  )", "", "", web.f_str_empresaActual)
            Dim doc As doc_itemDocumento = Nothing
            ' When every tempario rental line's catalog id is already among the document's items,
            ' nothing is inserted and only a notice is shown.
            If dtt_detalleTempario.Select("id_catalogo in (" & Miscelanea.f_str_campoToComas(dtt_equipmentitems, "id_Catalogo", ",") & ") ").Length = dtt_detalleTempario.Rows.Count Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeTarifasDoc")
            Else
                ' The variable is reused to hold the equipment's tempario catalog items that are
                ' not yet active items of this document.
                dtt_equipmentitems = cat_catalogo_otro.f_dttcat_catalogo_otros("id not in(select id_catalogo from doc_itemdocumento where active=1 and id_documento=" & a_int_idRegistro & ") and id in( select detalle.id_catalogo from [cat_detalletempario] detalle " &
                                                                               "inner join [cat_catalogo.equipo_catalogo.tempario] tem on tem.[id_catalogo.tempario]=detalle.[id_catalogo.tempario] " &
                                                                               "inner join equ_equipo equipo on equipo.[id_catalogo.equipo] = tem.[id_catalogo.equipo] and equipo.id=" & int_equipo & "  )", "", "", web.f_str_empresaActual)
                If dtt_equipmentitems.Rows.Count > 0 Then
                    For Each dr_catalogo As DataRow In dtt_equipmentitems.Rows
                        ' Each new item starts at quantity 1 with the catalog sale price as its
                        ' planned unit price.
                        doc = New doc_itemDocumento(web.f_int_usuarioActual)
                        doc.a_int_id_documento = a_int_idRegistro
                        doc.a_int_id_catalogo = CInt(dr_catalogo.Item("id"))
                        doc.a_str_itemDocumento = CStr(dr_catalogo.Item("catalogo.otro"))
                        doc.a_dbl_valorUnitarioPlaneado = CDbl(dr_catalogo.Item("cat_catalogo_otro_precioventa"))
                        doc.a_dbl_cantidadPlaneado = 1
                        ' Each insert's returned text is appended, so the messages of several
                        ' inserts accumulate in the label.
                        lbl_mensaje.Text += doc.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                    Next
                Else
                    ' The equipment has no tempario catalog items still missing from the document.
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposSinTemparioTarifa")
                End If
            End If
        End If
        ' An empty message is taken as success: the label is hidden and the host is notified. Any
        ' text keeps the popup open to show it.
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
        If Not lbl_mensaje.Visible Then
            MyBase.OnAceptar(New CommandEventArgs("", True))
        End If
    End Sub

End Class
End Namespace
