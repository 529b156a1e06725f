' Handles the document item page's control events. The catalog type dropdown decides which single
' catalog search is shown and builds that search's SQL filter text from three sources: the parent
' rental document, the selected family and an optional subtype carried in the dropdown value. The
' tempario search gets its own filters, which exclude entries already on this document and can be
' narrowed by equipment model. Buttons open popups through s_propiedadesPopup, and pop_aceptar
' branches on the popup's CommandName. Several handlers repeat one refresh sequence: update grid
' values, rebuild a_obj_documento, requery a_dtt_inventarioCatalogo, then call
' s_cargarPagina(True), so that the final load works from fresh data.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports Microsoft.Web.Preview.UI.Controls

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento

#Region "Variables Globales"




#End Region

#Region "Declaración de controles"
    ''' <summary>
    ''' Its SelectedValue is either a catalog type alone or "type,subtype". The handler below parses
    ''' that value and uses it to choose and filter the visible search.
    ''' </summary>
    Protected WithEvents drp_tipoCatalogo As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Table row holding the catalog searches. It is shown at the start of every type change and
    ''' hidden only for the tempario type.
    ''' </summary>
    Protected WithEvents tr_catalogo As Global.System.Web.UI.HtmlControls.HtmlTableRow
    ''' <summary>
    ''' Search for the activity catalog kind. Its filter is rebuilt on each type change, starting
    ''' from the parent rental clause.
    ''' </summary>
    Protected WithEvents bus_catalogo_actividad As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    ''' <summary>
    ''' Search for the equipment catalog kind. Unlike its siblings, its filter is not reset from the
    ''' parent clause, so it keeps text from earlier postbacks.
    ''' </summary>
    Protected WithEvents bus_catalogo_equipo As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents bus_catalogo_otro As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
#End Region

