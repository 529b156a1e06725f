' Turns the catalog entries picked in the page's search controls into saved items of the current
' document, then refreshes the page. s_seleccionaCatalogo reads the comma-separated ids from
' f_str_catalogoSeleccionado and builds one item per id. It sets quantity, price, tax and supplier
' discount from the catalog, document and price-list records, and saves each item through
' Documento.f_str_guardarItemDocumento. Saved ids go to the synchronizer in a single call, after
' which the page, grid, cached document and inventory table are reloaded. The smaller members
' handle selection clearing, contract visibility, enabling the add-item controls and the document
' information header.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento



    ''' <summary>
    ''' Takes the current catalog selection and adds each id to the document as a new item. The same
    ''' per-id loop appears three times, one copy per outcome of the checks below. The work that
    ''' follows runs after every branch: it syncs the saved ids, reloads the page, refreshes the
    ''' cached document and inventory table, and clears the search controls.
    ''' </summary>
    Public Sub s_seleccionaCatalogo()
        Dim int_usuario As Integer
        int_usuario = 0
        ' The value is a comma-separated list of catalog ids, for example "12,40". Each id becomes
        ' one item.
        Dim i_int_idCatalogo As String = f_str_catalogoSeleccionado()
        Dim bln_deseleccionarCatalogo As Boolean = False
        Dim li_itemsIngresados As New ArrayList
        ' In VB, comparing a String with Nothing treats Nothing as "", so this test is true only
        ' for a non-empty selection.
        If i_int_idCatalogo <> Nothing Then
            If f_dbl_DocHabilitados(a_int_idDocumento, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual()) Then
                ' This path is tried only when f_dbl_DocHabilitados returns True. If
                ' bln_cargarHistorico succeeds, no items are built here. The flag is True only for
                ' a single id, for example "12" but not "12,40", and it keeps bus_catalogo
                ' selected in s_deseleccionarCatalogo at the end.
                If bln_cargarHistorico(i_int_idCatalogo) = True Then
                    bln_deseleccionarCatalogo = Not (i_int_idCatalogo.Contains(","))
                Else
                    Dim i_str_error As String = ""
                    ' Clearing the label first lets the loop tell the first saved item (which gets
                    ' the message prefix) from later ones (which are appended after a comma).
                    lbl_agregaCatalogo.Text = ""
                    If i_int_idCatalogo <> "" Then
                        For Each elemento As String In i_int_idCatalogo.Split(",")
                            ' int_usuario holds the catalog id of this element. CInt throws on any
                            ' element that is not numeric, and ids of zero or below are skipped
                            ' without a message.
                            int_usuario = CInt(elemento)
                            If (int_usuario > 0) Then
                                Dim obj_itemDocumento As New samm_datos.doc_itemDocumento(f_int_usuarioActual())
                                Dim obj_catalogo As New samm_datos.cat_catalogo(int_usuario, f_int_usuarioActual())
                                With obj_itemDocumento
                                    .a_int_id_catalogo = obj_catalogo.a_int_id
                                    ' Catalogs of type 3 take their planned quantity from the
                                    ' estimated duration in cat_catalogo_actividad. Every other
                                    ' catalog gets a quantity of 1.
                                    If obj_catalogo.a_int_id_tipoCatalogo = 3 Then
                                        Dim catAct As New samm_datos.cat_catalogo_actividad(CInt(elemento), -1)
                                        .a_dbl_cantidadPlaneado = catAct.a_dbl_duracionEstimada
                                    Else
                                        .a_dbl_cantidadPlaneado = 1
                                    End If
                                    .a_int_id_documento = a_int_idDocumento
                                    .a_int_id_itemDocumento_superior = f_int_itemSuperior()
                                    .a_str_itemDocumento = obj_catalogo.a_str_catalogo
                                    ' Only documents of type 9 receive a planned unit price (the
                                    ' catalog sale price) and a VAT percentage (read from the
                                    ' gen_impuesto record linked to the catalog).
                                    If New samm_datos.doc_documento(a_int_idDocumento).a_int_id_tipodocumento = 9 Then
                                        .a_dbl_valorUnitarioPlaneado = obj_catalogo.a_dbl_precioVenta
                                        .a_dbl_porciva = New samm_datos.gen_impuesto(obj_catalogo.a_int_id_impuesto).a_dbl_valor
                                    End If
                                    ' The document id is the text after the first "d=" in the raw
                                    ' URL. For example, ".../page.aspx?d=42" gives 42, and CInt
                                    ' throws if that text is not a bare integer.
                                    Dim doc_documento As New samm_datos.doc_documento(CInt(Split(Request.RawUrl, "d=")(1)), f_int_usuarioActual())

                                    Dim tipo_documento As New samm_datos.doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, f_int_usuarioActual())
                                    ' The urgent flag is copied from the document subtype's
                                    ' a_bol_valUrgente.
                                    .a_bol_esUrgente = tipo_documento.a_bol_valUrgente
                                    Dim int_idSubtipoDocumento As Integer = tipo_documento.a_int_id
                                    Dim int_itemDocumento As Integer = .a_int_id_documento

                                    Dim dtt_listas As DataTable = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & .a_int_id_listaprecio & " and id_catalogo=" & .a_int_id_catalogo, , , f_str_empresaActual())
                                    Dim str_dto As String = "0"
                                    Dim str_codigoCatalogoListaPrecio As String = ""
                                    ' For documents of type 7, the code looks for a discount in
                                    ' the supplier's price lists. Only lists that are active, in
                                    ' the document's currency and marked for purchase are
                                    ' considered.
                                    If doc_documento.a_int_id_tipodocumento = 7 Then
                                        Dim dtt_catalogo As DataTable = capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & doc_documento.a_int_id_tercero_proveedor & ") and cat_listaPrecio_id_moneda = " & doc_documento.a_int_id_moneda)
                                        ' f_str_campoToComas joins the id_listaprecio column into
                                        ' one comma list, for example "4,9". The lists are then
                                        ' tried in that order.
                                        Dim str_lista As String = samm_logica.Miscelanea.f_str_campoToComas(dtt_catalogo, "id_listaprecio")
                                        If str_lista <> "" Then
                                            For Each elemento2 As String In str_lista.Split(",")
                                                ' Both conditions in the test below are always
                                                ' evaluated, because VB's And does not
                                                ' short-circuit.
                                                If EsNumero(elemento2) Then
                                                    Dim lp As New samm_datos.cat_listaPrecio(CInt(elemento2), "01")
                                                    If lp.a_int_id_moneda = doc_documento.a_int_id_moneda And lp.a_bol_paraCompra Then
                                                        Dim dtt_lp_cat As DataTable = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & lp.a_int_id & " and id_catalogo =" & obj_itemDocumento.a_int_id_catalogo, , "id,porcDto,catalogo_listaPrecio", "01")
                                                        For Each dr As DataRow In dtt_lp_cat.Rows
                                                            If IsDBNull(dr("porcDto")) = False Then
                                                                ' The first catalog row with a non-null porcDto
                                                                ' above 0 wins. Its discount and its
                                                                ' catalogo_listaPrecio code are kept, and the rows
                                                                ' after it are ignored.
                                                                If dr("porcDto") > 0 Then
                                                                    str_dto = dr("porcDto")
                                                                    str_codigoCatalogoListaPrecio = dr("catalogo_listaPrecio")
                                                                    Exit For
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                                ' Once any list has given a discount, the remaining
                                                ' lists are skipped. For example, if list 4 has no
                                                ' discount and list 9 has 5, the item gets 5 and
                                                ' list 9's code.
                                                If str_dto <> "0" Then
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                    End If
                                    ' str_dto starts at "0", so this test always passes. Every
                                    ' item gets a discount value, which is 0 when no list supplied
                                    ' one.
                                    If str_dto <> "" Then
                                        .a_dbl_porcdto = Convert.ToDouble(str_dto)
                                    End If

                                    ' When a discount row was found, its price-list code replaces
                                    ' the catalog name as the item text.
                                    If str_codigoCatalogoListaPrecio <> "" Then
                                        .a_str_itemDocumento = str_codigoCatalogoListaPrecio
                                    End If


                                    ' The code treats an empty return as success. Any other return
                                    ' is used as a key into the "res_etiquetas_doc" resource.
                                    i_str_error = Documento.f_str_guardarItemDocumento(obj_itemDocumento, True, f_str_licencia(True), f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual(), True)

                                End With
                                ' Only saved items enter li_itemsIngresados, which feeds the
                                ' single synchronizer call after the loops.
                                If i_str_error = "" Then
                                    li_itemsIngresados.Add(obj_itemDocumento.a_int_id)
                                    If lbl_agregaCatalogo.Text = "" Then
                                        ' The first success writes the resource message followed
                                        ' by the inventory code. Later successes append ", " and
                                        ' their own code, giving for example "message A1, B7".
                                        lbl_agregaCatalogo.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregaCatalogo") & obj_catalogo.a_str_codigoInventario
                                    Else
                                        lbl_agregaCatalogo.Text = lbl_agregaCatalogo.Text & ", " & obj_catalogo.a_str_codigoInventario
                                    End If
                                Else
                                    ' A failed save clears the success list already shown and
                                    ' appends the translated error. The remaining ids are still
                                    ' processed.
                                    lbl_agregaCatalogo.Text = ""
                                    lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", i_str_error)
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                ' This is the same item-building loop, run when f_dbl_DocHabilitados returns
                ' False. The historic load is not attempted, and the deselect flag stays False.
                Dim i_str_error As String = ""
                lbl_agregaCatalogo.Text = ""
                If i_int_idCatalogo <> "" Then
                    For Each elemento As String In i_int_idCatalogo.Split(",")
                        int_usuario = CInt(elemento)
                        If (int_usuario > 0) Then
                            Dim obj_itemDocumento As New samm_datos.doc_itemDocumento(f_int_usuarioActual())
                            Dim obj_catalogo As New samm_datos.cat_catalogo(int_usuario, f_int_usuarioActual())
                            With obj_itemDocumento
                                .a_int_id_catalogo = obj_catalogo.a_int_id
                                If obj_catalogo.a_int_id_tipoCatalogo = 3 Then
                                    Dim catAct As New samm_datos.cat_catalogo_actividad(CInt(elemento), -1)
                                    .a_dbl_cantidadPlaneado = catAct.a_dbl_duracionEstimada
                                Else
                                    .a_dbl_cantidadPlaneado = 1
                                End If
                                .a_int_id_documento = a_int_idDocumento
                                .a_int_id_itemDocumento_superior = f_int_itemSuperior()
                                .a_str_itemDocumento = obj_catalogo.a_str_catalogo
                                If New samm_datos.doc_documento(a_int_idDocumento).a_int_id_tipodocumento = 9 Then
                                    .a_dbl_valorUnitarioPlaneado = obj_catalogo.a_dbl_precioVenta
                                    .a_dbl_porciva = New samm_datos.gen_impuesto(obj_catalogo.a_int_id_impuesto).a_dbl_valor
                                End If
                                Dim doc_documento As New samm_datos.doc_documento(CInt(Split(Request.RawUrl, "d=")(1)), f_int_usuarioActual())

                                Dim tipo_documento As New samm_datos.doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, f_int_usuarioActual())
                                .a_bol_esUrgente = tipo_documento.a_bol_valUrgente
                                Dim int_idSubtipoDocumento As Integer = tipo_documento.a_int_id
                                Dim int_itemDocumento As Integer = .a_int_id_documento

                                Dim dtt_listas As DataTable = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & .a_int_id_listaprecio & " and id_catalogo=" & .a_int_id_catalogo, , , f_str_empresaActual())
                                Dim str_dto As String = "0"
                                Dim str_codigoCatalogoListaPrecio As String = ""
                                If doc_documento.a_int_id_tipodocumento = 7 Then
                                    Dim dtt_catalogo As DataTable = capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & doc_documento.a_int_id_tercero_proveedor & ") and cat_listaPrecio_id_moneda = " & doc_documento.a_int_id_moneda)
                                    Dim str_lista As String = samm_logica.Miscelanea.f_str_campoToComas(dtt_catalogo, "id_listaprecio")
                                    If str_lista <> "" Then
                                        For Each elemento2 As String In str_lista.Split(",")
                                            If EsNumero(elemento2) Then
                                                Dim lp As New samm_datos.cat_listaPrecio(CInt(elemento2), "01")
                                                If lp.a_int_id_moneda = doc_documento.a_int_id_moneda And lp.a_bol_paraCompra Then
                                                    Dim dtt_lp_cat As DataTable = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & lp.a_int_id & " and id_catalogo =" & obj_itemDocumento.a_int_id_catalogo, , "id,porcDto,catalogo_listaPrecio", "01")
                                                    For Each dr As DataRow In dtt_lp_cat.Rows
                                                        If IsDBNull(dr("porcDto")) = False Then
                                                            If dr("porcDto") > 0 Then
                                                                str_dto = dr("porcDto")
                                                                str_codigoCatalogoListaPrecio = dr("catalogo_listaPrecio")
                                                                Exit For
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            If str_dto <> "0" Then
                                                Exit For
                                            End If
                                        Next
                                    End If

                                End If
                                If str_dto <> "" Then
                                    .a_dbl_porcdto = Convert.ToDouble(str_dto)
                                End If

                                If str_codigoCatalogoListaPrecio <> "" Then
                                    .a_str_itemDocumento = str_codigoCatalogoListaPrecio
                                End If


                                i_str_error = Documento.f_str_guardarItemDocumento(obj_itemDocumento, True, f_str_licencia(True), f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual(), True)

                            End With
                            If i_str_error = "" Then
                                li_itemsIngresados.Add(obj_itemDocumento.a_int_id)
                                If lbl_agregaCatalogo.Text = "" Then
                                    lbl_agregaCatalogo.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregaCatalogo") & obj_catalogo.a_str_codigoInventario
                                Else
                                    lbl_agregaCatalogo.Text = lbl_agregaCatalogo.Text & ", " & obj_catalogo.a_str_codigoInventario
                                End If
                            Else
                                lbl_agregaCatalogo.Text = ""
                                lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", i_str_error)
                            End If
                        End If
                    Next
                End If


            End If
        Else
            ' Given the Nothing comparison above, this branch is reached only with an empty
            ' selection. The guard below then skips the loop, so only the label is cleared.
            Dim i_str_error As String = ""
            lbl_agregaCatalogo.Text = ""
            If i_int_idCatalogo <> "" Then
                For Each elemento As String In i_int_idCatalogo.Split(",")
                    int_usuario = CInt(elemento)
                    If (int_usuario > 0) Then
                        Dim obj_itemDocumento As New samm_datos.doc_itemDocumento(f_int_usuarioActual())
                        Dim obj_catalogo As New samm_datos.cat_catalogo(int_usuario, f_int_usuarioActual())
                        With obj_itemDocumento
                            .a_int_id_catalogo = obj_catalogo.a_int_id
                            If obj_catalogo.a_int_id_tipoCatalogo = 3 Then
                                Dim catAct As New samm_datos.cat_catalogo_actividad(CInt(elemento), -1)
                                .a_dbl_cantidadPlaneado = catAct.a_dbl_duracionEstimada
                            Else
                                .a_dbl_cantidadPlaneado = 1
                            End If
                            .a_int_id_documento = a_int_idDocumento
                            .a_int_id_itemDocumento_superior = f_int_itemSuperior()
                            .a_str_itemDocumento = obj_catalogo.a_str_catalogo
                            If New samm_datos.doc_documento(a_int_idDocumento).a_int_id_tipodocumento = 9 Then
                                .a_dbl_valorUnitarioPlaneado = obj_catalogo.a_dbl_precioVenta
                                .a_dbl_porciva = New samm_datos.gen_impuesto(obj_catalogo.a_int_id_impuesto).a_dbl_valor
                            End If
                            Dim doc_documento As New samm_datos.doc_documento(CInt(Split(Request.RawUrl, "d=")(1)), f_int_usuarioActual())

                            Dim tipo_documento As New samm_datos.doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, f_int_usuarioActual())
                            .a_bol_esUrgente = tipo_documento.a_bol_valUrgente
                            Dim int_idSubtipoDocumento As Integer = tipo_documento.a_int_id
                            Dim int_itemDocumento As Integer = .a_int_id_documento

                            Dim dtt_listas As DataTable = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & .a_int_id_listaprecio & " and id_catalogo=" & .a_int_id_catalogo, , , f_str_empresaActual())
                            Dim str_dto As String = "0"
                            Dim str_codigoCatalogoListaPrecio As String = ""
                            If doc_documento.a_int_id_tipodocumento = 7 Then
                                Dim dtt_catalogo As DataTable = capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & doc_documento.a_int_id_tercero_proveedor & ") and cat_listaPrecio_id_moneda = " & doc_documento.a_int_id_moneda)
                                Dim str_lista As String = samm_logica.Miscelanea.f_str_campoToComas(dtt_catalogo, "id_listaprecio")
                                If str_lista <> "" Then
                                    For Each elemento2 As String In str_lista.Split(",")
                                        If EsNumero(elemento2) Then
                                            Dim lp As New samm_datos.cat_listaPrecio(CInt(elemento2), "01")
                                            If lp.a_int_id_moneda = doc_documento.a_int_id_moneda And lp.a_bol_paraCompra Then
                                                Dim dtt_lp_cat As DataTable = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & lp.a_int_id & " and id_catalogo =" & obj_itemDocumento.a_int_id_catalogo, , "id,porcDto,catalogo_listaPrecio", "01")
                                                For Each dr As DataRow In dtt_lp_cat.Rows
                                                    If IsDBNull(dr("porcDto")) = False Then
                                                        If dr("porcDto") > 0 Then
                                                            str_dto = dr("porcDto")
                                                            str_codigoCatalogoListaPrecio = dr("catalogo_listaPrecio")
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                        If str_dto <> "0" Then
                                            Exit For
                                        End If
                                    Next
                                End If

                            End If
                            If str_dto <> "" Then
                                .a_dbl_porcdto = Convert.ToDouble(str_dto)
                            End If

                            If str_codigoCatalogoListaPrecio <> "" Then
                                .a_str_itemDocumento = str_codigoCatalogoListaPrecio
                            End If


                            i_str_error = Documento.f_str_guardarItemDocumento(obj_itemDocumento, True, f_str_licencia(True), f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual(), True)

                        End With
                        If i_str_error = "" Then
                            li_itemsIngresados.Add(obj_itemDocumento.a_int_id)
                            If lbl_agregaCatalogo.Text = "" Then
                                lbl_agregaCatalogo.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "agregaCatalogo") & obj_catalogo.a_str_codigoInventario
                            Else
                                lbl_agregaCatalogo.Text = lbl_agregaCatalogo.Text & ", " & obj_catalogo.a_str_codigoInventario
                            End If
                        Else
                            lbl_agregaCatalogo.Text = ""
                            lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", i_str_error)
                        End If
                    End If
                Next
            End If
        End If
        Dim str_error As String = ""
        ' The synchronizer is called once, with every id saved in this pass, and only if at least
        ' one save succeeded. On failure its message is appended to lbl_mensaje after ". ".
        If li_itemsIngresados.Count > 0 Then
            If f_bol_consumirSincronizador(li_itemsIngresados, str_error) = False Then
                lbl_mensaje.Text &= ". " & str_error
            End If
        End If
        ' The page and grid are reloaded so that the newly saved items show up.
        s_cargarPagina(True)
        s_actualizarValoresGrilla()

        ' The cached document is rebuilt from the database so that the header and later logic see
        ' the values as they are after the saves.
        a_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual())

        ' This loads stock per catalog and warehouse (id_catalogo, id_bodega, existencia). It
        ' covers only catalogs that appear in this document's items and whose catalog type is
        ' marked as affecting inventory.
        a_dtt_inventarioCatalogo = samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo in (select id_catalogo from view_doc_itemdocumento where id_documento=" & a_int_idDocumento & ")",
                                                      "1", "id_catalogo,id_bodega, existencia", f_str_empresaActual("cat_catalogo_bodega"))

        ' This second reload runs after a_obj_documento and a_dtt_inventarioCatalogo have been
        ' refreshed, so it works with the updated document and stock values.
        s_cargarPagina(True)

        ' The selection is cleared last, after the page reloads, so the next pick starts empty.
        ' The one exception is bus_catalogo after a single-id historic load.
        s_deseleccionarCatalogo(bln_deseleccionarCatalogo)
    End Sub

    ''' <summary>
    ''' Clears the selected value of every catalog search control. When p_omitirCatalogo is True,
    ''' bus_catalogo keeps its selection.
    ''' </summary>
    Private Sub s_deseleccionarCatalogo(ByVal p_omitirCatalogo As Boolean)
        If p_omitirCatalogo = False Then
            bus_catalogo.ValorSeleccionado = Nothing
        End If
        bus_catalogo_actividad.ValorSeleccionado = Nothing
        bus_catalogo_equipo.ValorSeleccionado = Nothing
        bus_catalogo_otro.ValorSeleccionado = Nothing
        bus_catalogo_producto.ValorSeleccionado = Nothing
        bus_catalogo_repuesto.ValorSeleccionado = Nothing
    End Sub

    ''' <summary>
    ''' Returns the selection of the first visible search control, checked in the order written
    ''' here. If none is visible, it returns "", which s_seleccionaCatalogo treats as no selection.
    ''' </summary>
    Private Function f_str_catalogoSeleccionado() As String
        Dim _catalogo As String = ""

        If bus_catalogo.Visible = True Then
            _catalogo = bus_catalogo.ValorSeleccionado
        ElseIf bus_catalogo_actividad.Visible = True Then
            _catalogo = bus_catalogo_actividad.ValorSeleccionado
        ElseIf bus_catalogo_equipo.Visible = True Then
            _catalogo = bus_catalogo_equipo.ValorSeleccionado
        ElseIf bus_catalogo_otro.Visible = True Then
            _catalogo = bus_catalogo_otro.ValorSeleccionado
        ElseIf bus_catalogo_producto.Visible = True Then
            _catalogo = bus_catalogo_producto.ValorSeleccionado
        ElseIf bus_catalogo_repuesto.Visible = True Then
            _catalogo = bus_catalogo_repuesto.ValorSeleccionado
        Else
            _catalogo = _catalogo
        End If


        Return _catalogo


    End Function

    ''' <summary>
    ''' The contract button and label are shown only for a saved equipment (id above 0) for which
    ''' f_bln_enContrato returns True. In every other case both are hidden.
    ''' </summary>
    Private Sub s_equipoEnContrato(ByVal p_equipo As equ_equipo)
        If p_equipo.a_int_id > 0 Then
            If f_bln_enContrato(p_equipo, Nothing) Then
                bti_mostrarContrato.Visible = True
                lbl_contrato.Visible = True
            Else
                bti_mostrarContrato.Visible = False
                lbl_contrato.Visible = False
            End If
        Else
            bti_mostrarContrato.Visible = False
            lbl_contrato.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Turns every add-item control on or off together. The search controls use the inverted
    ''' a_bol_deshabilitar property, so p_bol_agregar = True enables them.
    ''' </summary>
    Public Sub s_habilitarAgregarItems(ByVal p_bol_agregar As Boolean)
        bti_actualizarGrilla.Enabled = p_bol_agregar
        bus_catalogo.a_bol_deshabilitar = Not p_bol_agregar
        bus_tempario.a_bol_deshabilitar = Not p_bol_agregar
        bus_documento.a_bol_deshabilitar = Not p_bol_agregar
        drp_tipoCatalogo.Enabled = p_bol_agregar
        bti_documentoPadre.Enabled = p_bol_agregar
        bti_mostrarContrato.Enabled = p_bol_agregar
        bti_agregarItem.Enabled = p_bol_agregar
    End Sub

    ''' <summary>
    ''' The id is set only for a saved document (id above 0). The header HTML is always regenerated
    ''' from f_tbl_Informacion, as plain HTML from f_str_controlToHtmlPlano.
    ''' </summary>
    Private Sub s_cargarControlInformacion()
        If a_int_idDocumento > 0 Then
            inf_documento.a_int_id = a_int_idDocumento
        End If
        inf_documento.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
    End Sub


    ''' <summary>
    ''' Builds a one-row, one-cell table for the document header. It loads m_obj_documento on demand
    ''' when needed.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As New Table()
        Dim tbr_fila As New TableRow()
        Dim tcl_celda As New TableCell()

        ' The document is loaded when none is cached and the id is positive. It is also reloaded
        ' when the cached one has id 0, so a document saved since the cache was made gets its real
        ' data.
        If m_obj_documento Is Nothing AndAlso a_int_idDocumento > 0 Then
            m_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual())
        ElseIf m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id = 0 Then
            m_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual())
        End If

        ' For a loaded document, the cell shows the number label, the status name and the document
        ' text, separated by two non-breaking spaces each.
        If m_obj_documento IsNot Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                Dim lbl_documento As Label = New Label()
                Dim lbl_estado As Label = New Label()
                lbl_documento.CssClass = "lbl_textoInformacion"
                lbl_estado.CssClass = "lbl_etiquetaInformacion"

                ' The status text comes from the doc_estadoTipoDocumento record, looked up by the
                ' document's state id.
                lbl_estado.Text = (New samm_datos.doc_estadoTipoDocumento(m_obj_documento.a_int_id_estadoTipoDocumento).a_str_estadoTipoDocumento)
                lbl_documento.Text = .a_str_documento

                tcl_celda.Controls.Add(f_lbl_numeroDoc(m_obj_documento.a_int_id, True))
                tcl_celda.Controls.Add(New LiteralControl("&nbsp;&nbsp;"))
                tcl_celda.Controls.Add(lbl_estado)
                tcl_celda.Controls.Add(New LiteralControl("&nbsp;&nbsp;"))
                tcl_celda.Controls.Add(lbl_documento)
            End With
        Else
            ' With no saved document, the cell is left empty but forced to 10px high, so the
            ' header keeps its space.
            tcl_celda.Style.Item("height") = "10px"
        End If
        tbr_fila.Controls.Add(tcl_celda)
        tbl_tabla.Controls.Add(tbr_fila)

        Return tbl_tabla

    End Function

End Class
End Namespace
