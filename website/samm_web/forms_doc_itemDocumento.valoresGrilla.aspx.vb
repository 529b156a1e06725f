' Code-behind for the page that edits a document's item grid. s_estableceTipoDoc loads the
' document named by the "d" query value and records its type, which later decides the tabs. Saving
' always goes through s_actualizarValoresGrilla: f_dtt_agregaraDTTelGRD turns every grid row into
' a DataRow, and the result is handed to Documento.f_str_guardarDetalleDocumento. Deleting first
' collects checked rows with no executed quantity, removes them from the grid, validates the
' affected categories and only then saves. Shared state between these steps lives in
' a_int_idDocumento, m_obj_documento, m_enu_tipoDocumento and the m_bol_insertar* permission
' flags.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_controles
Imports System.Data
Imports System.Web.UI
Imports System.Drawing.Bitmap
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.Label
Imports System.Collections.Generic
Imports System.Web

Namespace samm_web
Partial Class forms_doc_itemDocumento
    Inherits FormularioDocumento

    Protected WithEvents Tabs As controles_generales_tabs
    Protected WithEvents lbl_familia As Label
    Protected WithEvents bus_familia As controles_busquedaAvanzada
    Protected WithEvents lbl_catalogo As Label
    ''' <summary>
    ''' Multi-select catalog search; s_filtrarCatalogoPermisos restricts its SQL filter text by the
    ''' user's insert permissions, and f_str_filtroPermisos may hide it entirely.
    ''' </summary>
    Protected WithEvents bus_catalogo As controles_general_busquedaAvanzadaMultiple

    ''' <summary>
    ''' Rebuilds the item table from the current grid rows and saves it with the document id,
    ''' license, company key, user and document type. An empty returned message means success and
    ''' clears the label; any other text is shown after the "errorGuardar" resource prefix.
    ''' </summary>
    Private Sub s_actualizarValoresGrilla()
        Dim l_str_mensaje As String
        l_str_mensaje = Documento.f_str_guardarDetalleDocumento(f_dtt_agregaraDTTelGRD, a_int_idDocumento, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), _
                                                                f_int_usuarioActual, m_obj_documento.a_int_id_tipodocumento)

        If l_str_mensaje <> "" Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & ": " & l_str_mensaje
            Exit Sub
        End If
        lbl_mensaje.Text = ""

    End Sub


    ''' <summary>
    ''' Filled by s_estableceTipoDoc from the document type's a_bol_esSalida flag.
    ''' </summary>
    Private m_bol_docSalida As Boolean

    Public Overrides Sub s_estableceGenerarDeOtroDoc()

    End Sub

    Public Overrides Sub s_estableceTipoDoc()
        ' A missing "d" parameter yields Nothing, which VB compares as equal to "", so it falls to
        ' the else branch and the id becomes 0.
        If Request.QueryString("d") <> "" Then
            a_int_idDocumento = Request.QueryString("d")
        Else
            a_int_idDocumento = 0
        End If

        ' The type is read from the loaded document rather than the query string, so
        ' m_enu_tipoDocumento always matches the stored document.
        m_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual)
        m_enu_tipoDocumento = m_obj_documento.a_int_id_tipodocumento
        Dim l_obj_tipoDocumento As New doc_tipoDocumento(m_enu_tipoDocumento, -1)
        m_bol_docSalida = l_obj_tipoDocumento.a_bol_esSalida

    End Sub

    ''' <summary>
    ''' Returns the current item id only when that item exists and has no catalog (id_catalogo = 0);
    ''' otherwise 0. Example: a_int_idItem 15 with id_catalogo 0 gives 15; with id_catalogo 8 it
    ''' gives 0; a_int_idItem 0 gives 0 without loading anything.
    ''' </summary>
    Private Function f_int_itemSuperior() As Integer
        Dim l_int_idItemSuperior As Integer = 0
        If a_int_idItem > 0 Then
            Dim l_obj_itemdoc As New doc_itemDocumento(a_int_idItem, f_int_usuarioActual)
            If l_obj_itemdoc.a_int_id_catalogo = 0 Then
                l_int_idItemSuperior = a_int_idItem
            End If
        End If
        Return l_int_idItemSuperior

    End Function

#Region "Filtros"

    'Filtra los tipos de cátalogo autorizados de los roles del usuario 
    Private Sub s_filtrarCatalogoPermisos()
        ' f_str_filtroPermisos returns conditions without a leading "and", so one is added here to
        ' chain them after "id>0" inside the subquery.
        Dim l_str_condicion As String = f_str_filtroPermisos()
        If l_str_condicion <> "" Then
            l_str_condicion = " and " & l_str_condicion
        End If

        ' With no filter yet, the subquery becomes the whole filter; otherwise it is appended only
        ' when the filter does not already contain its " and "-prefixed form, so repeated calls do
        ' not stack the clause.
        If bus_catalogo.a_str_filtros = "" Then
            bus_catalogo.a_str_filtros = "id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 " & l_str_condicion & "))"
        ElseIf bus_catalogo.a_str_filtros <> "" And Not bus_catalogo.a_str_filtros.Contains("and id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0") Then
            bus_catalogo.a_str_filtros &= " and id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo in (select id from cat_tipocatalogo where id>0 " & l_str_condicion & "))"
        End If
    End Sub

    ''' <summary>
    ''' Adds " and id&lt;&gt;N" for each catalog type the user may not insert. Example: only Equipo
    ''' and Repuesto disallowed gives " and id&lt;&gt;Equipo and id&lt;&gt;Repuesto", and
    ''' Substring(4) strips the leading " and". It also hides the family and catalog searches as a
    ''' side effect.
    ''' </summary>
    Private Function f_str_filtroPermisos() As String
        Dim l_str_filtro As String = ""

        If Not m_bol_insertarActividad Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Actividad
        If Not m_bol_insertarEquipo Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Equipo
        If Not m_bol_insertarOtro Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Otros
        If Not m_bol_insertarProducto Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Producto
        If Not m_bol_insertarRepuesto Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Repuesto
        If Not m_bol_insertarTempario Then l_str_filtro &= " and id<>" & enu_tipoCatalogo.Tempario

        ' The category flag takes part only in this hide test, not in the SQL filter, so users who
        ' may insert categories still see the searches.
        If Not m_bol_insertarCategoria And Not m_bol_insertarActividad And Not m_bol_insertarEquipo And Not m_bol_insertarOtro And Not m_bol_insertarProducto And Not m_bol_insertarRepuesto And Not m_bol_insertarTempario Then
            lbl_familia.Visible = False
            lbl_catalogo.Visible = False
            bus_familia.Visible = False
            bus_catalogo.Visible = False
        End If


        ' No restrictions returns an empty string, so the caller adds nothing to the subquery.
        If l_str_filtro = "" Then
            Return ""
        Else
            Return l_str_filtro.Substring(4)
        End If

    End Function

#End Region

#Region "Botones insertar"

    ''' <summary>
    ''' Deletes checked grid items whose executed quantity is zero; checked items with any executed
    ''' quantity are skipped without a message. After deleting, the category genealogy of the
    ''' removed items is validated, and only an empty validation message leads to the save.
    ''' </summary>
    Private Sub s_eliminarItem()
        Dim l_str_strPrecios As Label
        Dim l_str_mensaje As String = ""
        Dim l_lst_listaId As New ArrayList

        ' Ids and row indexes are collected first and rows are deleted in a second loop, so the
        ' Rows collection is not changed while it is enumerated.
        For Each rowGrilla As GridViewRow In grd_itemDocumento.Rows


            If CType(rowGrilla.FindControl("chb_habilitar"), CheckBox).Checked Then
                l_str_strPrecios = CType(rowGrilla.FindControl("lbl_id"), Label)
                Dim l_obj_itemDoc As New doc_itemDocumento(l_str_strPrecios.Text, -1)
                If l_obj_itemDoc.a_dbl_cantidadEjecutado = 0 Then
                    ' Each entry is stored as "id|rowIndex", e.g. "42|3", so one list carries both
                    ' the database id and the grid position.
                    l_lst_listaId.Add(l_str_strPrecios.Text & "|" & rowGrilla.RowIndex)
                End If
            End If
        Next

        Dim l_str_itemEliminar As String = ""
        For Each dato As String In l_lst_listaId
            ' The id part builds a comma list with a leading comma, e.g. ",42,57"; the index part
            ' is passed to DeleteRow.
            l_str_itemEliminar = l_str_itemEliminar & "," & dato.Split("|")(0)
            grd_itemDocumento.DeleteRow(dato.Split("|")(1))
        Next

        If l_str_itemEliminar <> "" Then
            ' Strips the leading comma: ",42,57" becomes "42,57".
            l_str_itemEliminar = l_str_itemEliminar.Remove(0, 1)
            Dim l_dtt_categorias As DataTable = Documento.f_dtt_obtenerGenealogiaXItemsDocumentoXSuperior_desc(l_str_itemEliminar,
                                                                a_int_idDocumento, f_str_empresaActual, f_int_usuarioActual)
            ' The descending genealogy of the removed items is checked for categories left with no
            ' children; the result is a message, empty when valid.
            l_str_mensaje += Documento.f_str_validarCategoriasSinHijos(a_int_idDocumento, l_dtt_categorias, f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual)

            lbl_mensaje.Text = l_str_mensaje.ToString
            If lbl_mensaje.Text = "" Then
                ' The current item is reset before saving so no deleted item stays selected.
                a_int_idItem = 0
                s_actualizarValoresGrilla()
            Else
                ' A non-empty validation result is used as a key into the res_etiquetas_doc
                ' resources rather than shown as is.
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", lbl_mensaje.Text)
            End If
        End If
    End Sub


