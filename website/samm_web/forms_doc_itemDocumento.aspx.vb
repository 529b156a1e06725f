' Code-behind for the page that edits the item lines of a document: categories, catalogue items,
' their duplication, serial popups, genealogy and change history. View-state-backed properties
' carry ids, lookup tables and document objects from one postback to the next, while the two
' genealogy properties last only for the current request. Init registers the client scripts and,
' when the URL carries "d=", checks the special-page permission and the preliquidation flag. Load
' then sets the per-type item permissions, loads options and the page on the first request, and
' builds the tabs on every request. Grid row commands dispatch to duplication, popups and a
' history bubble.
Imports samm_logica
Imports samm_logica.Alertas
Imports samm_logica.DespachoDocumento
Imports samm_logica.ItemDocumentoModels
Imports System.Data.Common
Imports samm_logica.TerceroModels
Imports samm_logica.OrdenModels
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento

    ''' <summary>
    ''' Backed by ViewState so the value survives postbacks; before it is first set, the missing key
    ''' yields Nothing, which converts to 0 for Integer properties and False for Boolean ones.
    ''' </summary>
    Private Property a_int_idItem() As Integer
        Get
            Return Me.ViewState("a_int_idItem")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_idItem") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the document being edited; new categories, duplicated items, totalization, the serial
    ''' popup parameter and the quotation lookup all read it.
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            Return Me.ViewState("a_int_idDocumento")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_idDocumento") = value
        End Set
    End Property

    Private Property a_int_idCatalogo() As Integer
        Get
            Return Me.ViewState("a_int_idCatalogo")
        End Get
        Set(value As Integer)
            Me.ViewState("a_int_idCatalogo") = value
        End Set
    End Property

    ''' <summary>
    ''' A DataTable kept here is serialized into the page's view state on every round trip, so its
    ''' rows travel to the browser and back.
    ''' </summary>
    Private Property a_dtt_inventarioCatalogo() As DataTable
        Get
            Return Me.ViewState("a_dtt_inventarioCatalogo")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_inventarioCatalogo") = value
        End Set
    End Property

    Private Property a_dtt_subtiposCatalogo() As DataTable
        Get
            Return Me.ViewState("a_dtt_subtiposCatalogo")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_subtiposCatalogo") = value
        End Set
    End Property

    Private Property a_dtt_catalogoTempario() As DataTable
        Get
            Return Me.ViewState("a_dtt_catalogoTempario")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_catalogoTempario") = value
        End Set
    End Property

    ''' <summary>
    ''' Whole data objects are stored in ViewState, so their types must be serializable for the page
    ''' to persist them.
    ''' </summary>
    Private Property a_obj_documento() As capadatos.samm_datos.doc_documento
        Get
            Return Me.ViewState("a_obj_documento")
        End Get
        Set(value As capadatos.samm_datos.doc_documento)
            Me.ViewState("a_obj_documento") = value
        End Set
    End Property

    Private Property a_obj_moneda() As capadatos.samm_datos.gen_moneda
        Get
            Return Me.ViewState("a_obj_moneda")
        End Get
        Set(value As capadatos.samm_datos.gen_moneda)
            Me.ViewState("a_obj_moneda") = value
        End Set
    End Property

    Private Property a_obj_subtipoDocumento() As capadatos.samm_datos.doc_subtipoDocumento
        Get
            Return Me.ViewState("a_obj_subtipoDocumento")
        End Get
        Set(value As capadatos.samm_datos.doc_subtipoDocumento)
            Me.ViewState("a_obj_subtipoDocumento") = value
        End Set
    End Property

    Private Property a_dtt_iemsPadre() As DataTable
        Get
            Return Me.ViewState("a_dtt_iemsPadre")
        End Get
        Set(value As DataTable)
            Me.ViewState("a_dtt_iemsPadre") = value
        End Set
    End Property

    ''' <summary>
    ''' Read as False until set, because the missing key converts to False.
    ''' </summary>
    Private Property a_bol_permiteCantidadesNegativas() As Boolean
        Get
            Return Me.ViewState("a_bol_permiteCantidadesNegativas")
        End Get
        Set(value As Boolean)
            Me.ViewState("a_bol_permiteCantidadesNegativas") = value
        End Set
    End Property

    Private Property a_bol_permiteDuplicarItem() As Boolean
        Get
            Return Me.ViewState("a_bol_permiteDuplicarItem")
        End Get
        Set(value As Boolean)
            Me.ViewState("a_bol_permiteDuplicarItem") = value
        End Set
    End Property

    Private Property a_bol_editarDetalleTempario() As Boolean
        Get
            Return Me.ViewState("a_bol_editarDetalleTempario")
        End Get
        Set(value As Boolean)
            Me.ViewState("a_bol_editarDetalleTempario") = value
        End Set
    End Property

    'Propiedad para el manejo de preliquidaciones
    Private Property m_bln_esPreliquidacion() As Boolean
        Get
            ' Only assigned in Page_Init1 on a special-page URL; on other URLs it keeps whatever
            ' view state holds, or False.
            Return Me.ViewState("m_bln_esPreliquidacion")
        End Get
        Set(value As Boolean)
            Me.ViewState("m_bln_esPreliquidacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Not backed by ViewState, so these two values live only for the current request.
    ''' </summary>
    Private Property a_lst_itemsGenealogiaDocumento_desc As List(Of GenealogiaItemDocumento)
    Private Property a_obj_itemsGenealogiaDocumento_asc As GenealogiaItemDocumento

    ''' <summary>
    ''' Runs in Init, before Load, and does its setup only on the first request; the popup
    ''' assignment at the end happens on postbacks as well.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        If Not IsPostBack Then
            Dim a_obj_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())

            'Por ahora aca, para los tipos de documento que tengan pagina especial
            If Split(Request.RawUrl, "d=").Length > 1 Then
                ' Any "d=" in the raw URL marks a special page; the subtype is loaded to get its
                ' document type for the permission check.
                Dim l_obj_subtipoDocumento As New capadatos.samm_datos.doc_subtipoDocumento(
                    Me.m_obj_documento.a_int_id_subtipoDocumento, f_int_usuarioActual()
                )

                ' Validar permisos sobre la página especial
                Dim l_str_pagina As String =
                    Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

                ' The page name is the last path segment without ".aspx", e.g.
                ' "/app/forms/doc/forms_doc_itemDocumento.aspx" gives "forms_doc_itemDocumento";
                ' without permission the user is redirected away.
                If Not a_obj_seguridad.f_bol_permisoPaginaEspecial(
                    l_obj_subtipoDocumento.a_int_id_tipoDocumento,
                    l_str_pagina
                ) Then
                    Response.Redirect("../../forms/publica/actualizacion.htm")
                End If
                ' The preliquidation flag is computed here and kept in ViewState, so later
                ' postbacks reuse it without recomputing.
                m_bln_esPreliquidacion = Documento.f_bol_esPreliquidacion(l_obj_subtipoDocumento, "01")
            End If

            ' The application version is appended as a query string, so browsers fetch the scripts
            ' again when the version changes.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page),
                                                      "local", "../../js/Bodega/Localizacion.js?" + Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page),
                                                      "arbol", "../../js/interfaz/arbol.js?" + Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page),
                                                      "habilitarCheck",
                                                      "../../js/Documento/Documentos.js?" + Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page),
                                                      "envioCorreos",
                                                      "../../js/Documento/EnvioCorreos.js?" + Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page),
                                                      "ItemDocumento",
                                                      "../../js/Documento/ItemDocumento.js?" + Aplicacion.f_str_version())

        End If
        ' Outside the IsPostBack block, so the base page's popup refers to this page's pop control
        ' on every request.
        MyBase.popup = pop

    End Sub

    ''' <summary>
    ''' Shows the "urgent" grid column only when the document type is marked urgent. The column is
    ''' found by comparing its header with the resource text, so a column whose header differs is
    ''' not toggled.
    ''' </summary>
    Public Sub s_campoEsurgente()

        Dim l_obj_tipoDocumento As New capadatos.samm_datos.doc_tipoDocumento(m_enu_tipoDocumento, f_int_usuarioActual())
        If l_obj_tipoDocumento.a_bol_esUrgente = True Then
            For Each grd_Columnas As DataControlField In grd_itemDocumento.Columns
                If grd_Columnas.HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla",
                                                                "doc_itemdocumento_esurgente") Then
                    grd_Columnas.Visible = True
                End If
            Next
        Else
            For Each grd_Columnas As DataControlField In grd_itemDocumento.Columns
                If grd_Columnas.HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla",
                                                                "doc_itemdocumento_esurgente") Then
                    grd_Columnas.Visible = False
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Permissions are set on every request, including postbacks, before any first-load work.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        s_establecerPermisosItemDocumento()

        pnl_opcion.GroupingText = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_opcion_opcion")
        ' When collapsed the panel shows its group caption, and when expanded it shows "-".
        clp_opcion.ExpandedText = "-"
        clp_opcion.CollapsedText = pnl_opcion.GroupingText

        If (IsPostBack = False) Then
            chb_mostrarUbicacionesExistencia.Checked = f_bol_mostrarExistencias()
            s_cargarOpciones()
            s_cargarPagina(True)
        End If

        ' Tabs are built on every request, outside the first-load block.
        s_crearTabs()

    End Sub

    ''' <summary>
    ''' Each flag comes from the current role's permissions for this document type and an action
    ''' key, e.g. "editarIva" or "borrarLinea".
    ''' </summary>
    Private Sub s_establecerPermisosItemDocumento()
        Dim l_obj_seguridad As New Seguridad(f_str_rolActual(), f_dtt_permisos())
        m_bol_editarPlaneado = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarPlaneado")
        m_bol_editarValorUnitario = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                    "editarValorUnitario")
        m_bol_mostrarValorUnitario = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                     "MostrarValoresLista")
        m_bol_editarDescuento = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                "editarDescuento")
        m_bol_editarIva = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarIva")
        m_bol_borrarLinea = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "borrarLinea")
        m_bol_insertarCategoria = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                  "insertarCategoria")
        m_bol_insertarEquipo = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "insertarEquipo")
        m_bol_insertarActividad = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                  "insertarActividad")
        m_bol_insertarRepuesto = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                 "insertarRepuesto")
        m_bol_insertarTempario = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                 "insertarTempario")
        m_bol_insertarProducto = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento,
                                                                                 "insertarProducto")
        m_bol_insertarOtro = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "insertarOtro")
        m_bol_editarLinea = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarLinea")
        m_bol_editaTempario = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarTempario")
        m_bol_importarItems = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "importar")
        m_bol_editarItem = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarItem")
        m_bol_cantAuxiliar = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "cantidadAuxiliar")

        ' For quotations the VAT flag is replaced outright: VAT is editable only when the
        ' quotation is not AIU, whatever the role permission said.
        If m_enu_tipoDocumento = enu_tipoDocumento.Cotizacion Then
            Dim l_obj_cotizacion200 = New capadatos.samm_datos.doc_documento_cotizacion(Me.a_int_idDocumento, -1)
            m_bol_editarIva = Not l_obj_cotizacion200.a_bol_esAIU
        End If

        m_bol_mostrarMargen = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "mostrarMargen")
        m_bol_editarMargen = l_obj_seguridad.f_bol_tienePermisoItemDocumento(m_enu_tipoDocumento, "editarMargen")
        ' The margin calculation mode is chosen per current company, not per document type.
        m_enu_calcularMargen = Documento.f_enu_obtenerCalculoMargen(f_str_empresaActual())

    End Sub


    ''' <summary>
    ''' Clicking the add-item button inserts an empty category.
    ''' </summary>
    Protected Sub bti_agregarCatalogo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) _
        Handles bti_agregarItem.Click
        s_agregarCategoria()
    End Sub

    ''' <summary>
    ''' A category is an item with catalogue id 0, zero planned quantity and empty text, placed
    ''' under the item returned by f_int_itemSuperior.
    ''' </summary>
    Private Sub s_agregarCategoria()
        Dim l_obj_documentoDetalle As New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual())

        l_obj_documentoDetalle.a_int_id_itemDocumento_superior = f_int_itemSuperior()

        With l_obj_documentoDetalle
            .a_int_id_catalogo = 0
            .a_dbl_cantidadPlaneado = 0
            .a_int_id_documento = Me.a_int_idDocumento
            .a_int_id_itemDocumento_superior = f_int_itemSuperior()
            .a_str_itemDocumento = ""
        End With

        'Insertar la categoria en el documento de sistemas
        lbl_mensaje.Text = Documento.f_str_guardarItemDocumento(l_obj_documentoDetalle, True,
                                                                f_str_licencia(True),
                                                                f_str_empresaActual("doc_itemdocumento"),
                                                                f_int_usuarioActual())
        ' An empty message from the save means success, and only then is the page reloaded; any
        ' other text stays in the label as the error.
        If lbl_mensaje.Text = "" Then s_cargarPagina(True)

    End Sub

    Protected Sub grd_itemDocumento_RowCommand(sender As Object, e As GridViewCommandEventArgs) _
        Handles grd_itemDocumento.RowCommand

        ' An empty CommandArgument is treated as 0; otherwise the argument is converted to the
        ' item id.
        Dim l_int_index As Integer = IIf(e.CommandArgument = "", 0, e.CommandArgument)

        'Sortear las acciones programadas 
        Select Case e.CommandName

            Case "duplicar"
                ' Id 0 means the row had no id, so nothing is copied. After a copy the document is
                ' totalized again, so totals include the new lines before reloading.
                If l_int_index > 0 Then ' valida que el item a duplicar exista.
                    ' A returned id of 0 means the insert did not produce a new row.
                    If f_int_duplicarItem(l_int_index, -1) = 0 Then
                        lbl_mensaje.Text = "$$Fallo al duplicar item: no se obtuvo el id del nuevo item"
                        Exit Select
                    End If
                    Documento.f_str_totalizarDocumento(a_int_idDocumento, True, f_str_empresaActual(),
                                                       f_int_usuarioActual())
                    s_cargarPagina(True)
                Else
                    lbl_mensaje.Text = "$$Fallo al duplicar item: no se obtuvo el id del item origen"
                End If

            Case "serial"
                Dim l_obj_imageButton As ImageButton
                l_obj_imageButton = DirectCast(e.CommandSource, ImageButton)
                ' Only the two serial icons, complete and missing, open the popup; other images on
                ' the same command do nothing.
                If l_obj_imageButton.ImageUrl = "~/images/iconos/totalSerial.png" Or
                    l_obj_imageButton.ImageUrl = "~/images/iconos/faltanteSerial.png" Then

                    ' With argument 0 the popup receives the command name "serial" instead of an
                    ' item id.
                    If e.CommandArgument = 0 Then
                        s_abrirPop(e.CommandName)
                    Else
                        s_abrirPop(l_int_index)
                    End If
                End If
                l_obj_imageButton = Nothing
            Case "genealogia"
                ' Reads the item's text for the popup title, e.g. "Pump A - <genealogy caption>",
                ' and assumes the id matches one row. The id is passed to the genealogy control.
                Dim l_dtt_historico As System.Data.DataTable =
                        capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id = " & l_int_index,
                                                                                       String.Empty,
                                                                                       "id, itemDocumento",
                                                                                       f_str_empresaActual())
                s_propiedadesPopup("doc/pop_genealogiaItemDocumento.ascx",
                                   l_dtt_historico.Rows(0)("itemDocumento") & " - " &
                                   f_str_textoDesdeArchivoRecurso("res_etiquetas_doc",
                                                                  "pop_genealogiaItemDocumento"),
                                   l_int_index)

            Case "historico"
                ' Only the first row's "Resumen" column is shown; when there are no rows, no
                ' bubble is registered.
                Dim l_dtt_historico As System.Data.DataTable =
                  capadatos.samm_datos.doc_itemDocumento.f_dtt_HistoricoDocumento(l_int_index)
                ' Verificar si hay datos antes de mostrar el Bocadillo
                If l_dtt_historico.Rows.Count > 0 Then
                    ' The summary is inserted into the HTML as it is, so any markup in it is
                    ' rendered.
                    Dim l_str_historicoDocumento As String = l_dtt_historico.Rows(0)("Resumen").ToString()
                    Dim l_obj_imageButton As ImageButton = DirectCast(e.CommandSource, ImageButton)

                    ' HTML para el contenido del Bocadillo
                    Dim l_str_bocadilloHTML As String = "<div align=""right""><a href=""#"" onclick=""ocultar_bocadillo(); return false;""><font color=""red""><b>[X]</b></font></a></div><br><br><div id=""historicoDocumento""> " & l_str_historicoDocumento & "</div>"

                    ' Asegurarse de que el contenido se pueda insertar sin errores
                    l_str_bocadilloHTML = l_str_bocadilloHTML.Replace("\", "\\").Replace("'", "\'").Replace(vbCrLf, "\n").Replace(ControlChars.Lf, "\n")

                    ' Construir el script dinámicamente con un delay de 100 ms
                    Dim l_str_script As String = $"setTimeout(function() {{   var btn = document.getElementById('{l_obj_imageButton.ClientID}');   if (btn) {{     var rect = btn.getBoundingClientRect();     var btnEvent = {{       target: btn,       srcElement: btn     }};     s_mostrarBocadillo(btnEvent, '{l_str_bocadilloHTML}');   }} }}, 100);"

                    ' Registrar el script para ejecutarse en el cliente
                    ScriptManager.RegisterStartupScript(Me, Me.GetType(), "MostrarBocadillo", l_str_script, True)
                End If

        End Select

    End Sub

    Private Sub s_abrirPop(p_str_id As String)
        Dim l_ctl_forms As FormularioASPX = Page
        l_ctl_forms.popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_campoGrilla",
                                                                        "equ_equipo_equipo_serial")
        l_ctl_forms.popup.a_str_control = "doc/pop_equiposSeriales.ascx"
        l_ctl_forms.popup.a_str_parametro = p_str_id & "|" & Me.a_int_idDocumento
        l_ctl_forms.popup.a_bol_mostrarSAMM = True
        l_ctl_forms.popup.a_bol_visible = True
        l_ctl_forms.Visible = True

    End Sub

    ''' <summary>
    ''' Copies an item by loading it, clearing its id and inserting it again. The new id comes back
    ''' in a_int_id and is returned, so 0 means no row was created. When the parent argument is -1
    ''' or 0, the copy keeps the original's parent and becomes its sibling.
    ''' </summary>
    Private Function f_int_duplicarItem(p_int_idOriginal As Integer, Optional p_int_id_itemPadre As Integer = -1) As Integer

        Dim l_obj_itemDocumentoC1 As New capadatos.samm_datos.doc_itemDocumento(p_int_idOriginal, f_int_usuarioActual())
        ' With id 0 the insert creates a new row instead of targeting the original.
        l_obj_itemDocumentoC1.a_int_id = 0
        If p_int_id_itemPadre > 0 Then
            l_obj_itemDocumentoC1.a_int_id_itemDocumento_superior = p_int_id_itemPadre
        End If

        l_obj_itemDocumentoC1.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

        ' Only a category (catalogue id 0) that was inserted successfully has its children copied,
        ' and they are re-parented to the new copy.
        If l_obj_itemDocumentoC1.a_int_id_catalogo = 0 And l_obj_itemDocumentoC1.a_int_id > 0 Then
            'A070 3 y 4.- se recorre la tabla y se obtiene cada item marcado como subordinado de la categoria
            Dim l_dtt_itemsSubordinados As DataTable

            ' The children are read from the original's id in id order, and each is copied
            ' recursively, depth-first. For example, category 10 with item 11 and sub-category 12
            ' holding 13 gives a new category X, copies of 11 and 12 under X, and a copy of 13
            ' under the copy of 12.
            l_dtt_itemsSubordinados =
                    capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(
                        "id_itemdocumento_superior=" & p_int_idOriginal, "id", "id", f_str_empresaActual())
            For Each l_dtr_itemSub As DataRow In l_dtt_itemsSubordinados.Rows
                f_int_duplicarItem(l_dtr_itemSub("id"), l_obj_itemDocumentoC1.a_int_id)
            Next
        End If

        Return l_obj_itemDocumentoC1.a_int_id
    End Function

End Class
End Namespace