#Region "Controles"

    ''' <summary>
    ''' Every branch leaves at most one catalog search visible, gated by the matching m_bol_insertar
    ''' flag. The branch also sets the family picker's visibility and writes the filter the search
    ''' will use.
    ''' </summary>
    Protected Sub drp_tipoCatalogo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drp_tipoCatalogo.SelectedIndexChanged
        Dim l_bol_permiso As Boolean = True
        tr_catalogo.Visible = True


        ' The static filter stays empty in this handler. Branches that start from it therefore
        ' begin with no condition at all.
        Dim l_str_filtroPadre As String = ""
        Dim l_str_filtroEstatico As String = ""

        'Si el doc padre es un alquiler, que solo puedan seleccionar equipos
        Dim l_int_idAlquilerDocumentoPadre As Integer = f_int_esAlquilerelDocumentoPadre()
        Dim l_str_areaValorCatalogos As String = ""
        Dim l_str_areaValorSubTipoCatalogo As String
        ' A positive id means the parent is a rental. The clause restricts ids to catalog ids from
        ' that rental's active detail lines. It is assigned to the activity, other, product,
        ' spare-part and general searches below, but not to the equipment search.
        If l_int_idAlquilerDocumentoPadre > 0 Then
            l_str_filtroPadre = "id in (select id_catalogo from equ_detallealquiler where active=1 " & _
                                "and id_catalogo>0 and [id_documento.alquiler]=" & l_int_idAlquilerDocumentoPadre & " )"
        End If

        '20180703 Caida de página 
        If Not bus_catalogo_equipo.a_str_filtroTemporal Is Nothing AndAlso bus_catalogo_equipo.a_str_filtroTemporal.Contains("cat_catalogo_equipo_id_subtipoCatalogo") Then
            bus_catalogo_equipo.a_str_filtroTemporal = ""
        End If


        ' Split returns the whole string when there is no comma, so "4" and "4,15" both select the
        ' case for type 4. The type part must be numeric, or the enum conversion throws.
        Select Case (CType(drp_tipoCatalogo.SelectedValue.Split(",")(0), enu_tipoCatalogo))
            Case enu_tipoCatalogo.Actividad
                bus_catalogo.Visible = False
                bus_catalogo_actividad.a_str_filtroTemporal = l_str_filtroPadre
                ' The family condition starts with " and ", so it is added only when a parent
                ' clause already exists. With no parent rental the filter starts empty and the
                ' family is ignored. Example: clause P with family 8 gives "P and
                ' cat_catalogo_actividad_id_familia=8".
                If bus_catalogo_actividad.a_str_filtroTemporal = "" Then
                    bus_catalogo_actividad.a_str_filtroTemporal += l_str_filtroEstatico
                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and cat_catalogo_actividad_id_familia="
                        bus_catalogo_actividad.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If
                End If
                ' The subtype is the text after the comma. Val turns non-numeric text into 0, so
                ' "4,abc" filters on subtype 0 rather than throwing. The " and " joiner is used
                ' only when the filter already has text. Example: an empty filter with "4,15"
                ' becomes "cat_catalogo_actividad_id_subtipoCatalogo = 15".
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    l_str_areaValorSubTipoCatalogo = "cat_catalogo_actividad_id_subtipoCatalogo = " & Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                    If bus_catalogo_actividad.a_str_filtroTemporal = "" Then
                        bus_catalogo_actividad.a_str_filtroTemporal += l_str_areaValorSubTipoCatalogo
                    Else
                        bus_catalogo_actividad.a_str_filtroTemporal += " and " & l_str_areaValorSubTipoCatalogo
                    End If
                End If
                bus_catalogo_actividad.Visible = l_bol_permiso And m_bol_insertarActividad

                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True

            Case enu_tipoCatalogo.Equipos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = l_bol_permiso And m_bol_insertarEquipo

                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                ' Because this filter was not reset above, an empty test here means no earlier
                ' filter survived. A non-empty value is whatever the previous postback left
                ' behind.
                If bus_catalogo_equipo.a_str_filtroTemporal = "" Then
                    bus_catalogo_equipo.a_str_filtroTemporal += l_str_filtroEstatico

                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and cat_catalogo_equipo_id_familia="
                        bus_catalogo_equipo.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If

                End If

                ' Same subtype rule as the activity branch, applied to the equipment column names.
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    l_str_areaValorSubTipoCatalogo = "cat_catalogo_equipo_id_subtipoCatalogo = " & Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                    If bus_catalogo_equipo.a_str_filtroTemporal = "" Then
                        bus_catalogo_equipo.a_str_filtroTemporal += l_str_areaValorSubTipoCatalogo
                    Else
                        bus_catalogo_equipo.a_str_filtroTemporal += " and " & l_str_areaValorSubTipoCatalogo
                    End If
                End If

                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True
            ' Same build as the activity branch, but with the "otro" column prefix and the
            ' insertar-otro permission.
            Case enu_tipoCatalogo.Otros
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.a_str_filtroTemporal = l_str_filtroPadre
                If bus_catalogo_otro.a_str_filtroTemporal = "" Then
                    bus_catalogo_otro.a_str_filtroTemporal += l_str_filtroEstatico

                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and cat_catalogo_otro_id_familia="
                        bus_catalogo_otro.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If
                End If
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    l_str_areaValorSubTipoCatalogo = "cat_catalogo_otro_id_subtipoCatalogo = " & Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                    If bus_catalogo_otro.a_str_filtroTemporal = "" Then
                        bus_catalogo_otro.a_str_filtroTemporal += l_str_areaValorSubTipoCatalogo
                    Else
                        bus_catalogo_otro.a_str_filtroTemporal += " and " & l_str_areaValorSubTipoCatalogo
                    End If
                End If
                bus_catalogo_otro.Visible = l_bol_permiso And m_bol_insertarOtro

                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True

            ' Same build as the activity branch, using the product column prefix.
            Case enu_tipoCatalogo.Productos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.a_str_filtroTemporal = l_str_filtroPadre
                If bus_catalogo_producto.a_str_filtroTemporal = "" Then
                    bus_catalogo_producto.a_str_filtroTemporal += l_str_filtroEstatico
                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and cat_catalogo_producto_id_familia="
                        bus_catalogo_producto.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If
                End If
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    l_str_areaValorSubTipoCatalogo = "cat_catalogo_producto_id_subtipoCatalogo = " & Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                    If bus_catalogo_producto.a_str_filtroTemporal = "" Then
                        bus_catalogo_producto.a_str_filtroTemporal += l_str_areaValorSubTipoCatalogo
                    Else
                        bus_catalogo_producto.a_str_filtroTemporal += " and " & l_str_areaValorSubTipoCatalogo
                    End If
                End If
                bus_catalogo_producto.Visible = l_bol_permiso And m_bol_insertarProducto

                bus_catalogo_repuesto.Visible = False
                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True

            ' Same build as the activity branch. The subtype column here is written
            ' id_subTipoCatalogo.
            Case enu_tipoCatalogo.Repuestos
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.a_str_filtroTemporal = l_str_filtroPadre

                If bus_catalogo_repuesto.a_str_filtroTemporal = "" Then
                    bus_catalogo_repuesto.a_str_filtroTemporal += l_str_filtroEstatico
                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and cat_catalogo_repuesto_id_familia="
                        bus_catalogo_repuesto.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If
                End If
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    l_str_areaValorSubTipoCatalogo = "cat_catalogo_repuesto_id_subTipoCatalogo = " & Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                    If bus_catalogo_repuesto.a_str_filtroTemporal = "" Then
                        bus_catalogo_repuesto.a_str_filtroTemporal += l_str_areaValorSubTipoCatalogo
                    Else
                        bus_catalogo_repuesto.a_str_filtroTemporal += " and " & l_str_areaValorSubTipoCatalogo
                    End If
                End If
                bus_catalogo_repuesto.Visible = l_bol_permiso And m_bol_insertarRepuesto

                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True
            Case enu_tipoCatalogo.Tempario
                ' Excludes tempario entries already linked to this document through active item
                ' rows, so the same entry cannot be picked twice. The document id is concatenated
                ' straight into the SQL text.
                Dim l_str_areaValorTemporal As String = "id not in (SELECT [id_catalogo.tempario] FROM [doc_documento_catalogo.tempario] " & _
                                                        " inner join [doc_itemDocumento] on [doc_itemDocumento].active=1 and " & _
                                                        "[doc_documento_catalogo.tempario] .[id_itemDocumento]=[doc_itemDocumento].[id] where " & _
                                                        " [doc_documento_catalogo.tempario].active=1 and " & _
                                                        " [doc_documento_catalogo.tempario].[id_documento]=" & a_int_idDocumento & ")"

                bus_tempario.a_str_filtroTemporal = l_str_areaValorTemporal
                ' The subtype is parsed as in the catalog branches. Here it is always joined with
                ' " and ", because the exclusion clause is never empty.
                If drp_tipoCatalogo.SelectedValue.Contains(",") Then
                    bus_tempario.a_str_filtroTemporal += " and cat_catalogo_tempario_id_subtipoCatalogo = " & _
                                                        Val(drp_tipoCatalogo.SelectedValue.Split(",")(1))
                End If
                ' Called only after the filter is fully assigned, so the tempario search works
                ' from the new condition.
                bus_tempario.s_enlazar()
                bus_catalogo.Visible = False
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                tr_tempario.Visible = l_bol_permiso And m_bol_insertarTempario
                ' This is the only branch that hides the catalog row shown at the start of the
                ' handler. The family picker is hidden too, because tempario filtering ignores
                ' family.
                tr_catalogo.Visible = False
                lbl_familia.Visible = False
                bus_familia.Visible = False
                ' For pre-invoice documents the tempario row may still show, but the search and
                ' its label are not switched on here.
                If Not a_obj_documento.a_int_id_tipodocumento = enu_tipoDocumentoEquipos.PreFactura Then
                    bus_tempario.Visible = True
                    lbl_tempario.Visible = True
                End If

            ' Any type not listed above uses the general search. Its family column has no prefix,
            ' and no subtype clause is added here even when the value holds a comma.
            Case Else
                bus_catalogo.a_str_filtroTemporal = l_str_filtroPadre
                If bus_catalogo.a_str_filtroTemporal = "" Then
                    bus_catalogo.a_str_filtroTemporal += l_str_filtroEstatico
                Else
                    If bus_familia.ValorSeleccionado > 0 Then
                        l_str_areaValorCatalogos = " and id_familia="
                        bus_catalogo.a_str_filtroTemporal += l_str_areaValorCatalogos & bus_familia.ValorSeleccionado
                    End If
                End If
                bus_catalogo.Visible = True
                bus_catalogo_actividad.Visible = False
                bus_catalogo_equipo.Visible = False
                bus_catalogo_otro.Visible = False
                bus_catalogo_producto.Visible = False
                bus_catalogo_repuesto.Visible = False
                tr_tempario.Visible = False
                lbl_familia.Visible = True
                bus_familia.Visible = True
        End Select


    End Sub
    ''' <summary>
    ''' Has no Handles clause. All selection logic lives in s_seleccionaCatalogo.
    ''' </summary>
    Protected Sub bus_catalogo_seleccionar(ByVal sender As Object, ByVal e As EventArgs)
        s_seleccionaCatalogo()
    End Sub

    ''' <summary>
    ''' Opens the add-items popup only when a source document has been picked. The argument is
    ''' pipe-delimited: current document id, current item id, source document, document type.
    ''' Example: "45|0|120|3".
    ''' </summary>
    Protected Sub bus_documento_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_documento.seleccionar
        If bus_documento.ValorSeleccionado <> "" Then
            s_propiedadesPopup("doc/pop_agregarItemsdeDocumento.ascx", _
                                     web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_agregarItemsdeDocumento"), _
                                     a_int_idDocumento & "|" & a_int_idItem & "|" & _
                                     bus_documento.ValorSeleccionado & "|" & m_obj_documento.a_int_id_tipodocumento)
        End If
    End Sub
    ''' <summary>
    ''' Opens the same popup with the same four-part argument, but the source document is the
    ''' button's CommandArgument instead of a search selection.
    ''' </summary>
    Protected Sub bti_documentoPadre_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_documentoPadre.Click
        s_propiedadesPopup("doc/pop_agregarItemsdeDocumento.ascx", _
                             web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_agregarItemsdeDocumento"), _
                             a_int_idDocumento & "|" & a_int_idItem & "|" & _
                             bti_documentoPadre.CommandArgument & "|" & m_obj_documento.a_int_id_tipodocumento)

    End Sub

    ''' <summary>
    ''' The CommandName sent by the popup decides how much is refreshed. The event args must be a
    ''' CommandEventArgs, or the cast throws.
    ''' </summary>
    Protected Sub pop_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop.aceptar
        'arreglo las acciom aceptar y eliminar del popup, porque no estaban enviando ningun evento, de esta forma solo identificamos
        'desde donde se llamo al evento y actuamos
        Select Case CType(CType(e, CommandEventArgs).CommandName, String)
            ' Grid values are updated before the reload here, the reverse of the other two
            ' branches.
            Case "recostear"
                s_actualizarValoresGrilla()
                s_cargarPagina(True)
            ' The item is reloaded from storage so the delete check uses its current executed
            ' quantity. Delete is enabled only when nothing has been executed and the user may
            ' delete lines.
            Case "itemDocumento"
                Dim l_obj_itemDocumento As New doc_itemDocumento(a_int_idItem, -1)
                bti_eliminar.Enabled = l_obj_itemDocumento.a_dbl_cantidadEjecutado = 0 And m_bol_borrarLinea
                If Not m_bol_editaTempario Then
                    ' Tempario validation runs only when tempario editing is not enabled. The
                    ' company is resolved for the tempario link table.
                    s_validarAgregarItemsEnTempario(l_obj_itemDocumento, web.f_str_empresaActual("doc_documento_catalogo.tempario"))
                End If
                s_cargarPagina(True)
                s_actualizarValoresGrilla()
                ' The document and the inventory snapshot are rebuilt after the grid update. The
                ' second s_cargarPagina then displays those fresh values.
                a_obj_documento = New doc_documento(a_int_idDocumento, web.f_int_usuarioActual())
                ' Requests catalog-warehouse rows with id_catalogo, id_bodega and existencia. It
                ' covers only catalogs used on this document whose subtype belongs to an
                ' inventory-affecting type.
                a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) " & _
                                     "and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & _
                                     a_int_idDocumento & ")", "1", "id_catalogo,id_bodega, existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
                s_cargarPagina(True)
                ' The catalog selection is cleared last, after the page has been reloaded with the
                ' new item.
                s_deseleccionarCatalogo(False)

            Case Else
                'si solo llamaban a eliminar, forzaba la actualizacion de la pagina a error, pero entro al case de eliminar, 
                'que no esta programado, entonces fuerza entrar a este último y recarga los valores de la grilla
                s_cargarPagina(True)
                ' Follows the same order as the item branch: load, update grid, rebuild the
                ' document and inventory, load again.
                s_actualizarValoresGrilla()
                a_obj_documento = New doc_documento(a_int_idDocumento, web.f_int_usuarioActual())
                a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) " & _
                                     "and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & _
                                     a_int_idDocumento & ")", "1", "id_catalogo,id_bodega, existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
                s_cargarPagina(True)

        End Select

    End Sub

    ''' <summary>
    ''' SelectedValue must be numeric, because converting an empty or non-numeric value to Double
    ''' throws. A positive model limits the tempario search to entries linked to that equipment.
    ''' Zero or less only excludes entries already on the document.
    ''' </summary>
    Protected Sub drp_modelos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drp_modelos.SelectedIndexChanged
        If CType(drp_modelos.SelectedValue, Double) > 0 Then
            ' Two conditions are combined: the entry belongs to the chosen model, and it is not
            ' yet linked to an active item of this document.
            bus_tempario.a_str_filtroTemporal = "id in (SELECT [id_catalogo.tempario] FROM [view_cat_catalogo_equipo_catalogo_tempario] where active=1 and [id_catalogo.equipo]=" & _
                CType(drp_modelos.SelectedValue, Double) & ") and [id] not in (SELECT [id_catalogo.tempario] FROM [doc_documento_catalogo.tempario]  inner join " & _
                "[doc_itemDocumento] on [doc_itemDocumento].active=1 and [doc_documento_catalogo.tempario] .[id_itemDocumento]=[doc_itemDocumento].[id] where " & _
                "[doc_documento_catalogo.tempario].[id_documento]=" & CType(a_int_idDocumento, String) & ")"
        Else
            bus_tempario.a_str_filtroTemporal = "id not in (SELECT [id_catalogo.tempario] FROM [doc_documento_catalogo.tempario]  " & _
                                                "inner join [doc_itemDocumento] on [doc_itemDocumento].active=1 " & _
                                                "and [doc_documento_catalogo.tempario] .[id_itemDocumento]=[doc_itemDocumento].[id] " & _
                                                "where [doc_documento_catalogo.tempario].[id_documento]=" & _
                                                CType(a_int_idDocumento, String) & ")"
        End If
        ' Runs after either filter is set, so the search uses the model-dependent condition.
        bus_tempario.s_enlazar()
    End Sub

    ''' <summary>
    ''' Runs the full refresh sequence without any popup involved. The page is loaded once, at the
    ''' end, after the document and inventory are rebuilt.
    ''' </summary>
    Protected Sub bti_actualizarGrilla_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_actualizarGrilla.Click
        s_actualizarValoresGrilla()
        a_obj_documento = New doc_documento(a_int_idDocumento, web.f_int_usuarioActual())
        a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) " & _
                                                              "and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & _
                                                              a_int_idDocumento & ")", "1", "id_catalogo,id_bodega, existencia", web.f_str_empresaActual("cat_catalogo_bodega"))
        s_cargarPagina(True)
    End Sub

    ''' <summary>
    ''' Only calls s_actualizarValoresGrilla. Unlike the refresh button, it does not rebuild the
    ''' document or inventory and does not reload the page.
    ''' </summary>
    Protected Sub bti_guardarYVolver_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarYVolver.Click
        s_actualizarValoresGrilla()
    End Sub

    ''' <summary>
    ''' The reorder popup receives only the document id. Its title comes from the strongly typed
    ''' resource class rather than a lookup by name.
    ''' </summary>
    Protected Sub bti_reorden_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_reorden.Click

        s_propiedadesPopup("doc/pop_reorden.ascx", _
                                 Resources.res_etiquetas_doc.pop_reorden, _
                                a_int_idDocumento)

    End Sub
    Protected Sub bti_fechasGarantia_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_fechasGarantia.Click

        ' The popup receives the document id, so only this document's items get the date.
        s_propiedadesPopup("doc/pop_fechaGarantia.ascx", _
                                     Resources.res_etiquetas_doc.pop_fechaGarantia, _
                                    a_int_idDocumento)


    End Sub

    ''' <summary>
    ''' Opens the contract spare-parts popup, which receives only the document id. Its handling on
    ''' acceptance goes through pop_aceptar like the other popups.
    ''' </summary>
    Protected Sub bti_mostrarContrato_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_mostrarContrato.Click

        s_propiedadesPopup("doc/pop_agregarRepuestosContrato.ascx", _
                                      Resources.res_etiquetas_doc.pop_agregarRepuestosContrato, _
                                      a_int_idDocumento)

    End Sub

#End Region


End Class
End Namespace
