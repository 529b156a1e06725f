' Lists the pending items of one document type in a grid, then lets the user either discard some
' of them or turn the others into new documents or lines of an existing document. s_enlazar splits
' the pipe-separated str_valores, keeps its parts in ViewState-backed properties and calls
' s_construirDocumentosPendientes to query the rows, add links and bind the grid. On execution,
' s_ejecutarSugeridos first marks the rows ticked for discarding as forgotten. It then calls
' s_agregarElementosAdocumento, which gathers the rows ticked for adding, passes them to
' f_str_crearDocumento and hands that result to s_abrirPop. Every query reads the properties, so
' s_enlazar must run before the other methods.
Imports System.Web
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_logica.Miscelanea
Imports samm_logica.Seguridad
Imports capadatos
Imports capadatos.samm_datos
Imports capadatos.samm_datos.doc_documento_ot
Imports capadatos.samm_datos.doc_pendienteDocumento
Imports capadatos.samm_datos.cat_catalogo
Imports capadatos.samm_datos.equ_repuesto
Imports website.samm_web

Namespace samm_controles
''' <summary>
''' Suggestions control built on sugerido. It writes the bln_haySugeridos and bln_cerrarPOP flags,
''' which it uses but does not declare, to report whether there is anything to show and whether the
''' popup may close.
''' </summary>
Public Class controles_general_sugeridos
    Inherits sugerido

    Protected WithEvents lblDocumentos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents grvDocumentos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lbl_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Holds the subtypes of the current document type. Its SelectedValue becomes
    ''' id_subtipoDocumento for every document that f_str_crearDocumento creates.
    ''' </summary>
    Protected WithEvents drp_subtipoDocumento As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents rfv_subtipoDocumento As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblDocCreado As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Shows either the "no suggestions" text or the list of links to documents already created,
    ''' because s_enlazar appends those links after the grid has been built.
    ''' </summary>
    Protected WithEvents lblNoDoc As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Holds the numeric id of the document type, not its name, although it is typed String.
    ''' Comparisons such as = 8 or = 5 rely on VB's implicit conversion.
    ''' </summary>
    Public Property a_str_tipoDocumento() As String
        Get
            Return Me.ViewState("a_str_tipoDocumento")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_tipoDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Third-party client id taken from segment 1 of str_valores. A value of 0 or less turns off
    ''' the client filter, and the value must convert to Integer.
    ''' </summary>
    Public Property a_str_usuario() As String
        Get
            Return Me.ViewState("a_str_usuario")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_usuario") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the target document, typed String. A value above 0 means the selected items are added
    ''' to that existing document, and no new document is created.
    ''' </summary>
    Public Property a_int_idDocumento() As String
        Get
            Return Me.ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Branch code prefix from segment 3. It is set only when that segment exists, so otherwise it
    ''' keeps whatever value ViewState already held.
    ''' </summary>
    Public Property p_sucursal() As String
        Get
            Return Me.ViewState("p_sucursal")
        End Get
        Set(ByVal value As String)
            Me.ViewState("p_sucursal") = value
        End Set
    End Property

    ''' <summary>
    ''' Family id from segment 4. When it is above 0, the pending rows are limited to ids taken from
    ''' that family and every family whose code starts with its code.
    ''' </summary>
    Public Property p_familia() As String
        Get
            Return Me.ViewState("p_familia")
        End Get
        Set(ByVal value As String)
            Me.ViewState("p_familia") = value
        End Set
    End Property

    ''' <summary>
    ''' Id from segment 5, matched against id_tipoPendiente of the pending rows when it is above 0.
    ''' </summary>
    Public Property a_str_clasificacion() As String
        Get
            Return Me.ViewState("a_str_clasificacion")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_clasificacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the control. Segment 0 of str_valores is the type name, 1 the client, 2 the
    ''' comma-separated ids of documents already created, and 3 to 5 are optional filters. Segment 2
    ''' is indexed without a length check, so str_valores needs at least three segments.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim dtt_tipoDocumento As DataTable
        Dim row As DataRow

        a_int_idDocumento = p_id

        ' The name is quoted with doubled apostrophes. Rows(0) throws if no active type of the
        ' current company has this name.
        dtt_tipoDocumento = samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 and tipoDocumento = '" & str_valores.Split("|")(0).Replace("'", "''") & "' ", "", "", web.f_str_empresaActual)
        a_str_tipoDocumento = dtt_tipoDocumento.Rows(0)("id")
        a_str_usuario = str_valores.Split("|")(1)
        ' The optional filters are set only when present. For example, "Orden|7||001" sets only
        ' p_sucursal to "001" and leaves the family and classification unchanged.
        If str_valores.Split("|").Length > 3 Then p_sucursal = str_valores.Split("|")(3)
        If str_valores.Split("|").Length > 4 Then p_familia = str_valores.Split("|")(4)
        If str_valores.Split("|").Length > 5 Then a_str_clasificacion = str_valores.Split("|")(5)

        ' The grid is built first. It may hide the dropdown and set bln_haySugeridos, and the Else
        ' branch below then overwrites that flag.
        s_construirDocumentosPendientes()

        ' Type 8 is excluded from document creation, as the inline comment says. For any other
        ' type with no target document, the subtype dropdown is filled so that a new document can
        ' be made.
        If a_int_idDocumento <= 0 And Not a_str_tipoDocumento = 8 Then 'no cuando es notificaciones del sistema, ese no se puede crear
            Me.lbl_subtipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_subtipodocumento_subtipodocumento")
            ' The type id is put into the filter unquoted, so it must be numeric.
            Dim subtiposDocumento As DataTable = samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active = 1 and id_tipoDocumento=" & a_str_tipoDocumento, "", "", "")
            Me.drp_subtipoDocumento.Items.Clear()
            For Each row In subtiposDocumento.Rows
                Me.drp_subtipoDocumento.Items.Add(New ListItem(row("subtipoDocumento"), row("id")))
            Next
        Else
            ' For type 8, or whenever a target document exists, the subtype choice is hidden. The
            ' flag is set true only for type 8, whatever the grid held.
            If a_str_tipoDocumento = 8 Then 'doc_notificacionesSistema, no se crea documento por el usuario
                bln_haySugeridos = True
            Else
                bln_haySugeridos = False
            End If
            Me.lbl_subtipoDocumento.Visible = False
            Me.drp_subtipoDocumento.Visible = False
        End If

        ' Segment 2 lists the ids of documents created by an earlier run. Each id becomes a link
        ' labelled "prefix - number".
        If Not str_valores.Split("|")(2) = "" Then
            Try
                Me.lblDocCreado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_documentoCreado") & " "

                ' The page name of the links comes from the code of the document type. The single
                ' "ordencompra" code is respelled so that the path uses the "ordenCompra" casing.
                Dim v_str_urlDoc As String = New samm_datos.doc_tipoDocumento(Integer.Parse(a_str_tipoDocumento), -1).a_str_tipoDocumento_codigo
                If v_str_urlDoc = "doc_documento_ordencompra" Then v_str_urlDoc = "doc_documento_ordenCompra"

                For Each str_doc As String In str_valores.Split("|")(2).Split(",")
                    Dim v_doc As New samm_datos.doc_documento(Integer.Parse(str_doc), -1)
                    ' Appends a line break and a link for each id, adding to the text left by
                    ' s_construirDocumentosPendientes.
                    Me.lblNoDoc.Text &= "<br />" & "<a href='../../forms/doc/" & v_str_urlDoc & ".aspx?id=" & str_doc & "' target='_blank'>" & v_doc.a_str_prefijo & " - " & v_doc.a_int_documento_numero & "</a>"
                Next
            Catch ex As Exception
                ' If any id fails to parse or its document fails to load, every link is replaced
                ' by the raw text of segment 2.
                Me.lblNoDoc.Text = str_valores.Split("|")(2)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Queries the active, not-forgotten pending rows of the current type and applies the filters
    ''' from the properties. It adds computed link columns, binds grvDocumentos, and then sets up
    ''' the header checkboxes, the per-row checkboxes and the technical-report tooltips. It also
    ''' resets lblDocCreado and lblNoDoc, and sets bln_haySugeridos from the bound row count.
    ''' </summary>
    Sub s_construirDocumentosPendientes()

        Dim v_str_filtroUsuario As String = ""
        Dim v_str_filtroTipoCatalogo As String = ""
        Dim v_str_filtroFamilia As String = ""
        Dim v_dtb_familia As DataTable
        Dim dtv_pendientes As DataTable

        Me.lblDocCreado.Text = ""
        Me.lblNoDoc.Text = ""
        Me.lblNoDoc.Attributes.Add("style", "text-decoration: none; cursor:none")

        ' The client filter goes through the origin document: only pending rows whose document
        ' belongs to that client stay.
        If CType(a_str_usuario, Integer) > 0 Then
            v_str_filtroUsuario &= " and id_documento in (select id from doc_documento where id_tercero_cliente = " & a_str_usuario & ") "
        End If

        If CType(p_familia, Integer) > 0 Then
            Dim v_fam As New samm_datos.gen_familia(CType(p_familia, Integer), web.f_int_usuarioActual)
            ' A LIKE prefix match picks the chosen family and all families whose code starts with
            ' it. For example, code "01" matches "01", "0102" and "015". Their ids are then joined
            ' with commas for the IN list.
            v_dtb_familia = samm_datos.gen_familia.f_dttgen_familias("familia_codigo like '" & v_fam.a_str_familia_codigo & "%'", "", "", "")
            v_str_filtroFamilia &= " and id_catalogo in (" & Miscelanea.f_str_campoToComas(v_dtb_familia, "id", ",") & ")"
        End If

        If CType(a_str_clasificacion, Integer) > 0 Then
            v_str_filtroTipoCatalogo &= " and id_tipoPendiente =" & a_str_clasificacion
        End If

        ' Base query, sorted by catalogue type and then by creation date, so the grid rows are
        ' ordered that way.
        dtv_pendientes = samm_datos.doc_pendienteDocumento.f_dttdoc_pendienteDocumentos("active = 1 and olvidar = 0 and id_tipoDocumento = " & a_str_tipoDocumento & " " & v_str_filtroUsuario & v_str_filtroTipoCatalogo & " " & v_str_filtroFamilia, "cat_tipocatalogo_tipocatalogo asc , fechaCreacion asc", "", web.f_str_empresaActual)

        ' When a branch prefix is given, the query runs again with an extra subquery on
        ' V_documentoSucursal, and its result replaces the base result.
        If Not p_sucursal = "" Then
            dtv_pendientes = samm_datos.doc_pendienteDocumento.f_dttdoc_pendienteDocumentos("[view_doc_pendienteDocumento].id_documento in ( select id from V_documentoSucursal where codigoRecursiva  like '" & p_sucursal.Replace("'", "''") & "%'and id_tipoDocumento = " & a_str_tipoDocumento & ") and active = 1 and olvidar = 0 and id_tipoDocumento = " & a_str_tipoDocumento & " " & v_str_filtroUsuario & " " & v_str_filtroFamilia & v_str_filtroTipoCatalogo, "cat_tipocatalogo_tipocatalogo asc, fechaCreacion asc", "", web.f_str_empresaActual)
        End If

        ' These extra columns are filled row by row below and then bound to the grid along with
        ' the queried columns.
        dtv_pendientes.Columns.Add("documentoOrigen")
        dtv_pendientes.Columns.Add("subtipoCatalogo")
        dtv_pendientes.Columns.Add("tipoDocumento")
        dtv_pendientes.Columns.Add("idDocumento")
        dtv_pendientes.Columns.Add("documentos")
        dtv_pendientes.Columns.Add("id_documentoDestino")
        dtv_pendientes.Columns.Add("link_firma", GetType(String))
        dtv_pendientes.Columns.Add("link_imprimir", GetType(String))
        dtv_pendientes.Columns.Add("link_imprimirConFirma", GetType(String))

        'se revisan permisos para ligas "Firmar e Imprimir" o "Imprimir con firma"
        Dim seg_seguridad As New Seguridad
        ' Permissions come from the current role. The technical-report "imprimir" permission alone
        ' decides whether signing links are built.
        seg_seguridad.s_setPermisos(web.f_str_rolActual)
        Dim v_bln_firmaDigitalAutomatica As Boolean = True
        If Not seg_seguridad.f_bln_tienePermiso("ort_reporteTecnico", "imprimir") Then
            v_bln_firmaDigitalAutomatica = False
        End If

        ' Each pending row causes its own lookups: the origin document, its linked items, and the
        ' signatures of its technical report.
        For Each row_base As DataRow In dtv_pendientes.Rows
            Dim dtt_documento As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id = " & row_base("id_documento"), "", "", web.f_str_empresaActual)
            Dim v_str_enlaceTipoDoc As String

            ' If the origin document is not found, documentoOrigen stays empty for that row.
            If Not dtt_documento.Rows.Count = 0 Then
                'columna documentoOrigen
                v_str_enlaceTipoDoc = New samm_datos.doc_tipoDocumento(Integer.Parse(dtt_documento.Rows(0)("doc_subtipoDocumento_id_tipoDocumento")), -1).a_str_tipoDocumento_codigo
                If v_str_enlaceTipoDoc = "doc_documento_ordencompra" Then v_str_enlaceTipoDoc = "doc_documento_ordenCompra"
                row_base("documentoOrigen") = "<a href='../../forms/doc/" & v_str_enlaceTipoDoc & ".aspx?id=" & row_base("id_documento") & "' target='_blank'>" & row_base("doc_documento_prefijo") & " - " & row_base("doc_documento_documento_numero") & "</a>" 'tipo documento origen
            End If

            Dim dtt_documentosAsociados As DataTable
            ' Each active item linked to this pending row adds a link to the document that holds
            ' it. The link uses the page of the current type, not the origin type.
            dtt_documentosAsociados = samm_datos.doc_pendienteDocumento_doc_itemDocumento.f_dttdoc_pendienteDocumento_doc_itemDocumentos("active = 1 and id_pendienteDocumento = " & row_base("id"), "", "", web.f_str_empresaActual)
            'columna documentos
            For Each row As DataRow In dtt_documentosAsociados.Rows
                Dim itemDoc As New samm_datos.doc_itemDocumento(row("id_itemDocumento"), "-1")
                Dim v_str_enlaceTipoDoc2 As String = New samm_datos.doc_tipoDocumento(Integer.Parse(a_str_tipoDocumento), -1).a_str_tipoDocumento_codigo
                If v_str_enlaceTipoDoc2 = "doc_documento_ordencompra" Then v_str_enlaceTipoDoc2 = "doc_documento_ordenCompra"
                ' Links build up with a trailing line break. The target document is loaded twice,
                ' once for the prefix and once for the number.
                row_base("documentos") &= "<a href='../../forms/doc/" & v_str_enlaceTipoDoc2 & ".aspx?id=" & itemDoc.a_int_id_documento & "' target='_blank'>" & New samm_datos.doc_documento(itemDoc.a_int_id_documento, -1).a_str_prefijo & " - " & New samm_datos.doc_documento(itemDoc.a_int_id_documento, -1).a_int_documento_numero & "</a><br />"
            Next

            'columna subtipoCatalogo
            row_base("subtipoCatalogo") = row_base("cat_tipocatalogo_tipocatalogo")

            ' Every row carries the current type id and the target document id, so the bound grid
            ' can use them.
            row_base("tipoDocumento") = a_str_tipoDocumento

            row_base("idDocumento") = a_int_idDocumento

            'link_firma
            row_base("link_firma") = False

            ' Signatures stored against this row's technical report. The query runs even when
            ' id_reporteTecnico is 0, but its result is used only inside the branch below.
            Dim V_DTT_FIRMASESTEC As DataTable = samm_datos.gen_firma.f_dttgen_firmas("tabla='ort_reporteTecnico' and idObjeto = " & row_base("id_reporteTecnico"), "", "idObjeto as id_reporteTecnico", web.f_str_empresaActual)

            ' Only rows that point to a technical report get a print or sign link. The other rows
            ' get empty links and link_firma "False".
            If row_base("id_reporteTecnico") > 0 Then

                If v_bln_firmaDigitalAutomatica Then
                    Dim v_str_linkFirmar As String = ""

                    ' With the firmaDigital preference set to "1", the link opens the
                    ' signed-format PDF export directly. Otherwise it opens the generic print
                    ' popup with the same format and report id.
                    If web.f_str_leerPreferencia(samm_logica.enu_preferencias.doc_reporteTecnico_firmaDigital.ToString) = "1" Then
                        v_str_linkFirmar = ("javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & samm_logica.Reporte.f_int_idFormatoFirmado(row_base("id_reporteTecnico"), web.f_str_empresaActual) & "&acep=1&t=doc_documento_salida&key=rfi&id=" & row_base("id_reporteTecnico") & "&exportPDF=1','_blank')")
                    Else
                        v_str_linkFirmar = ("javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r=" & samm_logica.Reporte.f_int_idFormatoFirmado(row_base("id_reporteTecnico"), web.f_str_empresaActual) & "|id=" & row_base("id_reporteTecnico") & "|acep=1');return false;")
                    End If

                    ' With existing signatures, the link goes in link_imprimirConFirma; without
                    ' them, it goes in link_imprimir. Exactly one of the two is non-empty.
                    If V_DTT_FIRMASESTEC.Rows.Count > 0 Then
                        row_base("link_imprimirConFirma") = v_str_linkFirmar
                        row_base("link_imprimir") = ""
                    Else
                        row_base("link_imprimir") = v_str_linkFirmar
                        row_base("link_imprimirConFirma") = ""
                    End If

                Else 'firma digital no permitida, mostrar sólo la opción imprimit en caso tenga firmas
                    ' Without permission, no link is built. link_firma only records whether
                    ' signatures exist.
                    If V_DTT_FIRMASESTEC.Rows.Count > 0 Then
                        row_base("link_firma") = True
                    End If
                    row_base("link_imprimir") = ""
                    row_base("link_imprimirConFirma") = ""

                End If

            Else
                row_base("link_imprimir") = ""
                row_base("link_imprimirConFirma") = ""
            End If

        Next

        Dim dgc_columna As DataControlField

        With grvDocumentos
            ' A header text written as "resourceFile,key" is replaced by the localised text.
            ' Headers without a comma are left as they are.
            For Each dgc_columna In .Columns
                If Not dgc_columna.HeaderText = "" Then
                    If dgc_columna.HeaderText.Contains(",") Then
                        dgc_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(dgc_columna.HeaderText.Split(",")(0), dgc_columna.HeaderText.Split(",")(1))
                    End If
                End If
            Next
            .DataSource = dtv_pendientes
            .DataBind()
        End With
        ' Header labels exist only when rows were bound, because HeaderRow is used here to find
        ' them.
        If dtv_pendientes.Rows.Count > 0 Then
            CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloEliminar"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tituloEliminar")
            CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloDocumentoOrigen"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_sugeridos_documento")
            ' Type 8 with no target document cannot create anything, so the header "select all to
            ' add" checkbox is hidden.
            If Not a_str_tipoDocumento = "8" Or a_int_idDocumento > 0 Then
                CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloAgregar"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tituloAgregar")
            Else
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Visible = False
            End If

        End If

        If grvDocumentos.Rows.Count > 0 Then
            If Not a_str_tipoDocumento = "8" Or a_int_idDocumento > 0 Then
                ' The client script receives the row count so that it can tick all rows.
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodoEnable(this," & grvDocumentos.Rows.Count & ",'2');"
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                ' The tooltip names the type read from the first row. All rows share one type
                ' through the id_tipoDocumento filter.
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipAgregar") & " " & dtv_pendientes.Rows(0)("doc_tipoDocumento_tipoDocumento")
            End If

            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).Attributes("onclick") = "javascript:s_dosCheckTodo(this," & grvDocumentos.Rows.Count & ",'1');"
            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).Checked = False
            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipEliminar")

            Me.lblDocumentos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosPendientes")
            bln_haySugeridos = True
        Else
            ' With no rows, the "no suggestions" text goes in lblNoDoc, and the subtype choice is
            ' hidden because there is nothing to create.
            Me.lblNoDoc.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_nohaysugeridos")
            Me.lbl_subtipoDocumento.Visible = False
            Me.drp_subtipoDocumento.Visible = False
            bln_haySugeridos = False
        End If

        ' Index into dtv_pendientes, kept in step with the grid rows. This assumes the grid shows
        ' every table row in order.
        Dim n As Integer = 0

        For Each row As GridViewRow In grvDocumentos.Rows
            CType(row.FindControl("chb_seleccionarElim"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipEliminar")
            CType(row.FindControl("chb_seleccionar"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipAgregarNuevoDoc")
            CType(row.FindControl("lbl_documentoOrigen"), Label).ToolTip = dtv_pendientes.Rows(n)("doc_documento_documento")


            ' Only for document types 3, 5 and 6: a row whose catalogue type does not affect
            ' inventory cannot be selected for adding.
            If (a_str_tipoDocumento = 5 Or a_str_tipoDocumento = 3 Or a_str_tipoDocumento = 6) Then

                ' Follows catalogue id from the hidden label, to catalogue, to catalogue type, to
                ' the afectaInventario flag.
                If Not New samm_datos.cat_tipoCatalogo(New cat_catalogo(CType(CType(row.FindControl("lblIdCatalogo"), Label).Text, Integer), -1).a_int_id_tipoCatalogo, -1).a_bol_afectaInventario Then
                    CType(row.FindControl("chb_seleccionar"), CheckBox).Enabled = False
                End If

            End If

            Dim v_img_otAsc As System.Web.UI.WebControls.ImageButton

            v_img_otAsc = CType(row.FindControl("imb_reporteTecnico"), System.Web.UI.WebControls.ImageButton)

            ' Rows linked to a technical report show its icon with a hover tooltip. The icon is
            ' hidden for all other rows.
            If dtv_pendientes.Rows(n)("id_reporteTecnico") > 0 Then

                ' Responsible users come from active programmings of type 6 for this report.
                Dim dtb_responsables As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("active = 1 and id_tipoProgramacion = 6 and id_reporteTecnico = " & dtv_pendientes.Rows(n)("id_reporteTecnico"), "", "", web.f_str_empresaActual)
                Dim v_int_idUsuario As Integer = 0
                Dim v_str_tooltip As String = ""
                v_str_tooltip = v_str_tooltip & "<strong>" & dtv_pendientes.Rows(n)("ort_reporteTecnico_reporteTecnico") & "</strong><br />"
                v_str_tooltip = v_str_tooltip & "<strong>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reporteTecnicoCodigo") & ": </strong>"
                v_str_tooltip = v_str_tooltip & dtv_pendientes.Rows(n)("ort_reporteTecnico_reporteTecnico_codigo") & "<br />"
                v_str_tooltip = v_str_tooltip & "<strong>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reporteTecnicoNumero") & ": </strong>"
                v_str_tooltip = v_str_tooltip & dtv_pendientes.Rows(n)("ort_reporteTecnico_numero") & "<br />"
                v_str_tooltip = v_str_tooltip & "<strong>" & web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "seg_cargo_estecnico") & ": </strong><br />"
                For Each row_responsables As DataRow In dtb_responsables.Rows
                    ' Only consecutive repeats of the same user are skipped. For example, user ids
                    ' 4, 4, 7, 4 list 4, 7, 4.
                    If Not v_int_idUsuario = row_responsables("id_usuario") Then
                        v_str_tooltip = v_str_tooltip & "•  " & row_responsables("seg_usuario_nombre") & "<br />"
                    End If
                    v_int_idUsuario = row_responsables("id_usuario")
                Next

                ' The tooltip HTML goes inside a single-quoted JavaScript string, so it is encoded
                ' to escape quotes and line breaks.
                v_img_otAsc.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event,'" & HttpUtility.JavaScriptStringEncode(v_str_tooltip) & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';"

                v_img_otAsc.Attributes("onmouseout") = "javascript:document.getElementById('tbl_bocadillo').style.display='none';"

                v_img_otAsc.Visible = True
                CType(row.FindControl("imb_reporteTecnico"), Image).Visible = True

            Else
                CType(row.FindControl("imb_reporteTecnico"), Image).Visible = False
            End If
            n += 1
        Next
    End Sub

    ''' <summary>
    ''' Runs the user's choice. Discards are saved first; the popup may close only when new
    ''' documents were created.
    ''' </summary>
    Public Overrides Sub s_ejecutarSugeridos()

        s_descartarelementos() 'elimina los que se hayan querido como no se necesiten

        ' A false result means nothing was selected or the items went to an existing document. In
        ' either case bln_cerrarPOP stays false.
        If Not s_agregarElementosAdocumento() Then
            bln_cerrarPOP = False

            Exit Sub
        End If

        bln_cerrarPOP = True

    End Sub

    ''' <summary>
    ''' Builds an SQL-style id list from the rows ticked for adding and a distinct list of their
    ''' origin document ids. It returns true only when something was selected and no target document
    ''' exists.
    ''' </summary>
    Public Function s_agregarElementosAdocumento() As Boolean
        Dim arr_ots As New ArrayList
        Dim str_respuesta As String = "("
        For Each row As GridViewRow In Me.grvDocumentos.Rows
            If CType(row.FindControl("chb_seleccionar"), CheckBox).Checked Then
                ' For example, ticked ids 12 and 15 give "(12,15,)". The Replace below then turns
                ' this into "(12,15)".
                str_respuesta = str_respuesta & CType(row.FindControl("lblId"), Label).Text & ","
                ' Origin ids are kept once each. f_str_crearDocumento may create one document per
                ' entry.
                If Not arr_ots.Contains(CType(row.FindControl("lblIdOT"), Label).Text) Then
                    arr_ots.Add(CType(row.FindControl("lblIdOT"), Label).Text)
                End If
            End If
        Next

        str_respuesta = str_respuesta & ")"
        ' "()" means no row was ticked, so nothing is created or added.
        If Not str_respuesta = "()" Then
            ' Whatever f_str_crearDocumento returns, new ids or an error text, is passed on to the
            ' popup unchanged.
            s_abrirPop(f_str_crearDocumento(str_respuesta.Replace(",)", ")"), arr_ots))
            If a_int_idDocumento > 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets olvidar on each pending row ticked for discarding and saves it. The grid query keeps
    ''' only olvidar = 0, so these rows drop out on the next rebuild.
    ''' </summary>
    Sub s_descartarelementos()
        For Each row As GridViewRow In Me.grvDocumentos.Rows
            If CType(row.FindControl("chb_seleccionarElim"), CheckBox).Checked Then
                Dim dcm_pendienteDocumento As New samm_datos.doc_pendienteDocumento(CType(CType(row.FindControl("lblIdElim"), Label).Text, Integer), web.f_int_usuarioActual)
                dcm_pendienteDocumento.a_bol_olvidar = True
                dcm_pendienteDocumento.f_strActualizar(Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates documents of the current type from the origin documents, or uses the target
    ''' document, and adds the selected pending items to each. It returns the comma-joined ids, or
    ''' the first error text from an insert.
    ''' </summary>
    Function f_str_crearDocumento(ByVal p_str_elementosSugeridos As String, ByVal p_arr_docsOrigen As ArrayList) As String
        Dim str_error As String = ""
        Dim v_int_ultimoDocIntroducido As Integer

        Dim v_str_respuesta As String = ""
        ' The stored type id is converted to enu_tipoDocumento to choose the Case below.
        Dim v_enu_tipoDoc As samm_logica.enu_tipoDocumento = Integer.Parse(a_str_tipoDocumento)


        If Not a_int_idDocumento > 0 Then


            ' Each Case takes the first row, so at least one active priority of this type must
            ' exist.
            Dim dtv_prioridad As DataTable = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("active = 1 and id_tipoDocumento=" & a_str_tipoDocumento, "", "", web.f_str_empresaActual("doc_estadotipodocumento"))
            Dim dtt_moneda As DataTable = samm_datos.gen_moneda.f_dttgen_monedas("active = 1", "", " top(1) * ", web.f_str_empresaActual("doc_estadotipodocumento"))

            Dim v_bln_setearDoc As Boolean
            ' Config value 0 means "do not link to the origin". The new document then has no
            ' parent, and only one is created for all origins. Rows(0) throws if the config row is
            ' missing.
            v_bln_setearDoc = IIf(samm_datos.gen_config.f_dttgen_configes("config = 'EnlazarSugeridosOTOrigen' and modulo = 'ots'", "", "", web.f_str_empresaActual).Rows(0)("valor") = 0, False, True)

            For idDocOrigen As Integer = 0 To p_arr_docsOrigen.Count - 1
                Dim v_dtt_docs As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("id = " & p_arr_docsOrigen(idDocOrigen), "", "", web.f_str_empresaActual)
                ' Parent data supplies the branch and zone that some types copy.
                Dim v_dtv_docsOrigen As DataTable = samm_logica.Documento.f_dtt_datosDocPadre(v_dtt_docs.Rows(0)("id"), web.f_int_usuarioActual, web.f_str_empresaActual)

                Select Case v_enu_tipoDoc
                    Case samm_logica.enu_tipoDocumento.Orden_de_trabajo

                        Dim documento As New samm_datos.doc_documento_ot(web.f_int_usuarioActual)
                        ' When linking is on, the new document points at its origin document;
                        ' otherwise the link id is 0.
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_dat_fecha_fh = Now
                        ' Service type and request department take the first active record found.
                        documento.a_int_id_tipoServicio = samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0)("id")
                        documento.a_int_id_departamentoSolicitud = samm_datos.ort_departamentoSolicitud.f_dttort_departamentoSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0)("id")

                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_sucursal = v_dtv_docsOrigen.Rows(0)("id_sucursal")

                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        ' The deadline is computed from the priority and the current time, with an
                        ' equipment object built for id 0.
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_dat_fechaSugerida_fh = documento.a_dat_fechaLimite_fh
                        documento.a_int_id_zona = v_dtv_docsOrigen.Rows(0)("ter_sucursal_id_zona")
                        documento.a_str_direccionUbicacion = v_dtt_docs.Rows(0)("ter_tercero_cliente_direccion")
                        documento.a_str_telefono = v_dtt_docs.Rows(0)("ter_tercero_cliente_telefono")
                        documento.a_str_motivoServicio = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_motivoCrearDoc")

                        ' The OT code is built from the equipment referenced by a_int_id_equipo,
                        ' the origin's branch name and the client name.
                        documento.a_str_documento_ot = samm_logica.OT.f_str_CMMOT(New samm_datos.equ_equipo(documento.a_int_id_equipo, -1).a_str_equipo_serial, New samm_datos.equ_equipo(documento.a_int_id_equipo, -1).a_str_equipo, v_dtv_docsOrigen.Rows(0)("ter_sucursal_sucursal"), v_dtt_docs.Rows(0)("ter_tercero_cliente_tercero"))
                        ' The prefix is read from subtype 2, not from the subtype chosen in the
                        ' dropdown.
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(2, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        documento.a_int_id_contrato = 0
                        ' f_strInsertar returns an empty string on success. a_int_id is read only
                        ' in that case.
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing
                    Case samm_logica.enu_tipoDocumento.AlquilerDeEquipo

                        Dim documento As New samm_datos.doc_documento_alquiler(web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_dat_fecha_fh = Now
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_str_documento_alquiler = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_dat_fechaLimite_fh = Now
                        ' Rentals get a deadline of now and the mesVencido flag set to true.
                        documento.a_bol_mesVencido = True
                        documento.a_dat_fechaSugerida_fh = Now
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing

                    Case samm_logica.enu_tipoDocumento.Cotizacion

                        Dim documento As New samm_datos.doc_documento_cotizacion(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_str_documento_cotizacion = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")
                        documento.a_dat_fecha_fh = Now
                        documento.a_dat_fechaSugerida_fh = documento.a_dat_fecha_fh
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_int_version = 1
                        ' The validity period comes from the val_cotizacion general parameter of
                        ' the documentos module.
                        documento.a_int_validez = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.val_cotizacion.ToString, "documentos", web.f_str_empresaActual)
                        documento.a_str_contacto = ""
                        documento.a_int_id_usuario_asesor = web.f_int_usuarioActual
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_moneda = dtt_moneda.Rows(0)("id")
                        documento.a_bol_esAIU = False
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing

                    Case samm_logica.enu_tipoDocumento.Entrada_de_inventario

                        Dim documento As New samm_datos.doc_documento_entrada(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fecha_fh = Now
                        documento.a_dat_fechaSugerida_fh = Now
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_int_id_sucursal = v_dtv_docsOrigen.Rows(0)("id_sucursal")
                        documento.a_int_id_usuario_recibe = web.f_int_usuarioActual
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_moneda = dtt_moneda.Rows(0)("id")
                        ' Inventory entries are created flagged as adjustments, with the current
                        ' user as receiver.
                        documento.a_bol_esPorAjuste = True
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing

                    Case samm_logica.enu_tipoDocumento.Orden_de_compra
                        Dim documento As New samm_datos.doc_documento_ordenCompra(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_str_asunto = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")

                        documento.a_dat_fechaPago_ff = Now
                        documento.a_dat_fecha_fh = Now
                        documento.a_dat_fechaSugerida_fh = Now
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = 0
                        documento.a_int_id_moneda = dtt_moneda.Rows(0)("id")
                        ' The initial state comes from the chosen subtype, which replaces the 0
                        ' set just above.
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing
                    Case samm_logica.enu_tipoDocumento.Requisicion
                        Dim documento As New samm_datos.doc_documento_requisicion(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_dat_fecha_fh = Now
                        documento.a_dat_fechaSugerida_fh = Now
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_sucursal = v_dtv_docsOrigen.Rows(0)("id_sucursal")
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing
                    Case samm_logica.enu_tipoDocumento.Salida_de_inventario
                        Dim documento As New samm_datos.doc_documento_salida(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_dat_fecha_fh = Now
                        documento.a_dat_fechaSugerida_fh = Now
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))
                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_sucursal = v_dtv_docsOrigen.Rows(0)("id_sucursal")
                        documento.a_int_id_usuario_recibe = web.f_int_usuarioActual
                        ' The supplier is the first active third party marked as supplier, and
                        ' such a record must exist.
                        documento.a_int_id_tercero_proveedor = samm_datos.ter_tercero.f_dttter_terceros("active = 1 and esProveedor = 1 ", "", " top(1) * ", web.f_str_empresaActual).Rows(0)("id")
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing
                    Case samm_logica.enu_tipoDocumento.Solicitud_de_servicio
                        Dim documento As New samm_datos.doc_documento_solicitud(0, web.f_int_usuarioActual)
                        documento.a_int_id_documento = IIf(v_bln_setearDoc, v_dtt_docs.Rows(0)("id"), 0)
                        documento.a_int_id_subtipoDocumento = drp_subtipoDocumento.SelectedValue
                        documento.a_dat_fecha_fh = Now
                        documento.a_int_id_prioridadDocumento = dtv_prioridad.Rows(0)("id")
                        documento.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite(documento.a_int_id_prioridadDocumento, Now, New samm_datos.equ_equipo(0, -1))

                        documento.a_int_id_tercero_cliente = v_dtt_docs.Rows(0)("id_tercero_cliente")
                        documento.a_int_id_sucursal = v_dtv_docsOrigen.Rows(0)("id_sucursal")
                        documento.a_int_id_zona = v_dtt_docs.Rows(0)("ter_tercero_cliente_id_zona")
                        documento.a_str_direccion = v_dtt_docs.Rows(0)("ter_tercero_cliente_direccion")
                        documento.a_str_telefono = v_dtt_docs.Rows(0)("ter_tercero_cliente_telefono")
                        ' The requester is the client's contact, and the request medium is the
                        ' first active record.
                        documento.a_str_solicitante = v_dtt_docs.Rows(0)("ter_tercero_cliente_contacto")
                        documento.a_int_id_departamentoSolicitud = samm_datos.ort_departamentoSolicitud.f_dttort_departamentoSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0)("id")
                        documento.a_int_id_medioSolicitud = samm_datos.doc_medioSolicitud.f_dttdoc_medioSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0)("id")
                        documento.a_str_motivoServicio = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_motivoCrearDoc")
                        documento.a_str_prefijo = New samm_datos.doc_subtipoDocumento(documento.a_int_id_subtipoDocumento, -1).a_str_prefijo
                        documento.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(documento.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
                        str_error = documento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                        If str_error = "" Then v_int_ultimoDocIntroducido = documento.a_int_id
                        documento = Nothing

                End Select

                If str_error = "" Then

                    ' The full list of selected items is added to every document created here, not
                    ' only the items of this origin.
                    samm_logica.Documento.f_bol_agregarSugeridosADocumento(p_str_elementosSugeridos, v_int_ultimoDocIntroducido, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia(True))

                    v_str_respuesta = v_str_respuesta & v_int_ultimoDocIntroducido & ","

                    ' With linking off, the loop variable is pushed past the end, so the loop
                    ' stops after the first document.
                    If Not v_bln_setearDoc Then idDocOrigen = p_arr_docsOrigen.Count

                Else
                    ' Returns the error at once. Documents inserted in earlier iterations stay in
                    ' place.
                    Return str_error
                End If
            Next

            ' Drops the trailing comma. For example, "101,102," becomes "101,102"; an empty result
            ' stays empty.
            If v_str_respuesta.Contains(",") Then v_str_respuesta = v_str_respuesta.Substring(0, v_str_respuesta.LastIndexOf(","))

        Else
            ' With a target document, nothing is created. The items are added to it, and its id
            ' alone is returned.
            v_int_ultimoDocIntroducido = a_int_idDocumento
            If str_error = "" Then
                samm_logica.Documento.f_bol_agregarSugeridosADocumento(p_str_elementosSugeridos, v_int_ultimoDocIntroducido, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia(True))

                v_str_respuesta = v_int_ultimoDocIntroducido
            Else
                Return str_error
            End If
        End If


        Return v_str_respuesta
    End Function

    ''' <summary>
    ''' Shows the suggestions popup on the host page, but only when new documents were created.
    ''' </summary>
    Private Sub s_abrirPop(ByVal p_str_respuesta As String)
        If Not a_int_idDocumento > 0 Then
            ' The host page must be a FormularioASPX, or the cast throws.
            With CType(Me.Page, samm_web.FormularioASPX)
                .popup.a_str_titulo = New samm_datos.doc_tipoDocumento(CType(a_str_tipoDocumento, Integer), -1).a_str_tipoDocumento
                .popup.a_str_control = "doc/pop_documentosSugeridos.ascx"
                ' The parameter is "type name|client|result", in the same pipe order that
                ' s_enlazar reads, so segment 2 carries the created ids.
                .popup.a_str_parametro = New samm_datos.doc_tipoDocumento(CType(a_str_tipoDocumento, Integer), -1).a_str_tipoDocumento & "|" & a_str_usuario & "|" & p_str_respuesta
                .popup.a_bol_mostrarSAMM = True
                .popup.a_bol_visible = True
                .Visible = True
            End With
        End If
    End Sub

End Class
End Namespace
