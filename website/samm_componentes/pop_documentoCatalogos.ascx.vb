' Shows, inside a popup, the catalogs passed in by the caller along with the recent documents that
' already contain each one, and lets the user tick catalogs to add them as items of the current
' document. The caller hands in a pipe-separated parameter. s_establecerParametro passes it to
' s_mostrarCatalogos, which builds an in-memory table with an HTML history column per catalog and
' binds it to grvCatalogos. On the accept click, f_str_insertarCatalogos walks the grid rows,
' turns each checked row into a doc_itemDocumento with quantity, price, tax and discount filled
' in, and saves it. The target document is read again from the request URL at that point, not from
' the parameter.
Imports System.Web.UI.WebControls
Imports samm_logica.Seguridad
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Public Class controles_gas_pop_documentoCatalogos
    Inherits Componente

    Protected WithEvents lblDocumentos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents grvCatalogos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lblDocCreado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblNoDoc As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblMensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    ''' <summary>
    ''' Backed by ViewState so it survives postbacks; when the key was never stored, CInt(Nothing)
    ''' yields 0, which f_int_itemSuperior treats as having no item.
    ''' </summary>
    Private Property a_int_idItem() As Integer
        Get
            Return CInt(ViewState("a_int_idItem"))
        End Get
        Set(ByVal p_int_idItem As Integer)
            ViewState("a_int_idItem") = p_int_idItem
        End Set
    End Property

    Private Property a_int_idDocumento() As Integer
        Get
            Return CInt(ViewState("a_int_idDocumento"))
        End Get
        Set(ByVal p_int_idDocumento As Integer)
            ViewState("a_int_idDocumento") = p_int_idDocumento
        End Set
    End Property

    ''' <summary>
    ''' Expects the current document id and a comma-separated catalog id list joined by a pipe:
    ''' "15|3,8" gives document "15" and catalogs "3,8". Text without a pipe makes strPae(1) throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim strPae() As String = p_str.Split(Chr(124))
        Dim p_str_idDocumentoActual As String = strPae(0)
        Dim p_str_Catalogo As String = strPae(1)

        s_mostrarCatalogos(p_str_idDocumentoActual, p_str_Catalogo)
        ' The accept button is shown on every call, even when the grid ends up with no rows.
        bti_aceptar.Visible = True
        ' HeaderRow is only dereferenced when rows were bound; the header checkbox passes the
        ' grid's client id and current row count to the page script habilitarTodos.
        If (grvCatalogos.Rows.Count > 0) Then
            CType(grvCatalogos.HeaderRow.FindControl("chb_habilitar"), CheckBox).Attributes("onclick") = "javascript:habilitarTodos(this,'" & grvCatalogos.ClientID & "'," & grvCatalogos.Rows.Count & ");"
        End If

    End Sub

    ''' <summary>
    ''' Returns a_int_idItem only when it is positive and the stored item has no catalog
    ''' (id_catalogo = 0); every other case returns 0, and that value becomes the superior item of
    ''' each new item.
    ''' </summary>
    Private Function f_int_itemSuperior() As Integer
        Dim p_int_itemSuperior As Integer = 0
        If a_int_idItem > 0 Then
            Dim l_doc_itemDocumento As doc_itemDocumento = New doc_itemDocumento(a_int_idItem, web.f_int_usuarioActual)
            If l_doc_itemDocumento.a_int_id_catalogo = 0 Then
                p_int_itemSuperior = Me.a_int_idItem
            End If
        End If
        Return p_int_itemSuperior
    End Function

    ''' <summary>
    ''' Works out which document types the current role may read items from, collects recent item
    ''' rows for the requested catalogs within those types, and renders, per catalog, an HTML table
    ''' of the documents holding them. If the current subtype has no active doc_subtipolectura row,
    ''' nothing is bound and an empty item is saved instead.
    ''' </summary>
    Private Sub s_mostrarCatalogos(ByVal p_int_idDocumentoActual As String, ByVal p_str_Catalogo As String)
        Dim l_seg As Seguridad = New Seguridad

        ' Permissions must be loaded for the current role before f_bol_permisoPaginaEspecial is
        ' checked in the loop below.
        l_seg.s_setPermisos(web.f_str_rolActual)
        'Aqui se debe obtener los documentos , que se encuentran debajo del documento Seleccionado
        Dim l_str_id_doc_tipoDocumentoOrigen As String = 0
        Dim l_doc_documento = New doc_documento(p_int_idDocumentoActual, "01")
        Dim l_int_id_tipodocumento = l_doc_documento.a_int_id_tipodocumento

        ' Each active row links the current document's subtype to an origin subtype; the origin's
        ' document type is kept only if the role has the itemDocumento special page permission.
        Dim l_dttdoc_subtipoLectura As DataTable = doc_subtipoLectura.f_dttdoc_subtipoLecturas("id_subtipoDocumento = " & l_doc_documento.a_int_id_subtipoDocumento & " and active = 1", "id_subtipoDocumento_origen", "*", web.f_str_empresaActual)

        For Each drw As DataRow In l_dttdoc_subtipoLectura.Rows
            If l_seg.f_bol_permisoPaginaEspecial(drw("doc_subtipoDocumento_origen_id_tipoDocumento"), "itemDocumento") Then
                ' The String starts as "0" and += concatenates, so origin types 5 and 7 give
                ' "05,7," and, after trimming, "05,7". The leading 0 does not change the first
                ' id's value in SQL, and with no permitted rows the list stays "0", so the IN
                ' clause below always has an entry.
                l_str_id_doc_tipoDocumentoOrigen += drw("doc_subtipoDocumento_origen_id_tipoDocumento") & Chr(44)
            End If
        Next
        l_str_id_doc_tipoDocumentoOrigen = l_str_id_doc_tipoDocumentoOrigen.TrimEnd(Chr(44))

        ' Same "0"-seeded list, this time of every subtype belonging to the allowed origin types;
        ' it restricts the item search below.
        Dim l_str_id_doc_subtipoDocumento As String = 0
        Dim l_dttdoc_subtipoDocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento in (" & l_str_id_doc_tipoDocumentoOrigen & ")", "id", "id", web.f_str_empresaActual)
        For Each drw As DataRow In l_dttdoc_subtipoDocumento.Rows
            l_str_id_doc_subtipoDocumento += drw("id") & Chr(44)
        Next
        l_str_id_doc_subtipoDocumento = l_str_id_doc_subtipoDocumento.TrimEnd(Chr(44))


        ' Keeps only non-blank pieces made solely of digits before the list is concatenated into
        ' SQL. For "3, 8,x,,12" the result is "3, 8,12", with pieces kept untrimmed; if no piece
        ' survives, the list is an empty string.
        Dim p_str_Catalogos As String = String.Join(",", If(p_str_Catalogo, "").Split(Chr(44)).Where(Function(x) x.Trim() <> "" AndAlso x.Trim().All(AddressOf Char.IsDigit)))
        ' CInt makes a non-numeric document id throw here before it reaches any SQL text.
        Dim p_str_idDocumento As String = CInt(p_int_idDocumentoActual).ToString()

        ' Reads the current document's subtype from the last returned row; an empty result makes
        ' the row lookup throw.
        Dim l_dtt As DataTable = doc_documento.f_dttdoc_documentos("id=" & p_str_idDocumento & " ", "", "id_subtipoDocumento as subtipoDocActual", "01")
        Dim l_int_id_subtipoDoc As Integer = l_dtt.Rows(l_dtt.Rows.Count - 1)("subtipodocactual")

        'se debe modificar logica, ya que solo para tipoDoc OT,SOl aplica
        Dim l_dttdoc_subtipoLectura_filtro As DataTable = tablas.f_dtt_ejecutarcomando("select id_subtipoDocumento_origen,id_subtipoDocumento from doc_subtipolectura where id_subtipoDocumento =" & l_int_id_subtipoDoc & " and active=1")


        ' The history grid is built only when at least one active doc_subtipolectura row exists
        ' for that subtype; otherwise the Else branch runs.
        If l_dttdoc_subtipoLectura_filtro.Rows.Count <> 0 Then

            'Recupera el numero de registros a mostrar por configuracion

            Dim dtt_cantidadRegistros As DataTable = tablas.f_dtt_ejecutarcomando("select valor from gen_config where modulo='documentos' and config='cantidadRegistros' and active = 1")
            ' Defaults to 10 when gen_config has no active cantidadRegistros entry. Otherwise the
            ' last returned valor wins, and CInt throws on a non-numeric one. The value becomes
            ' the TOP of the item query, e.g. "top 10 id,...".
            Dim int_cantidadRegistros As Integer = 10
            If dtt_cantidadRegistros.Rows.Count > 0 Then
                int_cantidadRegistros = CInt(dtt_cantidadRegistros.Rows(dtt_cantidadRegistros.Rows.Count - 1)("valor"))
            End If
            'Recupera los catalogos involucrados en la solicitud de cotización
            Dim dtt_catalogos As DataTable = cat_catalogo.f_dttcat_catalogos("id in (" & p_str_Catalogos & ")", "id", "id,catalogo,catalogo_codigo,codigoInventario,fechaCreacion,cat_subtipoCatalogo_subtipoCatalogo,cat_subtipoCatalogo_id_tipoCatalogo,precioVenta", web.f_str_empresaActual)
            'Recupera los documentos que contengan los catalogos 
            Dim dtt_catalogosmostrar = New DataTable
            ' Columns added without a type hold strings; documentos receives ready-made HTML, not
            ' a plain value.
            dtt_catalogosmostrar.Columns.Add("id")
            dtt_catalogosmostrar.Columns.Add("Catalogo")
            dtt_catalogosmostrar.Columns.Add("catalogo_codigo")
            dtt_catalogosmostrar.Columns.Add("codigoInventario")
            dtt_catalogosmostrar.Columns.Add("fechaCreacion")
            dtt_catalogosmostrar.Columns.Add("cat_subtipoCatalogo_subtipoCatalogo")
            dtt_catalogosmostrar.Columns.Add("cat_subtipoCatalogo_id_tipoCatalogo")
            dtt_catalogosmostrar.Columns.Add("precioVenta")
            dtt_catalogosmostrar.Columns.Add("documentos")


            ' Ordered newest first across all requested catalogs together, so the TOP limit is
            ' shared. With a limit of 10 and two catalogs, one catalog may take all ten rows and
            ' the other none. estado is resolved by a subquery on doc_estadotipodocumento.
            Dim l_dtt_itemDocumentos As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo in (" & p_str_Catalogos & ") and doc_documento_id_subtipoDocumento in (" & l_str_id_doc_subtipoDocumento & ")", "doc_documento_fecha_fh desc,doc_documento_id_subtipoDocumento,doc_documento_documento_numero", "top " & int_cantidadRegistros & " id,itemDocumento,doc_documento_id_estadoTipoDocumento,doc_documento_fecha_fh,id_documento,doc_documento_prefijo,cat_catalogo_catalogo,cat_catalogo_codigoinventario,id_catalogo,(select estadotipodocumento from doc_estadotipodocumento where id = doc_documento_id_estadoTipoDocumento) as estado ,doc_documento_documento_numero", web.f_str_empresaActual)

            ' With no matching items dtt_catalogosmostrar stays empty, and the grid is still bound
            ' below and shows no rows.
            If l_dtt_itemDocumentos.Rows.Count <> 0 Then
                ' One display row per requested catalog id, in the caller's order, even when no
                ' fetched item refers to it; such rows hold only the inner table's header.
                Dim l_arr_Catalogos() As String = p_str_Catalogos.Split(Chr(44))
                For Each l_str_id As String In l_arr_Catalogos

                    ' Select(...)(0) throws IndexOutOfRangeException when a requested id is
                    ' missing from dtt_catalogos.
                    Dim drwCat = dtt_catalogos.Select("id=" & l_str_id)(0)
                    Dim l_dtwrow = dtt_catalogosmostrar.NewRow
                    l_dtwrow("id") = drwCat("id")
                    l_dtwrow("Catalogo") = drwCat("Catalogo")
                    l_dtwrow("catalogo_codigo") = drwCat("catalogo_codigo")
                    l_dtwrow("fechaCreacion") = drwCat("fechaCreacion")
                    l_dtwrow("cat_subtipoCatalogo_subtipoCatalogo") = drwCat("cat_subtipoCatalogo_subtipoCatalogo")
                    l_dtwrow("cat_subtipoCatalogo_id_tipoCatalogo") = drwCat("cat_subtipoCatalogo_id_tipoCatalogo")
                    l_dtwrow("precioVenta") = drwCat("precioVenta")
                    ' Opens the inner HTML table with its header; each matching document appends a
                    ' row, and the table is closed after the loop.
                    l_dtwrow("Documentos") = "<table><tr class='gri_titulo'><td style='width:200px;'><p>Documentos</p></td><td style='width:200px;'><p>Estado</p></td><td><p>Fecha Crea</p></td><td><p>Valor.Unt</p></td></td><td><p>Equipo/Prov</p></td></tr>"
                    For Each drwdoc As DataRow In l_dtt_itemDocumentos.Rows
                        ' Every catalog scans the whole shared item list and keeps only the items
                        ' whose catalog equals the id just copied.
                        If drwdoc("id_catalogo") = l_dtwrow("id") Then
                            'Se debe consultar el ultimo documento que contenga el itemDocumento
                            Dim l_dtt_docs As DataTable = doc_documento.f_dttdoc_documentos("id=(select id from view_doc_documento where id=" & drwdoc("id_documento") & ")and active=1 and id_tercero_cliente = " & l_doc_documento.a_int_id_tercero_cliente & "", "id", "id,fecha_fh,id_subtipoDocumento", web.f_str_empresaActual)
                            If l_dtt_docs.Rows.Count > 0 Then
                                ' The date is taken as stored in fecha_fh of the last returned
                                ' row, without reformatting.
                                Dim l_str_fechaDoc As String = l_dtt_docs.Rows(l_dtt_docs.Rows.Count - 1)("fecha_fh")
                                Dim l_dtt_itemdocumentoWrok As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=(" & drwdoc("id_catalogo") & ") and id_documento=(select id from view_doc_documento where id=" & drwdoc("id_documento") & ") and active=1", "id", "valorUnitarioPlaneado as valorUnt", web.f_str_empresaActual)
                                ' Unit value of this catalog's active item in that document,
                                ' formatted with the current culture's currency format "c"; if no
                                ' row comes back, the row lookup throws.
                                Dim l_str_val As String = Format(l_dtt_itemdocumentoWrok.Rows(l_dtt_itemdocumentoWrok.Rows.Count - 1)("valorUnt"), "c")
                                If l_dtt_docs.Rows.Count > 0 Then
                                    Dim l_int_IdSubtipoDoc As Integer = l_dtt_docs.Rows(l_dtt_docs.Rows.Count - 1)("id_subtipoDocumento")
                                    Dim drwDtt As DataRow = l_dttdoc_subtipoLectura_filtro.Rows(l_dttdoc_subtipoLectura_filtro.Rows.Count - 1)
                                    ' dv.Count converts to True when non-zero, so the HTML row is
                                    ' appended only if a doc_subtipolectura row matches the
                                    ' current document's subtype.
                                    Dim dv As New DataView(l_dttdoc_subtipoLectura_filtro, "id_subtipoDocumento =" & l_doc_documento.a_int_id_subtipoDocumento, "", DataViewRowState.CurrentRows)
                                    If dv.Count Then
                                        'Si el id_subtipoDocumento_origen es igual al subtipoDoc del doc que contiene el catalogo
                                        Dim l_str_Descripcion As String = ""
                                        ' Document type 7 shows the provider of the item's
                                        ' document; every other type shows equipment text.
                                        If l_int_id_tipodocumento = 7 Then 'si es compra se debe buscar el proveedor
                                            l_str_Descripcion = New ter_tercero(New doc_documento(drwdoc("id_documento"), -1).a_int_id_tercero_proveedor, -1).a_str_tercero
                                        Else
                                            Dim l_dtt_Equipo As DataTable = Nothing
                                            ' The CASE takes the equipment from whichever of the
                                            ' OT, solicitud or cotizacion views matches the
                                            ' document id, else an empty string; the last row's
                                            ' value is used.
                                            l_dtt_Equipo = tablas.f_dtt_ejecutarcomando(" select (CASE  doc.id  When  ot.id then ot.equ_equipo_equipo When  sol.id then sol.equ_equipo_equipo When  cot.id then cot.equ_equipo_equipo  Else '' END) as equipo from   dbo.view_doc_documento AS doc  left join dbo.view_doc_documento_ot AS ot ON doc.id = ot.id LEFT OUTER JOIN dbo.view_doc_documento_solicitud AS sol ON doc.id = sol.id LEFT OUTER JOIN dbo.view_doc_documento_cotizacion AS cot ON doc.id = cot.id where doc.id = " & drwdoc("id_documento"))
                                            l_str_Descripcion = l_dtt_Equipo.Rows(l_dtt_Equipo.Rows.Count - 1)("equipo")
                                        End If

                                        ' Appends one HTML row: a link that opens the document in
                                        ' a new window, its state, date, formatted unit value and
                                        ' the provider or equipment text. The culture's currency
                                        ' decimal separator is passed to the cell's pulsaNumero
                                        ' key handler.
                                        l_dtwrow("Documentos") &= "<tr><td style='width:300px;'><a target=""_blank"" href='../../forms/doc/doc_documento.aspx?id=" & drwdoc("id_documento") & "'>" & drwdoc("doc_documento_prefijo") & " - " & drwdoc("doc_documento_documento_numero") & "</a></td>" & "<td style='width:200px;'>" & drwdoc("estado") & "</td>" & "<td>" & l_str_fechaDoc & "</td>" & "<td onkeypress=""return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"" style='width:200px;'>" & l_str_val & "</td><td style='width:200px;'>" & l_str_Descripcion & "</td></tr>"
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' The inner table is closed and the row added whether or not any document
                    ' matched this catalog.
                    l_dtwrow("Documentos") &= "</table>"
                    dtt_catalogosmostrar.Rows.Add(l_dtwrow)
                Next

            End If

            Dim gv As GridView = Me.grvCatalogos
            ' Header texts holding a comma are localized by passing the part before the first
            ' comma as both arguments to f_str_textoDesdeArchivoRecurso. Once replaced, a header
            ' without a comma is left alone on later calls.
            For Each dcForm As DataControlField In gv.Columns
                If dcForm.HeaderText <> "" Then
                    If dcForm.HeaderText.Contains(Chr(44)) Then
                        dcForm.HeaderText = web.f_str_textoDesdeArchivoRecurso(dcForm.HeaderText.Split(Chr(44))(0), dcForm.HeaderText.Split(Chr(44))(0))
                    End If
                End If
            Next

            ' Rebinding on every call makes the grid reflect only the latest parameter.
            gv.DataSource = dtt_catalogosmostrar
            gv.DataBind()
        Else
            'Caso en que no se inserta ningun registro
            Dim l_itemDocumento As doc_itemDocumento = New doc_itemDocumento(web.f_int_usuarioActual)
            Documento.f_str_guardarItemDocumento(l_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemdocumento"), web.f_int_usuarioActual, True, 0, "")
        End If

    End Sub

    ''' <summary>
    ''' An empty message from the insert closes the popup. Otherwise the message is shown and the
    ''' popup stays open. The page must be a FormularioASPX, or the cast throws.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim p_str_des As String = f_str_insertarCatalogos()
        If p_str_des = "" Then
            CType(Me.Page, FormularioASPX).popup.a_bol_visible = False
        Else
            lblMensaje.Text = p_str_des
        End If
        ' OnAceptar with the itemDocumento command is raised on both outcomes.
        MyBase.OnAceptar(New CommandEventArgs("itemDocumento", ""))
    End Sub

    ''' <summary>
    ''' Adds one item per checked grid row to the document named in the request and returns the
    ''' message from the last save. The result is "" when no row is checked or when that last save
    ''' returned "".
    ''' </summary>
    Function f_str_insertarCatalogos() As String
        Dim l_str_p_des As String = ""
        Dim p_int_idItem As Integer = 0


        Dim p_str_idCatalogos As String = ""
        ' The item's document id comes from the d query value, while l_doc_documento is loaded
        ' from the text after the first "d=" in the raw URL. Both must name the same document,
        ' since its type, currency and client drive pricing below.
        Dim p_str_idDocumento As String = System.Web.HttpContext.Current.Request.QueryString("d")

        Dim l_doc_documento As doc_documento = New doc_documento(CInt(Split(Request.RawUrl, "d=")(1)), web.f_int_usuarioActual)
        ' The subtype is loaded once for a_bol_valUrgente, which is copied onto every new item.
        Dim l_doc_subtipoDocumento As capadatos.samm_datos.doc_subtipoDocumento = New capadatos.samm_datos.doc_subtipoDocumento(l_doc_documento.a_int_id_subtipoDocumento, web.f_int_usuarioActual)

        Dim l_itemDocumento As doc_itemDocumento

        For Each drw As GridViewRow In grvCatalogos.Rows
            Dim l_int_registros As Integer = grvCatalogos.Rows.Count
            ' Reset per row, so it only ever holds one id; appending and then TrimEnd just turn
            ' "12," into "12".
            p_str_idCatalogos = ""
            If (CType(drw.FindControl("chb_habilitar"), CheckBox).Checked) Then
                p_str_idCatalogos &= CType(drw.FindControl("lblId"), Label).Text & ","
                p_str_idCatalogos = p_str_idCatalogos.TrimEnd(",")
                p_int_idItem = CInt(p_str_idCatalogos)
                l_itemDocumento = New doc_itemDocumento(web.f_int_usuarioActual)
                Dim l_catalogo As cat_catalogo = New cat_catalogo(CInt(p_int_idItem), web.f_int_usuarioActual)

                With l_itemDocumento
                    .a_int_id_catalogo = CInt(p_str_idCatalogos)
                    ' Catalog type 3 uses its activity's estimated duration as planned quantity;
                    ' every other type plans 1.
                    If l_catalogo.a_int_id_tipoCatalogo() = 3 Then
                        Dim l_cat_catalogo_actividad = New capadatos.samm_datos.cat_catalogo_actividad(p_int_idItem, -1)
                        .a_dbl_cantidadPlaneado = l_cat_catalogo_actividad.a_dbl_duracionEstimada
                    Else
                        .a_dbl_cantidadPlaneado = 1
                    End If

                    .a_int_id_documento = CInt(p_str_idDocumento)
                    .a_int_id_itemDocumento_superior = f_int_itemSuperior()
                    .a_str_itemDocumento = l_catalogo.a_str_catalogo
                    ' Only document type 9 copies the catalog's sale price and its tax rate onto
                    ' the item; other types keep the constructor's values.
                    If l_doc_documento.a_int_id_tipodocumento = 9 Then
                        .a_dbl_valorUnitarioPlaneado = l_catalogo.a_dbl_precioVenta()
                        .a_dbl_porciva = New capadatos.samm_datos.gen_impuesto(l_catalogo.a_int_id_impuesto, -1).a_dbl_valor
                    End If

                    Dim l_str_porcdto As String = ""
                    Dim l_dttcat_catalogo_listaprecios = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & l_itemDocumento.a_int_id_listaprecio & " and id_catalogo=" & l_itemDocumento.a_int_id_catalogo, "", "", web.f_str_empresaActual)


                    'Extension... logica para buscar el % de descuento.... Mirar si hay un precio superior al particular para descontar.
                    If l_doc_documento.a_int_id_tipodocumento = 7 Then 'si es compra se debe buscar el proveedor
                        Dim l_ter_sucursal As New ter_sucursal(l_doc_documento.a_int_id_tercero_cliente, web.f_str_empresaActual)

                        ' For document type 7, walks the client's active price lists in order. A
                        ' list counts only if its currency equals the document's and it is flagged
                        ' for purchase. The first row with porcDto above 0 sets the discount and
                        ' ends both loops.
                        Dim listaId As String = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & l_doc_documento.a_int_id_tercero_cliente & ")", "", "", ""), "id_listaprecio", ",")
                        If listaId <> "" Then
                            Dim lista() As String = listaId.Split(",")
                            For Each l_str_idLista As String In lista
                                If samm_logica.Miscelanea.EsNumero(l_str_idLista) Then
                                    Dim cat_listaPrecio As New capadatos.samm_datos.cat_listaPrecio(l_str_idLista, "01")
                                    If cat_listaPrecio.a_int_id_moneda = l_doc_documento.a_int_id_moneda And cat_listaPrecio.a_bol_paraCompra Then
                                        Dim tabla As DataTable = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & cat_listaPrecio.a_int_id & " and id_catalogo =" & p_int_idItem, "", "id,porcDto", "01")
                                        For Each rowActual As DataRow In tabla.Rows
                                            'Buscar o el valor desde la tabla de menores precios o por medio de la scope.
                                            If Not IsDBNull(rowActual("porcDto")) AndAlso rowActual("porcDto") > 0 Then
                                                l_str_porcdto = rowActual("porcDto")
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                                If l_str_porcdto <> "" Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    'Final extension

                    Dim l_str_procePrecioId As String = Catalogo.dtt_preciosCompraXCatalogoDTO(l_doc_documento.a_int_id, p_int_idItem, l_doc_documento.a_int_id_moneda)
                    ' A non-empty result from dtt_preciosCompraXCatalogoDTO sets the discount now,
                    ' but a discount found by either price-list pass overwrites it further down: 5
                    ' from here and 8 from a list leaves 8.
                    If l_str_procePrecioId <> "" Then
                        .a_dbl_porcdto = CDbl(l_str_procePrecioId)
                    End If
                    'extension 2 ... logica para buscar el catalogo_Listaprecio Descripcion
                    Dim l_str_catalogoListaPrecio As String = ""
                    If l_doc_documento.a_int_id_tipodocumento = 7 Then 'si es compra se debe buscar el proveedor
                        Dim l_ter_tercero As New capadatos.samm_datos.ter_tercero(l_doc_documento.a_int_id_tercero_proveedor, web.f_int_usuarioActual)

                        ' Repeats the search over the provider's lists and also takes the
                        ' catalogo_listaPrecio description. Because l_str_porcdto is shared, if
                        ' the first pass already found a discount, this loop stops after the first
                        ' entry of the provider's list. That list's discount replaces the earlier
                        ' one only if it has a positive porcDto.
                        Dim listaId As String = samm_logica.Miscelanea.f_str_campoToComas(capadatos.samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & l_ter_tercero.a_int_id & ")", "", "", ""), "id_listaprecio", ",")
                        If listaId <> "" Then
                            Dim lista() As String = listaId.Split(",")
                            For Each l_str_idLista As String In lista
                                If samm_logica.Miscelanea.EsNumero(l_str_idLista) Then
                                    Dim cat_listaPrecio As New capadatos.samm_datos.cat_listaPrecio(l_str_idLista, "01")
                                    If cat_listaPrecio.a_int_id_moneda = l_doc_documento.a_int_id_moneda And cat_listaPrecio.a_bol_paraCompra Then
                                        Dim tabla As DataTable = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & cat_listaPrecio.a_int_id & " and id_catalogo =" & p_int_idItem, "", "id,porcDto,catalogo_listaPrecio", "01")
                                        For Each rowActual As DataRow In tabla.Rows
                                            'Buscar o el valor desde la tabla de menores precios o por medio de la scope.
                                            If Not IsDBNull(rowActual("porcDto")) AndAlso rowActual("porcDto") > 0 Then
                                                l_str_porcdto = rowActual("porcDto")
                                                l_str_catalogoListaPrecio = rowActual("catalogo_listaPrecio")
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                                If l_str_porcdto <> "" Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    'Final extension 2


                    If l_str_porcdto <> "" Then
                        .a_dbl_porcdto = Convert.ToDouble(l_str_porcdto)
                    End If

                    If l_str_catalogoListaPrecio <> "" Then
                        ' A price-list description replaces the catalog name as the item's text.
                        .a_str_itemDocumento = l_str_catalogoListaPrecio
                    End If

                    l_itemDocumento.a_bol_esUrgente = l_doc_subtipoDocumento.a_bol_valUrgente
                End With
                ' Each checked row is saved on its own; the message is overwritten, so only the
                ' last saved row's result reaches the caller.
                l_str_p_des = Documento.f_str_guardarItemDocumento(l_itemDocumento, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemdocumento"), web.f_int_usuarioActual, True, 0, "")

            End If
        Next
        ' Raised here whatever the saves returned, before the message goes back to the click
        ' handler.
        MyBase.OnAceptar(New CommandEventArgs("itemDocumento", ""))
        Return l_str_p_des

    End Function

End Class
End Namespace
