' Sets up the item-document grid and the catalog-type dropdown, and opens a product-history popup.
' s_configurar_CamposAdicionales loads the document subtype once and shows or hides three grid
' columns according to its flags. s_cargarDatos_tipoCatalogo rebuilds the dropdown as types, each
' followed by its indented subtypes. It combines the caller's filter with a permission filter and
' an inventory restriction, then restores the earlier selection. bln_cargarHistorico gathers the
' permitted document subtypes, cleans a comma-separated id list, and opens the popup only when
' matching item rows exist.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class forms_doc_itemDocumento
    Inherits samm_web.FormularioDocumento

    Public Sub s_configurar_CamposAdicionales()
        'Configuracion de Visibilidad de Campos adicionales
        If a_obj_subtipoDocumento Is Nothing Then
            ' The subtype is built from m_obj_documento on the first call and kept in
            ' a_obj_subtipoDocumento, so later calls reuse it and m_obj_documento must already be
            ' set.
            a_obj_subtipoDocumento = New capadatos.samm_datos.doc_subtipoDocumento(m_obj_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual())
        End If

        If a_obj_subtipoDocumento.a_bol_cantidadAuxiliar = True Then
            ' Columns are found by their localized header text rather than by index, so every
            ' column whose header equals the resource string is toggled, and a column with
            ' different header text is left as it is.
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar") Then
                    columna.Visible = True
                End If
            Next
        Else
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar") Then
                    columna.Visible = False
                End If
            Next
        End If

        ' The cost-center column follows the same header-matching rule as the auxiliary-quantity
        ' column above.
        If a_obj_subtipoDocumento.a_bol_verCentroCosto = True Then
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_centrocosto_centrocosto") Then
                    columna.Visible = True
                End If
            Next
        Else
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_centrocosto_centrocosto") Then
                    columna.Visible = False
                End If
            Next
        End If

        ' The incoterm column is matched the same way, using its own resource key.
        If a_obj_subtipoDocumento.a_bol_verIncoterm = True Then
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_incoterm_incoterm") Then
                    columna.Visible = True
                End If
            Next
        Else
            For Each columna As DataControlField In grd_itemDocumento.Columns
                If columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_incoterm_incoterm") Then
                    columna.Visible = False
                End If
            Next
        End If
    End Sub

    Public Sub s_cargarDatos_tipoCatalogo(ByVal p_str_filtro As String)
        Dim l_str_tipoCatalogoValor As String = ""
        ' The current selection is saved before the list is cleared. A composite "type,subtype"
        ' value such as "3,7" is kept whole, while a single non-numeric value becomes 0, which is
        ' the placeholder item.
        If drp_tipoCatalogo.SelectedValue.Contains(",") = False Then
            l_str_tipoCatalogoValor = IIf(IsNumeric(drp_tipoCatalogo.SelectedValue), drp_tipoCatalogo.SelectedValue, 0)
        Else
            l_str_tipoCatalogoValor = drp_tipoCatalogo.SelectedValue
        End If
        ' A positive result limits both types and subtypes to those with afectainventario=1 and an
        ' id other than 1.
        Dim l_int_tipoAlqui As Integer = f_int_esAlquilerelDocumentoPadre()


        'catalogos
        drp_tipoCatalogo.Items.Clear()

        Dim l_dtt_tipoCatalogos As DataTable
        Dim l_str_filtroPortipo As String = ""
        If l_int_tipoAlqui > 0 Then
            l_str_filtroPortipo = " afectainventario=1 and id not in(" & 1 & ") "
        End If
        Dim strFiltroAux As String = f_str_filtroPermisos()

        If strFiltroAux <> "" Then

            ' The permission filter is appended to the caller's filter with "and", and the
            ' inventory restriction is appended after that. For example, "a=1" with permission
            ' filter "b" becomes "a=1 and b  and  afectainventario=1 and id not in(1) ".
            p_str_filtro = IIf(p_str_filtro <> "", p_str_filtro + " and ", "") & strFiltroAux
            If p_str_filtro = "" Then
                p_str_filtro = p_str_filtro & IIf(l_int_tipoAlqui > 0, l_str_filtroPortipo, "")
            Else
                p_str_filtro = p_str_filtro & IIf(l_int_tipoAlqui > 0, "  and " & l_str_filtroPortipo, "")
            End If

        Else
            ' Without a permission filter, "and" is inserted only when both the caller's filter
            ' and the inventory restriction are non-empty. An empty caller filter therefore yields
            ' just the restriction, or an empty string.
            p_str_filtro = IIf(p_str_filtro <> "" And l_str_filtroPortipo <> "", p_str_filtro + " and ", p_str_filtro) & IIf(l_int_tipoAlqui > 0, l_str_filtroPortipo, "")
        End If

        l_dtt_tipoCatalogos = capadatos.samm_datos.cat_tipoCatalogo.f_dttcat_tipoCatalogos(p_str_filtro, "", "id,tipoCatalogo", web.f_str_empresaActual("cat_tipoCatalogo"))

        ' Subtypes are loaded only once and cached, so the inventory restriction from the first
        ' call also applies to every later rebuild.
        If a_dtt_subtiposCatalogo Is Nothing Then
            a_dtt_subtiposCatalogo = capadatos.samm_datos.cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id>0" & IIf(l_int_tipoAlqui > 0, " and id_tipocatalogo in(select id from cat_tipocatalogo where afectainventario=1 and id not in(" & 1 & "))", ""), "", "id,subtipoCatalogo,id_tipoCatalogo", web.f_str_empresaActual("cat_subtipoCatalogo"))
        End If

        Dim contador As Integer = 0
        ' The placeholder at index 0 has value 0, which matches the fallback for a non-numeric
        ' selection.
        drp_tipoCatalogo.Items.Insert(contador, New ListItem("-seleccione-", contador))
        contador = contador + 1
        For Each dr_tipoPro As DataRow In l_dtt_tipoCatalogos.Rows
            drp_tipoCatalogo.Items.Insert(contador, New ListItem(dr_tipoPro("tipoCatalogo"), (dr_tipoPro("id"))))
            contador = contador + 1
            ' Every type is followed by its matching subtypes, prefixed with "...". Each subtype's
            ' value is "typeId,subtypeId", which the selection handling above treats as composite.
            For Each dr_tipoProD As DataRow In a_dtt_subtiposCatalogo.Rows
                If dr_tipoProD("id_tipoCatalogo") = dr_tipoPro("id") Then
                    drp_tipoCatalogo.Items.Insert(contador, New ListItem("..." & dr_tipoProD("subtipoCatalogo"), dr_tipoPro("id") & "," & dr_tipoProD("id")))
                    contador = contador + 1
                End If
            Next dr_tipoProD
        Next dr_tipoPro
        ' The tempario controls are only hidden here and are never shown again by this method.
        If m_bol_insertarTempario = False Then
            bus_tempario.Visible = False
            lbl_tempario.Visible = False
        End If
        ' The restored value must be one of the rebuilt items, because ListControl rejects a
        ' SelectedValue that is not in its list.
        drp_tipoCatalogo.SelectedValue = l_str_tipoCatalogoValor

    End Sub

    Private Function bln_cargarHistorico(ByVal t_str_ids As String) As Boolean
        Dim l_seg_logica As New samm_logica.Seguridad
        ' This string starts as "0" and ids are concatenated after it. Ids 3 and 5 give "03,5"
        ' after trimming, and with no permitted type it stays "0", so the IN clause below is never
        ' empty.
        Dim l_int_permiso As String = 0
        l_seg_logica.s_setPermisos(web.f_str_rolActual)
        Dim l_dtt_tipoPro As DataTable = capadatos.samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos("1=1", "id", "*", web.f_str_empresaActual)
        For Each dr_tipoPro As DataRow In l_dtt_tipoPro.Rows
            ' Permission is checked for each document type against the "itemDocumento" page for
            ' the current role.
            If l_seg_logica.f_bol_permisoPaginaEspecial(dr_tipoPro("id"), "itemDocumento") Then
                l_int_permiso += dr_tipoPro("id") & ","
            End If
        Next
        l_int_permiso = l_int_permiso.TrimEnd(",")

        Dim l_int_permisoSub As String = 0
        Dim l_dtt_SubtipoPro As DataTable = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento in (" & l_int_permiso & ")", "id", "id", web.f_str_empresaActual)
        For Each dr_Subtipo As DataRow In l_dtt_SubtipoPro.Rows
            l_int_permisoSub += dr_Subtipo("id") & ","
        Next
        l_int_permisoSub = l_int_permisoSub.TrimEnd(",")

        'Muestra el popup historico de productos
        Dim l_lng_id As Long
        ' Only entries that parse as Long after trimming are kept, and Nothing is treated as an
        ' empty string. For example, " 4, x,7" becomes "4,7", and if nothing is left the function
        ' returns False.
        Dim l_str_ids As String = String.Join(",", If(t_str_ids, "").Split(","c).Select(Function(x) x.Trim()).Where(Function(x) Long.TryParse(x, l_lng_id)))
        If l_str_ids = "" Then
            Return False
        End If
        Dim l_str_documento As String = Str(a_int_idDocumento)


        Dim l_dtt_tmp As DataTable


        l_dtt_tmp = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id=" & a_int_idDocumento & " ", "", "id_subtipoDocumento as subtipoDocActual", web.f_str_empresaActual)
        ' The subtype is read from the last returned row, so the document a_int_idDocumento must
        ' exist or the row index is -1.
        Dim subtipodocactual As Integer = CStr(l_dtt_tmp.Rows(l_dtt_tmp.Rows.Count - 1)("subtipodocactual"))
        Dim subtipolect As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("select id_subtipoDocumento_origen from doc_subtipolectura where id_subtipoDocumento =" & subtipodocactual & " and active=1")
        Dim l_int_top As Integer = 10


        capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos("id in (" & l_str_ids & ")", "id", "id,catalogo,catalogo_codigo,codigoInventario,fechaCreacion,cat_subtipoCatalogo_subtipoCatalogo,cat_subtipoCatalogo_id_tipoCatalogo,precioVenta", web.f_str_empresaActual)
        ' Returns at most l_int_top (10) item rows for the catalogs, newest first, limited to the
        ' subtypes the role may see.
        Dim dt_itemDoc As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo in (" & l_str_ids & ") and doc_documento_id_subtipoDocumento in (" & l_int_permisoSub & ")", "doc_documento_fecha_fh desc,doc_documento_id_subtipoDocumento,doc_documento_documento_numero", "top " & l_int_top & " " & "id,itemDocumento,doc_documento_id_estadoTipoDocumento,doc_documento_fecha_fh,id_documento,doc_documento_prefijo,cat_catalogo_catalogo,cat_catalogo_codigoinventario,id_catalogo,(select estadotipodocumento from doc_estadotipodocumento where id = doc_documento_id_estadoTipoDocumento) as estado ,doc_documento_documento_numero", web.f_str_empresaActual)
        If dt_itemDoc.Rows.Count > 0 Then
            Dim l_forma As FormularioASPX = CType(Me.Page, FormularioASPX)
            l_forma.popup.a_str_titulo = "Catalogos"
            l_forma.popup.a_str_control = "doc/pop_documentoCatalogos.ascx"
            ' The popup receives the document id and the unfiltered t_str_ids. Str prefixes
            ' positive numbers with a space, so id 12 and ids "4,7" give " 12|4,7".
            l_forma.popup.a_str_parametro = Str(a_int_idDocumento) & "|" & t_str_ids
            l_forma.popup.a_bol_mostrarSAMM = True
            l_forma.popup.a_bol_visible = True
            l_forma.Visible = True
            Return True
        Else
            Return False
        End If
    End Function


End Class
End Namespace