#End Region

#Region "Datos del formulario"

    ''' <summary>
    ''' Builds one DataRow per grid row in the schema from Documento.f_dtt_tablaParaActualizarItems.
    ''' Rows with lbl_id_itemDoc "0" get every editable column; other rows get only id, level,
    ''' parent, quantity, price and a fixed discount. Order, discount, auxiliary quantity and
    ''' urgency are then set for all rows.
    ''' </summary>
    Private Function f_dtt_agregaraDTTelGRD() As DataTable
        Dim l_dtt_itemDocumento As DataTable = Documento.f_dtt_tablaParaActualizarItems()
        Dim l_drw_itemDoc As DataRow
        Dim l_txt_control As TextBox
        Dim l_txt_precio As TextBox

        Dim l_lbl_label As Label
        Dim l_lbl_superior As Label
        Dim l_lbl_Padremaster As Label
        Dim l_hdd_hiddenfield As HiddenField
        Dim l_chb_control As CheckBox
        Dim l_bus_Control As busquedaAvanzada

        ' These two values are declared outside the loop and carry over between rows: a child row
        ' takes the discount and auxiliary quantity of the last top-level row before it. Example:
        ' a top row with discount 10 followed by two child rows gives all three rows discount 10.
        Dim l_int_cantidadAuxiliar As Integer = 1
        Dim l_dbl_incrementodtoxNivel As Double = 0.0
        Dim l_int_Orden As Integer = 0

        For Each rowGrilla As GridViewRow In grd_itemDocumento.Rows
            l_int_Orden = 0
            l_lbl_Padremaster = CType(rowGrilla.FindControl("lbl_id_itemDoc"), Label)
            l_drw_itemDoc = l_dtt_itemDocumento.NewRow
            ' The label text is compared with 0 through VB's implicit conversion; "0" selects the
            ' full branch.
            If l_lbl_Padremaster.Text = 0 Then


                l_bus_Control = CType(rowGrilla.FindControl("bus_centrocosto"), busquedaAvanzada)
                ' 0 is written first so an unselected search saves 0 rather than its raw value.
                l_drw_itemDoc("id_centroCosto") = 0
                If l_bus_Control.ValorSeleccionado > 0 Then
                    l_drw_itemDoc("id_centroCosto") = l_bus_Control.ValorSeleccionado
                End If

                l_bus_Control = CType(rowGrilla.FindControl("bus_incoterm"), busquedaAvanzada)
                l_drw_itemDoc("id_incoterm") = 0
                If l_bus_Control.ValorSeleccionado > 0 Then
                    l_drw_itemDoc("id_incoterm") = l_bus_Control.ValorSeleccionado
                End If


                l_lbl_label = CType(rowGrilla.FindControl("lbl_id"), Label)
                l_drw_itemDoc("id") = l_lbl_label.Text

                l_chb_control = CType(rowGrilla.FindControl("chb_urgente"), CheckBox)
                l_drw_itemDoc("urgente") = l_chb_control.Checked

                l_lbl_superior = CType(rowGrilla.FindControl("lbl_id_itemDoc_sup"), Label)
                l_drw_itemDoc("id_sup") = l_lbl_superior.Text

                l_txt_control = CType(rowGrilla.FindControl("txt_item"), TextBox)
                l_drw_itemDoc("item") = l_txt_control.Text

                l_lbl_label = CType(rowGrilla.FindControl("lbl_item"), Label)
                ' The level is the character length of the item label, e.g. a five-character label
                ' gives nivel 5.
                l_drw_itemDoc("nivel") = l_lbl_label.Text.Length

                l_hdd_hiddenfield = CType(rowGrilla.FindControl("hdd_idlistaprecio_ppal"), HiddenField)

                ' The raw hidden value is written first and replaced by an integer only when it is
                ' numeric, so non-numeric text is saved as it stands.
                l_drw_itemDoc("id_listaprecio") = l_hdd_hiddenfield.Value
                If EsNumero(l_hdd_hiddenfield.Value) Then
                    l_drw_itemDoc("id_listaprecio") = CInt(l_hdd_hiddenfield.Value)
                End If

                l_txt_control = CType(rowGrilla.FindControl("txt_cantidadAuxiliar"), TextBox)
                l_drw_itemDoc("cantAuxiliar") = f_str_QuitarformatoMoneda(l_txt_control.Text)

                l_hdd_hiddenfield = CType(rowGrilla.FindControl("hdd_vlrenLista"), HiddenField)
                l_drw_itemDoc("vlrlista") = l_hdd_hiddenfield.Value

                l_lbl_label = CType(rowGrilla.FindControl("txt_vlrbase"), Label)
                l_drw_itemDoc("vlrbase") = f_str_QuitarformatoMoneda(l_lbl_label.Text)

                l_hdd_hiddenfield = CType(rowGrilla.FindControl("hdd_porcDescuento"), HiddenField)
                l_drw_itemDoc("porcedescuento") = l_hdd_hiddenfield.Value

                l_txt_control = CType(rowGrilla.FindControl("txt_valorUnitarioPlaneado"), TextBox)
                l_drw_itemDoc("precio") = f_str_QuitarformatoMoneda(l_txt_control.Text)

                l_txt_control = CType(rowGrilla.FindControl("txt_porciva"), TextBox)
                l_drw_itemDoc("porciva") = l_txt_control.Text


                ' Margin columns are filled only for Calcular and Calcular2, each from its own
                ' textbox; any other mode leaves them unset.
                Select Case m_enu_calcularMargen
                    Case enu_calcularMargen.Calcular
                        l_txt_control = CType(rowGrilla.FindControl("txt_porcMargen"), TextBox)
                        l_drw_itemDoc("porcentajeMargen") = l_txt_control.Text
                        l_lbl_label = CType(rowGrilla.FindControl("lbl_margenPlaneado"), Label)
                        l_drw_itemDoc("margenPlaneado") = f_str_QuitarformatoMoneda(l_lbl_label.Text)

                    Case enu_calcularMargen.Calcular2
                        l_txt_control = CType(rowGrilla.FindControl("txt_porcMargen2"), TextBox)
                        l_drw_itemDoc("porcentajeMargen") = l_txt_control.Text
                        l_lbl_label = CType(rowGrilla.FindControl("lbl_margenPlaneado"), Label)
                        l_drw_itemDoc("margenPlaneado") = f_str_QuitarformatoMoneda(l_lbl_label.Text)

                End Select
                l_txt_control = CType(rowGrilla.FindControl("txt_porcdto"), TextBox)
                l_drw_itemDoc("descuento") = l_txt_control.Text

                l_lbl_label = CType(rowGrilla.FindControl("lbl_id_catalogo"), Label)
                l_drw_itemDoc("id_catalogo") = l_lbl_label.Text

                l_lbl_label = CType(rowGrilla.FindControl("lbl_itemDoc_padre_cantidad"), Label)
                l_drw_itemDoc("cantidadPadre") = l_lbl_label.Text

                l_txt_control = CType(rowGrilla.FindControl("txt_cantidadPlaneado"), TextBox)
                l_drw_itemDoc("cantidad") = l_txt_control.Text

                l_lbl_label = CType(rowGrilla.FindControl("lbl_costear"), Label)
                l_drw_itemDoc("costear") = l_lbl_label.Text

            Else
                ' Reduced branch: here l_lbl_superior points at lbl_id_itemDoc, so id_sup is this
                ' row's own parent value, which is non-zero by the branch test.
                l_lbl_label = CType(rowGrilla.FindControl("lbl_id"), Label)
                l_drw_itemDoc("id") = l_lbl_label.Text

                l_lbl_label = CType(rowGrilla.FindControl("lbl_item"), Label)
                l_drw_itemDoc("nivel") = l_lbl_label.Text.Length

                l_lbl_superior = CType(rowGrilla.FindControl("lbl_id_itemDoc"), Label)
                l_drw_itemDoc("id_sup") = l_lbl_superior.Text

                l_txt_control = CType(rowGrilla.FindControl("txt_cantidadPlaneado"), TextBox)
                l_drw_itemDoc("cantidad") = l_txt_control.Text

                l_txt_control = CType(rowGrilla.FindControl("txt_valorUnitarioPlaneado"), TextBox)
                l_drw_itemDoc("precio") = f_str_QuitarformatoMoneda(l_txt_control.Text)

                ' The fixed -5 survives only when chb_editarTempario is checked; otherwise the
                ' discount step below overwrites it.
                l_drw_itemDoc("descuento") = -5
            End If


            Dim l_txt_orden As TextBox
            l_txt_orden = CType(rowGrilla.FindControl("txt_orden"), TextBox)
            ' Blank or absent order textboxes leave the order at 0, since l_int_Orden is reset at
            ' the start of each row.
            If Not l_txt_orden Is Nothing AndAlso l_txt_orden.Text.Trim <> "" Then
                l_int_Orden = CInt(l_txt_orden.Text)
            End If
            l_drw_itemDoc("orden") = l_int_Orden

            ' Discount and auxiliary quantity are inherited by level only outside tempario
            ' editing; when editing the tempario, the values read above are kept.
            If Not chb_editarTempario.Checked Then

                'Valida el porcentaje de descuento
                If CInt(l_lbl_superior.Text) = 0 Then
                    l_txt_control = CType(rowGrilla.FindControl("txt_porcdto"), TextBox)
                    ' Top-level rows start a new running discount; a blank textbox counts as 0.
                    l_dbl_incrementodtoxNivel = IIf(l_txt_control.Text = "", 0, l_txt_control.Text)
                    l_drw_itemDoc("descuento") = l_dbl_incrementodtoxNivel
                End If

                ' Written for every row, so the discount read in the full branch is replaced by
                ' the running value.
                l_drw_itemDoc("descuento") = l_dbl_incrementodtoxNivel

                'Actualiza la cantidadAuxiliar
                If CInt(l_lbl_superior.Text) = 0 Then


                    ' Only top-level rows with m_bol_cantAuxiliar and non-blank text change the
                    ' running auxiliary quantity; otherwise the previous value, initially 1, is
                    ' kept.
                    l_txt_control = CType(rowGrilla.FindControl("txt_cantidadAuxiliar"), TextBox)
                    If m_bol_cantAuxiliar Then
                        If l_txt_control.Text <> "" Then
                            l_int_cantidadAuxiliar = l_txt_control.Text
                        End If
                    End If
                End If
                ' Overrides the cantAuxiliar read from the textbox in the full branch.
                l_drw_itemDoc("cantAuxiliar") = l_int_cantidadAuxiliar

            End If

            ' Read for every row so reduced-branch rows also carry the urgency flag.
            l_chb_control = CType(rowGrilla.FindControl("chb_urgente"), CheckBox)
            l_drw_itemDoc("urgente") = l_chb_control.Checked


            l_dtt_itemDocumento.Rows.Add(l_drw_itemDoc)
        Next


        Return l_dtt_itemDocumento


    End Function
