' Loads the current document's items into grd_itemDocumento and then adjusts each bound row's
' controls to match permissions, document type and tempario links. s_cargarItems reads the items,
' keeps a sorted view in m_dtv_items and builds the column layout of m_dtt_items. It then binds
' the grid and runs the per-row passes. Those passes find controls by ID in the bound rows, so
' they only work after DataBind. Rows whose lbl_id_catalogo is "0" are treated as service rows,
' and their child rows are expected to appear later in the grid. s_agregarInfoAtributo separately
' writes a document's highlighted attributes into a table cell.
Imports System.Web.UI
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento

#Region "Atributos"

#End Region 'Fin de los atributos

#Region "Propiedades"


#End Region 'Fin de las propiedades

    ''' <summary>
    ''' Writes one "attribute: value" line into p_td for each highlighted attribute of p_documento,
    ''' newest modification first. The free text value is preferred over the chosen option text.
    ''' arrid_Atributo keeps only the first shown row per id_atributo, so the most recently modified
    ''' value wins. For example, two rows for attribute 5 sorted newer first show only the newer
    ''' one. A row with neither text nor option is skipped and does not block a later row with the
    ''' same id.
    ''' </summary>
    Private Sub s_agregarInfoAtributo(ByRef p_td As TableCell, ByVal p_documento As doc_documento)
        Dim dtt_atributo As DataTable
        dtt_atributo = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_documento=" & CStr(p_documento.a_int_id) & " and cat_atributo_resaltado=1", "fechaModificacion desc", "id_atributo,documentoAtributo,cat_atributo_atributo,equ_opcionAtributo_opcionAtributo", f_str_empresaActual("equ_equipo"))
        Dim lbl_informacion As Label
        Dim lbl As Label
        Dim arrid_Atributo As ArrayList
        arrid_Atributo = New ArrayList
        ' With no highlighted attributes, nothing is added to the cell, not even the heading.
        If dtt_atributo.Rows.Count > 0 Then
            lbl_informacion = New Label
            lbl_informacion.CssClass = "lbl_etiquetaInformacion"
            lbl_informacion.Text = Resources.res_metadata.equ_equipoatributo_equipoatributo & "s "
            p_td.Controls.Add(lbl_informacion)
            p_td.Controls.Add(New LiteralControl("<br/>"))
            For Each drw_fila As DataRow In dtt_atributo.Rows
                ' The type-name test comes first, so AndAlso never compares a database null with
                ' an empty string.
                If drw_fila("documentoAtributo").GetType().ToString() <> "System.DBNull" AndAlso drw_fila("documentoAtributo") <> "" AndAlso Not arrid_Atributo.Contains(drw_fila("id_atributo")) Then
                    lbl = New Label
                    lbl.CssClass = "lbl_etiquetaInformacion"
                    lbl.Text = CStr(drw_fila("cat_atributo_atributo") & ": ")
                    p_td.Controls.Add(lbl)

                    lbl = New Label
                    lbl.CssClass = "lbl_textoInformacion"
                    lbl.Text = CStr(drw_fila("documentoAtributo"))
                    p_td.Controls.Add(lbl)

                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    arrid_Atributo.Add(drw_fila("id_atributo"))

                ElseIf drw_fila("equ_opcionAtributo_opcionAtributo").GetType().ToString() <> "System.DBNull" AndAlso drw_fila("equ_opcionAtributo_opcionAtributo") <> "" AndAlso Not arrid_Atributo.Contains(drw_fila("id_atributo")) Then
                    lbl = New Label
                    lbl.CssClass = "lbl_etiquetaInformacion"
                    lbl.Text = CStr(drw_fila("cat_atributo_atributo") & ": ")
                    p_td.Controls.Add(lbl)

                    lbl = New Label
                    lbl.CssClass = "lbl_textoInformacion"
                    lbl.Text = CStr(drw_fila("equ_opcionAtributo_opcionAtributo"))
                    p_td.Controls.Add(lbl)

                    p_td.Controls.Add(New LiteralControl("<br/>"))
                    arrid_Atributo.Add(drw_fila("id_atributo"))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prepares item data and the grid, then runs the row passes in a fixed order. Permission and
    ''' tempario enabling must follow DataBind because they read the generated rows.
    ''' </summary>
    Private Sub s_cargarItems()
        ' A header written as "a,b" is replaced by f_str_textoDesdeArchivoRecurso called with its
        ' first and second comma parts; anything after a second comma is ignored, and headers
        ' without a comma stay as written.
        For Each column As DataControlField In grd_itemDocumento.Columns
            If column.HeaderText.Contains(",") Then
                column.HeaderText = f_str_textoDesdeArchivoRecurso(column.HeaderText.Split(","c)(0), column.HeaderText.Split(","c)(1))
            End If
        Next
        Dim dtt_catalogoTempzzario As DataTable
        Dim intC_orden As Integer

        ' The catalog id list is reset on every load.
        m_intV_idCatalogo = New ArrayList

        Dim enu_preferencias As enu_preferencias
        enu_preferencias = enu_preferencias.intV_mostrarIDEnCatalogo
        ' A preference of exactly "1" selects the catalog code column; any other value, including
        ' an empty one, selects the inventory code. Either column is aliased as codigo in the
        ' query.
        Dim preferencia As String = f_str_leerPreferencia(enu_preferencias.ToString)
        Dim codigo As String = ""
        If preferencia = "1" Then
            codigo = "cat_catalogo_catalogo_codigo"
        Else
            codigo = "cat_catalogo_codigoinventario"
        End If

        ' Items come back ordered by parent item then id. The unit name comes from a correlated
        ' subquery, and a missing sale price becomes 0 as precioBase.
        dtt_catalogoTempzzario = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & CStr(a_int_idDocumento), "id_itemdocumento_superior,id", "id,itemDocumento as item,cat_catalogo_catalogo as catalogo,detalle,id_itemDocumento_superior,cat_catalogo_id_subtipoCatalogo as id_subtipoCatalogo,id_catalogo,id_opcion,valorUnitarioPlaneado,porcdto,cantidadPlaneado,esUrgente,valorUnitarioEjecutado,cantidadEjecutado,dtoPlaneado,dtoEjecutado,subTotalPlaneado,subTotalEjecutado,TotalPlaneado,TotalEjecutado,ivaPlaneado,id_centroCosto,id_incoterm,ivaEjecutado,doc_itemdocumento_padre_cantidadPlaneado,porciva,costoPlaneado as costo_P, porcentajeMargen, margenPlaneado, (select uni.unidad  from cat_catalogo inner join gen_unidad as uni on uni.id = cat_catalogo.id_unidad where cat_catalogo.id = id_catalogo) as unidades,costoEjecutado as costo_E, " & codigo & " as codigo ,costear,id_bodega,ISNULL(cat_catalogo_precioVenta ,0)as precioBase,vrenlista,porcdescuento,id_listaprecio,cantAuxiliar,orden", f_str_empresaActual("doc_itemDocumento"))

        ' The helper sort columns are added only when the query did not already return them.
        If Not dtt_catalogoTempzzario.Columns.Contains("ordenActual") Then
            dtt_catalogoTempzzario.Columns.Add("ordenActual", GetType(Integer))
        End If
        If Not dtt_catalogoTempzzario.Columns.Contains("ordenSinPrioridad") Then
            dtt_catalogoTempzzario.Columns.Add("ordenSinPrioridad", GetType(Integer))
        End If
        ' ordenActual keeps each row's position in query order. ordenSinPrioridad is 1 when orden
        ' is null or not positive, so those rows sort after explicitly ordered ones. Example:
        ' orden values 3, null, 1 at positions 0, 1, 2 get keys (0,3,0), (1,null,1) and (0,1,2),
        ' giving the order: third row, first row, second row.
        intC_orden = 0
        For Each drw_fila As DataRow In dtt_catalogoTempzzario.Rows
            drw_fila("ordenActual") = intC_orden
            If IsDBNull(drw_fila("orden")) OrElse drw_fila("orden") <= 0 Then
                drw_fila("ordenSinPrioridad") = 1
            Else
                drw_fila("ordenSinPrioridad") = 0
            End If
            intC_orden = intC_orden + 1
        Next
        ' The view's sort uses the three keys in that priority: unordered flag, then orden, then
        ' original position.
        m_dtv_items = New DataView(dtt_catalogoTempzzario)
        m_dtv_items.Sort = "ordenSinPrioridad,orden,ordenActual"

        ' m_dtt_items gets columns only here. Columns added by name alone are String typed.
        ' id_itemDoc, id_catalogo and id_opcion are Integer with default 0, and urgente is Boolean
        ' with default False, so rows that leave them unset still bind.
        m_dtt_items = New DataTable
        m_dtt_items.Columns.Add("id")
        m_dtt_items.Columns.Add("item")
        m_dtt_items.Columns.Add("catalogo")
        m_dtt_items.Columns.Add("unidades")
        m_dtt_items.Columns.Add("codigo")
        m_dtt_items.Columns.Add("item_espacio")
        m_dtt_items.Columns.Add("detalle")
        m_dtt_items.Columns.Add("costear")
        m_dtt_items.Columns.Add("id_bodega")
        m_dtt_items.Columns.Add("id_centroCosto")
        m_dtt_items.Columns.Add("id_incoterm")
        Dim dcm_id_itemDoc As DataColumn
        dcm_id_itemDoc = New DataColumn("id_itemDoc", GetType(Integer))
        dcm_id_itemDoc.DefaultValue = 0
        m_dtt_items.Columns.Add(dcm_id_itemDoc)
        m_dtt_items.Columns.Add("itemDoc_padre_cantidad")
        m_dtt_items.Columns.Add("id_itemDoc_sup")

        Dim dcm_id_catalogo As DataColumn
        dcm_id_catalogo = New DataColumn("id_catalogo", GetType(Integer))
        dcm_id_catalogo.DefaultValue = 0
        m_dtt_items.Columns.Add(dcm_id_catalogo)

        Dim dcm_id_opcion As DataColumn
        dcm_id_opcion = New DataColumn("id_opcion", GetType(Integer))
        dcm_id_opcion.DefaultValue = 0
        m_dtt_items.Columns.Add(dcm_id_opcion)

        m_dtt_items.Columns.Add("precio")
        m_dtt_items.Columns.Add("porciva")
        m_dtt_items.Columns.Add("descuento")
        m_dtt_items.Columns.Add("descuento_P")
        m_dtt_items.Columns.Add("cantidad")

        m_dtt_items.Columns.Add("precio_e")
        m_dtt_items.Columns.Add("cantidad_e")
        m_dtt_items.Columns.Add("descuento_E")
        m_dtt_items.Columns.Add("precioBase")
        m_dtt_items.Columns.Add("valorLista")
        m_dtt_items.Columns.Add("porcDescuento")
        m_dtt_items.Columns.Add("id_listaprecio")
        m_dtt_items.Columns.Add("cantAuxiliar")
        Dim dcm_urgente As DataColumn = New DataColumn("urgente", GetType(Boolean))
        dcm_urgente.DefaultValue = False
        m_dtt_items.Columns.Add(dcm_urgente)
        m_dtt_items.Columns.Add("subTotalPlaneado")
        m_dtt_items.Columns.Add("subTotalEjecutado")
        m_dtt_items.Columns.Add("TotalPlaneado")

        m_dtt_items.Columns.Add("TotalEjecutado")

        m_dtt_items.Columns.Add("ivaPlaneado")
        m_dtt_items.Columns.Add("ivaEjecutado")
        m_dtt_items.Columns.Add("costo_P")
        m_dtt_items.Columns.Add("costo_E")
        m_dtt_items.Columns.Add("porcMargen")
        m_dtt_items.Columns.Add("margenPlaneado")

        m_dtt_items.Columns.Add("orden")


        ' The third argument is the current thread culture's currency decimal digits, so it
        ' follows the request culture.
        s_estructuraItem(0, "", Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)

        ' Binding creates the GridViewRows that every following pass reads with FindControl.
        grd_itemDocumento.DataSource = m_dtt_items
        grd_itemDocumento.DataBind()

        ' Permissions run before the tempario price pass, and that pass can hide the planned unit
        ' price again after the permission pass.
        s_habilitarDependePermisos()
        mostrarDependeTipoDocumento()
        mostrarValoresdeTemparios()
        s_ponerBocadillosDetalleItems()
        s_renderGenealogiaAscendente()

    End Sub

    ''' <summary>
    ''' Only rows with catalog id 0 are touched. Their planned unit price box is shown read-only
    ''' when the item has an active tempario link, and hidden otherwise. The tempario table is read
    ''' once and filtered per row.
    ''' </summary>
    Private Sub mostrarValoresdeTemparios()
        Dim c_tempario = New DataView(doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("active=1 and id_documento=" & CStr(a_int_idDocumento), "id", "[id_catalogo.tempario] as tempario,id_itemDocumento", f_str_empresaActual("doc_itemdocumento")))

        For Each fila As GridViewRow In grd_itemDocumento.Rows
            Dim lbl_idItem As Label = CType(fila.FindControl("lbl_id"), Label)
            Dim txt_PUnitarioP As TextBox = CType(fila.FindControl("txt_valorUnitarioPlaneado"), TextBox)


            ' The label text must parse as an integer, or CInt throws.
            If CInt(CType(fila.FindControl("lbl_id_catalogo"), Label).Text) = 0 Then
                c_tempario.RowFilter = "id_itemDocumento=" & lbl_idItem.Text
                If c_tempario.ToTable.Rows.Count > 0 Then
                    txt_PUnitarioP.Visible = True
                    txt_PUnitarioP.Enabled = False
                Else
                    txt_PUnitarioP.Visible = False
                    txt_PUnitarioP.Enabled = False
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Enables or disables each row's editable controls from the page permission flags and sets the
    ''' row checkbox's client-side onclick. For service order document types, it also picks the
    ''' serial icon.
    ''' </summary>
    Private Sub s_habilitarDependePermisos()
        Dim txt_cantidad As TextBox
        Dim txt_valorUnitario As TextBox
        Dim lbl_id_catalogo As Label
        Dim chb_habilitar As CheckBox
        Dim lbl_id_itemDoc_sup As Label
        Dim lbl_id_opcion As Label
        Dim txt_porcDto2 As TextBox
        Dim txt_cantidadPlaneado As TextBox
        Dim lbl_id As Label
        Dim imb_serial As ImageButton
        Dim dtw_temp As DataView


        ' Active tempario links for the document are read once. The view is then filtered by item
        ' id for each row.
        dtw_temp = New DataView(doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("active=1 and id_documento=" & CStr(a_int_idDocumento), "id", "id,id_itemDocumento,[id_catalogo.tempario] as tempario", f_str_empresaActual("doc_itemdocumento")))
        dtw_temp.RowStateFilter = DataViewRowState.CurrentRows

        ' Tempario editing counts as on only when the page allows it and chb_editarTempario is
        ' checked; otherwise it is false.
        Dim bol_editarTempario As Boolean
        bol_editarTempario = m_bol_editaTempario

        If m_bol_editaTempario Then
            bol_editarTempario = chb_editarTempario.Checked
        End If

        For Each fila As GridViewRow In grd_itemDocumento.Rows
            txt_cantidad = CType(fila.FindControl("txt_item"), TextBox)
            ' Combining the flag with the current Enabled value means this pass can only disable
            ' these boxes, never re-enable one that is already disabled.
            txt_cantidad.Enabled = m_bol_editarItem And txt_cantidad.Enabled 'si esta visible se deshabilita si no se puede editar

            txt_cantidad = CType(fila.FindControl("txt_cantidadPlaneado"), TextBox)
            txt_cantidad.Enabled = m_bol_editarPlaneado And txt_cantidad.Enabled 'si esta visible se deshabilita si no se puede editar
            txt_valorUnitario = CType(fila.FindControl("txt_valorUnitarioPlaneado"), TextBox)
            txt_valorUnitario.Enabled = m_bol_editarValorUnitario And txt_valorUnitario.Enabled 'si esta visible se deshabilita si no se puede editar
            txt_porcDto2 = CType(fila.FindControl("txt_porcdto"), TextBox)
            txt_porcDto2.Enabled = m_bol_editarDescuento And txt_porcDto2.Enabled 'si esta visible se deshabilita si no se puede editar

            ' The two margin boxes are set straight from m_bol_editarMargen, so unlike the boxes
            ' above they can be re-enabled.
            txt_porcDto2 = CType(fila.FindControl("txt_porcMargen"), TextBox)
            txt_porcDto2.Enabled = m_bol_editarMargen
            txt_porcDto2 = CType(fila.FindControl("txt_porcMargen2"), TextBox)
            txt_porcDto2.Enabled = m_bol_editarMargen

            ' txt_cantidad now holds the IVA box, which is used again after the service order
            ' block.
            txt_cantidad = CType(fila.FindControl("txt_porciva"), TextBox)
            ' For service order execution and request documents, each row loads its item, catalog,
            ' subtype and active serial links, so the cost grows with the number of rows.
            If m_enu_tipoDocumento = enu_tipoDocumento.intV_ordenServicioEjecucion Or m_enu_tipoDocumento = enu_tipoDocumento.intV_ordenServicioPedido Then

                lbl_id = CType(fila.FindControl("lbl_id"), Label)
                txt_cantidadPlaneado = CType(fila.FindControl("txt_cantidadPlaneado"), TextBox)
                Dim itmDocumento As New doc_itemDocumento(CInt(lbl_id.Text), f_int_usuarioActual())
                Dim catalogo As New cat_catalogo(itmDocumento.a_int_id_catalogo, f_int_usuarioActual())
                Dim subTipoCatalogo As New cat_subtipoCatalogo(catalogo.a_int_id_subTipoCatalogo, f_int_usuarioActual())
                Dim dtt_seriales As DataTable = equ_equipo_itemDocumento.f_dttequ_equipo_itemDocumentos("active = 1 and id_itemDocumento = " & CStr(CInt(lbl_id.Text)), "", "", f_str_empresaActual())
                ' When the subtype's catalog type is 1, the serial button is shown. It gets the
                ' full icon when the planned quantity equals the number of linked serials:
                ' quantity 3 with 3 links shows totalSerial, and with 2 links shows
                ' faltanteSerial.
                If subTipoCatalogo.a_int_id_tipoCatalogo = 1 Then
                    imb_serial = CType(fila.FindControl("imbSerial"), ImageButton)
                    imb_serial.Visible = True
                    If CInt(txt_cantidadPlaneado.Text) = dtt_seriales.Rows.Count Then
                        imb_serial.ImageUrl = "~/images/iconos/totalSerial.png"
                    Else
                        imb_serial.ImageUrl = "~/images/iconos/faltanteSerial.png"
                    End If
                End If
            End If
            ' When IVA is not editable, its value is forced to 0 and the box is hidden, so the row
            ' posts 0 as the IVA.
            txt_cantidad.Enabled = m_bol_editarIva And txt_cantidad.Enabled 'si esta visible se deshabilita si no se puede editar
            If Not m_bol_editarIva Then
                txt_cantidad.Text = CStr(0)
                txt_cantidad.Visible = False
            End If

            lbl_id_catalogo = CType(fila.FindControl("lbl_id_catalogo"), Label)
            chb_habilitar = CType(fila.FindControl("chb_habilitar"), CheckBox)
            lbl_id_itemDoc_sup = CType(fila.FindControl("lbl_id_itemDoc_sup"), Label)
            lbl_id_opcion = CType(fila.FindControl("lbl_id_opcion"), Label)
            ' Catalog id 0 with no parent and a positive option: the checkbox is unchecked, locked
            ' and loses its onclick. Other catalog id 0 rows are service rows. All remaining rows
            ' get the s_editarCheckPadre handler. The ids are compared as the text "0".
            If lbl_id_catalogo.Text = "0" AndAlso lbl_id_itemDoc_sup.Text = "0" AndAlso CInt(lbl_id_opcion.Text) > 0 Then
                chb_habilitar.Checked = False
                chb_habilitar.Enabled = False
                chb_habilitar.Attributes.Remove("onclick")
            ElseIf lbl_id_catalogo.Text = "0" Then 'para tipo documento de servicio
                ' For a service row with tempario links, discount and quantity follow the planned
                ' edit permission but lock while tempario editing is on, and its child rows are
                ' handled next. Without tempario links, the quantity box is disabled.
                lbl_id = CType(fila.FindControl("lbl_id"), Label)
                txt_valorUnitario = CType(fila.FindControl("txt_item"), TextBox)
                txt_valorUnitario.Enabled = True
                dtw_temp.RowFilter = "id_itemDocumento=" & lbl_id.Text
                If dtw_temp.ToTable.Rows.Count > 0 Then
                    txt_valorUnitario = CType(fila.FindControl("txt_porcdto"), TextBox)
                    txt_valorUnitario.Enabled = m_bol_editarPlaneado And Not bol_editarTempario
                    txt_valorUnitario = CType(fila.FindControl("txt_cantidadPlaneado"), TextBox)
                    txt_valorUnitario.Enabled = m_bol_editarPlaneado And Not bol_editarTempario
                    ' Scanning starts at the next row, which relies on children being bound after
                    ' their parent.
                    s_habilitarHijosTempario(CInt(lbl_id.Text), bol_editarTempario, fila.RowIndex + 1)
                Else
                    txt_valorUnitario = CType(fila.FindControl("txt_cantidadPlaneado"), TextBox)
                    txt_valorUnitario.Enabled = False
                End If
                ' The client handler receives the checkbox ID, item id, row ID, total row count
                ' and -1.
                chb_habilitar.Attributes.Item("onclick") = "javascript:s_habilitarTXTItem('" + chb_habilitar.ClientID + "','" + lbl_id.Text + "','" & fila.ClientID & "'," & CStr(grd_itemDocumento.Rows.Count) & ",-1);"
            Else
                chb_habilitar.Attributes.Item("onclick") = "javascript:s_editarCheckPadre('" + fila.ClientID + "'," + CStr(grd_itemDocumento.Rows.Count) + ");"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans grid rows from p_int_pos to the end. Any row whose parent id equals p_int_idItem gets
    ''' discount, planned quantity and auxiliary quantity enabled only when planned editing is
    ''' allowed, p_bol_habilitar is true and the row qualifies. Child rows with catalog id 0 recurse
    ''' from the row after them, which covers nested levels. The scan never stops early, so every
    ''' later row is visited at each level.
    ''' </summary>
    Private Sub s_habilitarHijosTempario(ByVal p_int_idItem As Integer, ByVal p_bol_habilitar As Boolean, ByVal p_int_pos As Integer)
        Dim bol_mostrarTempario As Boolean = False
        ' The parameter is a comma-separated list of catalog type ids. Each entry must be numeric,
        ' or CDbl throws below.
        Dim id_tipoCatalogo_doc As String = Aplicacion.f_str_parametroGeneral(enu_config.intV_tipoCatalogoTempario_doc_item.ToString(), "ots", f_str_empresaActual())
        For rowIndex As Integer = p_int_pos To grd_itemDocumento.Rows.Count - 1
            Dim objFila As GridViewRow = grd_itemDocumento.Rows(rowIndex)
            Dim lbl_id_itemDoc_sup As Label = CType(objFila.FindControl("lbl_id_itemDoc_sup"), Label)
            Dim lbl_id As Label = CType(objFila.FindControl("lbl_id"), Label)
            ' When tempario editing is allowed but its checkbox is hidden, a row qualifies only if
            ' its catalog's type is in the configured list. For example, list "4,7" with type 7
            ' qualifies. A row without a catalog never qualifies. In every other case, all rows
            ' qualify.
            If m_bol_editaTempario And Not chb_editarTempario.Visible Then
                bol_mostrarTempario = False
                Dim array_id_tipoCatalogo As String() = id_tipoCatalogo_doc.Split(","c)
                For Each id_tipoCatalogo_cat As String In array_id_tipoCatalogo

                    ' The item is reloaded once for each configured type id. A match sets the
                    ' flag, and later non-matching ids do not clear it.
                    Dim itemDocumento As New doc_itemDocumento(CInt(lbl_id.Text), -1)
                    If itemDocumento.a_int_id_catalogo > 0 Then
                        If New cat_catalogo(itemDocumento.a_int_id_catalogo, -1).a_int_id_tipoCatalogo() = CDbl(id_tipoCatalogo_cat) Then
                            bol_mostrarTempario = True
                        End If
                    Else
                        bol_mostrarTempario = False
                    End If
                    itemDocumento = Nothing

                Next
            Else
                bol_mostrarTempario = True
            End If


            ' The parent label is compared numerically, so it must hold numeric text.
            If CDbl(lbl_id_itemDoc_sup.Text) = p_int_idItem Then
                CType(objFila.FindControl("txt_porcdto"), TextBox).Enabled = m_bol_editarPlaneado And p_bol_habilitar And bol_mostrarTempario
                CType(objFila.FindControl("txt_cantidadPlaneado"), TextBox).Enabled = m_bol_editarPlaneado And p_bol_habilitar And bol_mostrarTempario
                CType(objFila.FindControl("txt_cantidadAuxiliar"), TextBox).Enabled = m_bol_editarPlaneado And p_bol_habilitar And bol_mostrarTempario
                If CType(objFila.FindControl("lbl_id_catalogo"), Label).Text = "0" Then
                    s_habilitarHijosTempario(CInt(lbl_id.Text), p_bol_habilitar, rowIndex + 1)
                End If
                bol_mostrarTempario = False
            End If
            objFila = Nothing
        Next
    End Sub

End Class
End Namespace