#End Region

#Region "Asignar familia"
#End Region

#Region "Botones eliminar "

    ''' <summary>
    ''' After deleting, the document is reloaded and the stock table is rebuilt for this document's
    ''' catalog items whose subtype affects inventory (id_catalogo, id_bodega, existencia) before
    ''' the page reloads, so the shown stock matches the remaining items.
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminarItem()

        a_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual)

        a_dtt_inventarioCatalogo = cat_catalogo_bodega.f_dttcat_catalogo_bodegas(
                                    "cat_catalogo_id_subtipocatalogo in (select id from view_cat_subtipoCatalogo where cat_tipocatalogo_afectaInventario=1) and id_catalogo " &
                                    "in (select id_catalogo from view_doc_itemdocumento where id_documento=" & a_int_idDocumento & ")", "1",
                                    "id_catalogo,id_bodega, existencia", f_str_empresaActual("cat_catalogo_bodega"))
        s_cargarPagina(True)

    End Sub
#End Region

#Region "Boton Popup"

    ''' <summary>
    ''' Each popup button opens a user control with a title from the doc label resources and passes
    ''' the current document id.
    ''' </summary>
    Protected Sub bti_doc_apptmp_Click(sender As Object, e As ImageClickEventArgs) Handles bti_doc_apptmp.Click
        s_propiedadesPopup("doc/pop_asignaTempario.ascx", f_str_textoDesdeArchivoRecurso("Res_etiquetas_doc", "pop_asignaTempario"), a_int_idDocumento)
    End Sub

    Protected Sub bti_gas_relacion_Click(sender As Object, e As ImageClickEventArgs) Handles bti_gas_relacion.Click
        s_propiedadesPopup("doc/pop_relacionGasto.ascx", f_str_textoDesdeArchivoRecurso("Res_etiquetas_doc", "pop_gastos_relacionados"),
                           a_int_idDocumento)
    End Sub

    Protected Sub bti_recostear_Click(sender As Object, e As ImageClickEventArgs) Handles bti_recostear.Click
        s_propiedadesPopup("doc/pop_recostear.ascx", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_recostear"), a_int_idDocumento)
    End Sub

#End Region

#Region "chb_editarTempario_CheckedChanged"

    ''' <summary>
    ''' The checkbox also decides in f_dtt_agregaraDTTelGRD whether discounts and auxiliary
    ''' quantities are inherited by level, so the items and extra fields are reloaded when it
    ''' changes.
    ''' </summary>
    Protected Sub chb_editarTempario_CheckedChanged(sender As Object, e As EventArgs) Handles chb_editarTempario.CheckedChanged
        s_cargarItems()
        s_configurar_CamposAdicionales()
    End Sub

    ''' <summary>
    ''' Fills drp_modelos with the components of the given equipment. Each name gets ".." once per
    ''' level above 0: nivel 2 gives "....name", nivel 0 leaves it plain. A "-seleccione-" entry
    ''' with value 0 goes first and is selected, with catalog ids as the values of the other
    ''' entries.
    ''' </summary>
    Public Sub s_cargar_datos_modelo(p_int_id_equipo As Integer)
        drp_modelos.Items.Clear()
        Dim l_dtt_modelos As DataTable = Equipo.f_dtt_componentesEquipos(p_int_id_equipo, 0,
                                                                   "id,equipo,[cat_catalogo.equipo_catalogo.equipo] as catalogo,[id_catalogo.equipo] as id_catalogo")
        For Each row As DataRow In l_dtt_modelos.Rows
            Dim l_int_nivel As Integer = row("nivel")
            For index As Integer = 0 To l_int_nivel
                If index > 0 Then
                    row("catalogo") = ".." & row("catalogo")
                End If

            Next
        Next
        Dim l_int_cont As Integer = 0

        drp_modelos.Items.Insert(l_int_cont, New ListItem("-seleccione-", l_int_cont))

        For Each row As DataRow In l_dtt_modelos.Rows
            drp_modelos.Items.Add(New ListItem(row("catalogo"), row("id_catalogo")))
            l_int_cont += 1
        Next

        drp_modelos.SelectedValue = 0
    End Sub

#End Region

#Region "Tabs"
    ''' <summary>
    ''' Tabs show only for quotations, sales orders, service requests and purchase requisitions;
    ''' other types hide the control. Links use "tab,d=id" entries joined by "|". Quotations get
    ''' quienPaga, incentivos and localizacion; the other three types get itemDocumento and
    ''' localizacion and hide quienPaga and incentivos. The active tab is set and s_enlazar runs
    ''' even when hidden.
    ''' </summary>
    Private Sub s_crearTabs()
        If m_enu_tipoDocumento <> enu_tipoDocumento.cotizacion And m_enu_tipoDocumento <> enu_tipoDocumento.Orden_de_venta And m_enu_tipoDocumento <> enu_tipoDocumento.Solicitud_de_servicio And m_enu_tipoDocumento <> enu_tipoDocumento.requisicionDeCompra Then
            Tabs.Visible = False

        Else

            If m_enu_tipoDocumento = enu_tipoDocumento.cotizacion Then
                Tabs.a_str_parametrosLink = "quienPaga,d=" & a_int_idDocumento & "|incentivos,d=" & a_int_idDocumento & "|localizacion,d=" & a_int_idDocumento
            ElseIf m_enu_tipoDocumento = enu_tipoDocumento.Orden_de_venta Or m_enu_tipoDocumento = enu_tipoDocumento.Solicitud_de_servicio Or m_enu_tipoDocumento = enu_tipoDocumento.requisicionDeCompra Then
                Tabs.a_str_parametrosLink = "itemDocumento,d=" & a_int_idDocumento & "|localizacion,d=" & a_int_idDocumento
                Tabs.a_str_tabsOcultos = "quienPaga,incentivos"
            End If

        End If
        Tabs.a_str_tabActivo = "itemDocumento"

        Tabs.s_enlazar()

    End Sub
#End Region

#Region "Otros funciones locales"
    ''' <summary>
    ''' Returns the checked rows' item ids as a comma list, e.g. "5,9", or "" when none is checked;
    ''' ids are converted to Integer before joining.
    ''' </summary>
    Private Function f_str_itemsSeleccionados() As String
        Dim l_str_strPrecios As Label
        Dim l_str_keys As String = ""

        For Each rowGrilla As GridViewRow In grd_itemDocumento.Rows
            If CType(rowGrilla.FindControl("chb_habilitar"), CheckBox).Checked Then
                l_str_strPrecios = CType(rowGrilla.FindControl("lbl_id"), Label)
                Dim l_int_idItem As Integer = l_str_strPrecios.Text
                l_str_keys = l_str_keys & "," & l_int_idItem
            End If

        Next

        If l_str_keys <> "" Then
            Return l_str_keys.Substring(1)
        Else
            Return l_str_keys
        End If
    End Function

    ''' <summary>
    ''' True as soon as a checked row has no catalog, no parent and an option id above 0; otherwise
    ''' False.
    ''' </summary>
    Private Function f_bol_tieneTituloOpcionSeleccionado() As Boolean


        For Each rowGrilla As GridViewRow In grd_itemDocumento.Rows
            Dim l_str_idCatalogo As Label
            If CType(rowGrilla.FindControl("chb_habilitar"), CheckBox).Checked Then
                l_str_idCatalogo = CType(rowGrilla.FindControl("lbl_id_catalogo"), Label)
                Dim l_int_padre As Label = CType(rowGrilla.FindControl("lbl_id_itemDoc_sup"), Label)
                Dim l_int_idOpcion As Label = CType(rowGrilla.FindControl("lbl_id_opcion"), Label)

                If l_str_idCatalogo.Text = "0" AndAlso l_int_padre.Text = "0" _
                    AndAlso CInt(l_int_idOpcion.Text) > 0 Then
                    Return True
                End If
            End If

        Next
        Return False
    End Function


#End Region

    ''' <summary>
    ''' Builds HTML listing, per document subtype, the documents not in state CER or CAN that
    ''' contain the catalog, each with a link to the matching document list page. The first query's
    ''' filter text splices in a GROUP BY, giving one row per subtype with the summed planned
    ''' quantity.
    ''' </summary>
    Private Function f_str_TextoSegunCatalogo(p_int_idCatalogo As Integer) As String
        Dim l_dtt_subtipos As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento>0 and id_catalogo=" & p_int_idCatalogo & " and doc_documento_id_estadoTipoDocumento" &
                                                                        " not in(select id as id_estadoTipoDocumento from view_doc_estadoTipoDocumento " &
                                                                            "where estadoTipoDocumento_codigo='CER' or  estadoTipoDocumento_codigo='CAN')) group by (doc_documento_id_subtipoDocumento",
                                                                        "1", "doc_documento_id_subtipoDocumento, sum(cantidadPlaneado) as suma", f_str_empresaActual("doc_itemDocumento"))
        Dim l_dtt_documentos As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento>0 and  id_catalogo=" & p_int_idCatalogo & " and doc_documento_id_estadoTipoDocumento" &
                                                                        " not in(select id as id_estadoTipoDocumento from view_doc_estadoTipoDocumento " &
                                                                            "where estadoTipoDocumento_codigo='CER' or  estadoTipoDocumento_codigo='CAN')",
                                                                       "1", "id,id_documento,doc_documento_id_subtipoDocumento", f_str_empresaActual("doc_itemDocumento"))
        Dim l_str_textoDocumentos As String = ""

        Dim l_dtt_subtipodocumento As DataTable = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("", "", "id,subtipoDocumento,id_tipoDocumento",
                                                                              f_str_empresaActual("doc_subtipoDocumento"))

        Dim l_dvw_subtipos As New DataView(l_dtt_subtipodocumento)
        Dim l_dvw_documentos As New DataView(l_dtt_documentos)
        Dim l_str_textoDocumentosXsubtipo As String = ""
        ' A catalog id of 0 or less returns an empty string.
        If p_int_idCatalogo > 0 Then


            For Each row As DataRow In l_dtt_subtipos.Rows

                l_dvw_subtipos.RowFilter = "id=  " & row("doc_documento_id_subtipoDocumento")
                l_dvw_documentos.RowFilter = "doc_documento_id_subtipoDocumento=  " & row("doc_documento_id_subtipoDocumento")

                l_str_textoDocumentosXsubtipo = ""

                Dim l_int_cont As Integer = 0
                Dim l_int_documentoAnterior As Integer = 0
                ' Item rows are listed per document, so an id may repeat; the counter grows only
                ' when the id differs from the previous row. Example: ids 7,7,9 give the count 2
                ' and the list "7,7,9".
                For Each rowDocumento As DataRow In l_dvw_documentos.ToTable.Rows
                    Dim l_int_idDocumento As Integer = rowDocumento("id_documento")

                    If l_int_idDocumento > 0 Then
                        If l_int_documentoAnterior <> rowDocumento("id_documento") Then
                            l_int_cont += 1
                            l_int_documentoAnterior = rowDocumento("id_documento")
                        End If
                        If l_str_textoDocumentosXsubtipo = "" Then
                            l_str_textoDocumentosXsubtipo = "" & rowDocumento("id_documento")
                        Else
                            l_str_textoDocumentosXsubtipo = l_str_textoDocumentosXsubtipo & "," & rowDocumento("id_documento")
                        End If
                    End If
                Next

                ' Subtypes are listed only when they exist in the subtype table and their summed
                ' planned quantity is above 0.
                If l_dvw_subtipos.ToTable.Rows.Count > 0 And row("suma") > 0 Then

                    l_str_textoDocumentos = l_str_textoDocumentos & "<br><b>" & l_dvw_subtipos.ToTable.Rows(0)("subtipoDocumento") & "</b>"
                    web.f_str_registrarFiltro("(id in(" & l_str_textoDocumentosXsubtipo & "))")
                    ' The page name comes from the type's enum name, the query is "(id in(...))"
                    ' URL-encoded with %28, %29 and %20, and the link text is the document count.
                    l_str_textoDocumentos &= ":" & "<a href=doc_documento_" & CType(CInt(l_dvw_subtipos.ToTable.Rows(0)("id_tipoDocumento")), enu_tipoDocumento).ToString & _
                        ".aspx?qry=%28id%20in%28" & Replace(l_str_textoDocumentosXsubtipo, " ", "%20") & _
                        "%29%29>  " & l_int_cont & "   </a><br/>"
                End If

            Next
        End If

        Return l_str_textoDocumentos

    End Function
#Region "controles_aceptar"
    ''' <summary>
    ''' Toggling existence locations refreshes the item tooltips and then the stock display.
    ''' </summary>
    Protected Sub chb_mostrarUbicacionesExistencia_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarUbicacionesExistencia.CheckedChanged
        s_ponerBocadillosDetalleItems()
        s_actualizarMostrarExistencias()
    End Sub

#End Region

End Class
End Namespace
