' Imports rows from an uploaded Excel sheet that attach rental items to open rental documents,
' then dispatches each item and links a rate to it. The flow runs in two postbacks.
' imbAceptar_Click uploads the file, reads the sheet's columns and fills gvColumnas, where the
' user maps each target column to a file column and, for id_ columns, to a lookup column.
' imbAceptarIniciar_Click then runs s_cargarInformacion, which turns that grid into a
' correspondence table and validates every sheet row with f_str_validaSerializado or
' f_str_validaNoSerializado. Each valid row is either inserted and then dispatched with a rate, or
' only dispatched against an existing detail. The rbl_serializados choice selects both the column
' set and the validation path, so it must stay unchanged between binding the grid and processing,
' and the outcome is written to a per-user log file.
Imports ICSharpCode.SharpZipLib
Imports samm_logica
Imports website.samm_web.web
Namespace samm_componentes
Partial Public Class controles_alq_inc_cargueElementos
    Inherits website.samm_controles.cargueArchivos

    ''' <summary>
    ''' Column list for serialized equipment. f_dtt_columnasEXCEL turns each name into one grid row
    ''' and f_dtt_plantillaDescargar turns each into a template header; its 8 names include 4
    ''' containing "id_", which become int lookup columns.
    ''' </summary>
    Private Const t_str_serializado As String = "detallealquiler,id_subtipoDocumento,documento_numero,id_equipo,id_sucursal,id_catalogo_tarifa,valor,fechadespacho_ff"
    ''' <summary>
    ''' Column list for non-serialized catalog items, used the same way as the serialized list; its
    ''' 10 names include 5 "id_" columns, plus a fecha column and a cantidad column that
    ''' f_dtt_columnasEXCEL types specially.
    ''' </summary>
    Private Const t_str_NOserializado As String = "detallealquiler,id_subtipoDocumento,documento_numero,id_catalogo,id_bodega,id_sucursal,fechadespacho_ff,cantidadalquilada,id_catalogo_tarifa,valor"
    ''' <summary>
    ''' Client id of the rental document found by the latest validator call; both validators write
    ''' it when they find a document, and s_cargarInformacion reads it right after validating each
    ''' row.
    ''' </summary>
    Private m_int_idterceroFila As Integer

    '---------------------------------------------------------------------------
    ' EVENTOS DE LA PÁGINA
    '---------------------------------------------------------------------------

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Runs on every request, postbacks included, because the file path and table name are
        ' rebuilt from the "nc" query value and are not kept between requests.
        s_inicializarVariables()
        ' Labels and texts are set only on the first request so that view state keeps them, along
        ' with the user's radio choice and sheet name, across postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbAceptarIniciar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptarIniciar.Click

        ' The current company id is passed down as p_str_eid to every lookup, insert and dispatch
        ' of this import.
        Dim t_str_empresaActual As String = f_str_empresaActual(m_str_tablaConPunto)
        ' Import is allowed only when the company is a leaf or the table is not multi-company;
        ' VB's Or evaluates both calls before deciding.
        If f_bln_empresaActualEsHoja() Or Not Aplicacion.f_bol_tablaMultiempresa(m_str_tablaConPunto) Then
            s_cargarInformacion(t_str_empresaActual)
        Else
            ' Otherwise nothing is processed and the log box shows the not-allowed message with
            ' the company label appended in parentheses.
            Me.txtLog.Text = Resources.res_mensajes.estadoNoPermitidoGuardar & "(" & Resources.res_metadata.gen_empresa_empresa & ")"
        End If

        ' The log box takes focus whether the import ran or was refused.
        Me.txtLog.Focus()

    End Sub

    ''' <summary>
    ''' Upload step: each call returns an empty string on success, so the first non-empty message
    ''' stops the chain and stays in txtLog.
    ''' </summary>
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click

        'Graba el archivo
        Me.txtLog.Text = f_str_subirArchivo(Me.m_str_nombreArchivo, Me.ful_archivo.PostedFile, "*")
        ' Loads the named sheet of the file just saved, using the same "*" argument as the upload
        ' call.
        If Me.txtLog.Text = "" Then Me.txtLog.Text = f_str_cargarHoja("*", Me.txtNombreHoja.Text)
        ' Reads the sheet's header names into m_dtt_columnasArchivo, which later feeds every
        ' drpColumna list.
        If Me.txtLog.Text = "" Then Me.txtLog.Text = f_str_columnasArchivo(Me.m_dtt_columnasArchivo)
        If Me.txtLog.Text = "" Then
            ' The mapping grid is bound only when upload, sheet load and column read all
            ' succeeded.
            s_bindColumnas()
        Else
            Me.txtLog.Focus()
        End If
    End Sub

    Protected Sub lnkDescargar_Click(sender As Object, e As EventArgs) Handles lnkDescargar.Click

        ' Downloads an empty template whose headers follow the current serialized or
        ' non-serialized choice, with "id_" prefixes removed.
        s_exportarExcel(f_dtt_plantillaDescargar(), Me.m_str_tabla, Nothing)

    End Sub


    Protected Sub lnkDescargarIds_Click(sender As Object, e As EventArgs) Handles lnkDescargarIds.Click
        ' Downloads the table from the inherited f_dtt_plantilla called with both flags true,
        ' under the same table name.
        s_exportarExcel(f_dtt_plantilla(True, True), Me.m_str_tabla, Nothing)

    End Sub

    '---------------------------------------------------------------------------
    ' PROPIEDADES PROPIAS DE LA PÁGINA
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' MÉTODOS PROPIOS DE LA PÁGINA
    '---------------------------------------------------------------------------
    Public Sub s_inicializarControles()
        ' The title text is looked up by key "forms_" plus the "nc" query value, in a resource set
        ' loaded from the App_GlobalResources assembly.
        Dim t_res_tituloPagina As System.Resources.ResourceManager = New System.Resources.ResourceManager("Resources.res_tituloPagina", System.Reflection.Assembly.Load("App_GlobalResources"))
        'Establece los títulos del formulario, grilla y filtro
        lbl_titulo.Text = Resources.res_etiquetas.importar & "  -  " & t_res_tituloPagina.GetString("forms_" & Request.QueryString("nc"))
        lnkDescargar.Text = Resources.res_controles.descargar & "&nbsp;<img border=0 src='../../images/iconos/excel.gif'>"
        lnkDescargarIds.Text = Resources.res_controles.descargarConId & "&nbsp;<img border=0 src='../../images/iconos/excel.gif'>"
        ' Link to the log file written by s_cargarInformacion; both build the same name, so for
        ' table "alq_cargue" and user 12 it is "logcargue_12.txt", with the first four characters
        ' of the table name dropped.
        Me.hprLog.NavigateUrl = "../../plantillas/temp/" & _
                            "log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"
        ' Shows the size limit divided by 1024 with two decimals, so a limit of 4096 is shown as
        ' "4.00 Mb".
        lbl_tamañoArchivo.Text = Resources.res_etiquetas.tamañoArchivo & " " & String.Format("{0:F2}", f_int_tamanoMaximoArchivo() / 1024) & " Mb"

        ' Item 0 is labelled as serialized and item 1 as non-serialized; the rest of the code
        ' treats a SelectedValue of 1 as serialized.
        Me.rbl_serializados.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "serializados")
        Me.rbl_serializados.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "noserializados")

        ' The sheet name defaults to the table name, so a workbook whose sheet carries that name
        ' loads without edits.
        txtNombreHoja.Text = m_str_tabla
        lblNombreHoja.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        lblArchivo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreArchivo")
    End Sub

    Public Sub s_inicializarVariables()
        'Obtiene el nombre del archivo. Crea nombre del archivo concatenando 
        Me.m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & System.IO.Path.GetFileName(Request.QueryString("nc")) & "_" & f_int_usuarioActual() & ".xls"
        ' Table name taken from the same query value, also reduced to its last path segment.
        Me.m_str_tabla = System.IO.Path.GetFileName(Request.QueryString("nc"))
        'Crea el nombre de la tablaCONPUNTO para el formato en las columnas que van a la BD (tal como quedaron en f_dtt_columnasEXCEL)
        'Esto ocurre porque llamaron a los archivos excel cat_catalogo_materiales y deberian cat_catalogo.materiales
        If m_str_tabla.StartsWith("cat_catalogo_") Then
            Me.m_str_tablaConPunto = m_str_tabla.Replace("catalogo_", "catalogo.")
        Else
            ' Replace acts on every occurrence, so here it only changes names that contain
            ' "cat_catalogo_" somewhere after the start.
            Me.m_str_tablaConPunto = m_str_tabla.Replace("cat_catalogo_", "cat_catalogo.")
        End If
        ' Applied to every name, so "doc_documento_alquiler" becomes "doc_documento.alquiler".
        Me.m_str_tablaConPunto = m_str_tablaConPunto.Replace("doc_documento_", "doc_documento.")

    End Sub

    Public Sub s_bindColumnas()
        With gvColumnas
            ' The grid rows come from the fixed column lists, built for the current radio choice,
            ' and not from a database schema.
            Dim t_dtt_Columnas As DataTable = f_dtt_columnasEXCEL()
            Dim t_dtr_fila As DataRow

            t_dtt_Columnas.NewRow()
            ' Adjusts the required flag of each row before binding, so the grid shows the final
            ' values.
            For Each t_dtr_fila In t_dtt_Columnas.Rows

                'Segun patron #» se marca como que no permitie valores nulos  menos para primarias y claves foraneas
                If t_dtr_fila("requerido") = True And Not Miscelanea.f_bol_esDBNULL(t_dtr_fila("defecto").GetType) And Not t_dtr_fila("columna").ToString().Contains("id_") Then

                    t_dtr_fila("requerido") = False

                End If
                ' A plain "id" column is never required.
                If t_dtr_fila("columna") = "id" Then
                    t_dtr_fila("requerido") = False
                End If
            Next

            .DataSource = t_dtt_Columnas
            .DataBind()

        End With
        ' Must run after DataBind, because it fills the dropdowns inside the rows the binding has
        ' just created.
        s_marcarDrops()
    End Sub

    Public Sub s_marcarDrops()
        '***********************************************
        f_dtt_plantilla(True, True).Columns.Add("Bodega")
        '**********************************************

        Dim drplista As DropDownList
        ' Key columns of all tables are loaded once; the DataView is re-filtered for each grid row
        ' instead of querying again.
        Dim t_dtt_columnasClave As DataTable = capadatos.samm_datos.columnas.f_dtt_columnasClave()
        Dim filtro As DataView = New DataView(t_dtt_columnasClave)
        Dim RecursoID As String
        Dim t_lbl_col As Label

        For Each l_gvr_fila As GridViewRow In gvColumnas.Rows
            drplista = l_gvr_fila.FindControl("drpColumna")
            t_lbl_col = l_gvr_fila.Cells(0).FindControl("lbl_col")
            ' Translates the column label using the dotted table name first, and if that yields
            ' nothing, the part before the dot (for example "cat_catalogo.materiales" then
            ' "cat_catalogo").
            RecursoID = f_str_textoRecurso(t_lbl_col.Text, m_str_tablaConPunto, False)

            If RecursoID <> "" Then
                t_lbl_col.Text = RecursoID
                ' Both label controls in the first cell receive the translated text; t_lbl_col
                ' ends up on lbl_col1, whose text is used for the preselection below.
                t_lbl_col = l_gvr_fila.Cells(0).FindControl("lbl_col1")
                t_lbl_col.Text = RecursoID
            Else
                ' Fallback lookup under the parent table name; when it also returns empty, the
                ' label keeps its raw column name.
                RecursoID = f_str_textoRecurso(t_lbl_col.Text, m_str_tablaConPunto.Split(".")(0), False)
                If RecursoID <> "" Then
                    t_lbl_col.Text = RecursoID
                    t_lbl_col = l_gvr_fila.Cells(0).FindControl("lbl_col1")
                    t_lbl_col.Text = RecursoID
                End If

            End If
            With drplista

                ' The file's columns are listed by their header text, with columnaMinus as the
                ' value that later becomes campoArchivo.
                .DataSource = m_dtt_columnasArchivo
                .DataTextField = "columna"
                .DataValueField = "columnaMinus"
                .DataBind()
                ' The blank first item means "not mapped"; f_dtt_correspondencia leaves out any
                ' grid row still set to it.
                .Items.Insert(0, New ListItem("", ""))
                ' Preselects the file column whose columnaMinus equals the lowercased label, so a
                ' header that matches the displayed label is mapped automatically.
                .SelectedValue = t_lbl_col.Text.ToLower()
            End With

            '--------------------------------------------------------------------------------------------------
            drplista = l_gvr_fila.FindControl("drpForanea")
            ' The lookup dropdown is shown only for columns whose id text is longer than three
            ' characters and starts with "id_".
            drplista.Visible = False
            If CType(l_gvr_fila.FindControl("lbl_id"), Label).Text.ToString().Length > 3 Then
                If Left(CType(l_gvr_fila.FindControl("lbl_id"), Label).Text, 3) = "id_" Then
                    drplista.Visible = True
                    With drplista

                        ' Text after "id_", for example "id_sucursal" gives "sucursal", which
                        ' f_str_nombreTabla turns into the table to search.
                        Dim nombretabla As String = Right(CType(l_gvr_fila.FindControl("lbl_id"), Label).Text.ToString(), CType(l_gvr_fila.FindControl("lbl_id"), Label).Text.ToString().Length - 3)
                        nombretabla = Aplicacion.f_str_nombreTabla(nombretabla)
                        ' LIKE with no wildcard only matches the exact table name (DataView
                        ' comparisons are case-insensitive by default); its key columns become the
                        ' lookup options.
                        filtro.RowFilter = "tabla like '" & nombretabla & "'"
                        ' Each option becomes a column name that the validators bracket with
                        ' f_str_columna and compare with the cell value.
                        For i As Integer = 0 To filtro.Count - 1
                            .Items.Add(filtro(i)("columna"))
                        Next
                        ' Catalog lookups can also match by codigoInventario.
                        If nombretabla = "cat_catalogo" Then
                            .Items.Add("codigoInventario")
                        End If
                        ' Rate columns can match by inventory code or catalog code.
                        If t_lbl_col.Text.Contains("_tarifa") Then
                            .Items.Add("codigoInventario")
                            .Items.Add("catalogo_codigo")
                        End If
                        ' Document subtypes can also be matched by prefix.
                        If t_lbl_col.Text.Contains("subtipoDocumento") Then
                            .Items.Add("prefijo")
                        End If

                        ' For a dotted table such as "cat_catalogo.otro", the parent table's key
                        ' columns are also offered, prefixed as "cat_catalogo_otro_<column>".
                        If nombretabla.Contains(".") Then
                            If nombretabla.Split(".")(0) = "cat_catalogo" Then
                                .Items.Add(nombretabla.Replace(".", "_") & "_codigoInventario") ' Agrega el codigoInventario desde las columnas del catalogo
                            End If
                            filtro.RowFilter = "tabla like '" & nombretabla.Split(".")(0) & "'"
                            For i As Integer = 0 To filtro.Count - 1
                                .Items.Add(nombretabla.Replace(".", "_") & "_" & filtro(i)("columna"))
                            Next
                        End If
                        ' The bare name after "id_" is always offered, as the main code column of
                        ' the referenced table.
                        .Items.Add(Right(CType(l_gvr_fila.FindControl("lbl_id"), Label).Text.ToString(), CType(l_gvr_fila.FindControl("lbl_id"), Label).Text.ToString().Length - 3)) ' codigo de la tabla principal
                        .Items.Add("id") ' id por si esta la posibilidad de por modificar datos de la tabla foranea
                    End With
                End If
            End If
        Next
    End Sub

    'creacion del datatable
    Public Function f_dtt_correspondencia() As DataTable
        'Crea el datatable de la correspondencia entre la grilla y el archivo
        Dim t_dtt_correspondencia As New DataTable
        Dim t_dtr_correspondencia As DataRow
        ' The correspondence table holds one row per mapped grid column: target column, type,
        ' size, file column and lookup column.
        t_dtt_correspondencia.Columns.Add(New DataColumn("columna"))
        t_dtt_correspondencia.Columns.Add(New DataColumn("tipo"))
        t_dtt_correspondencia.Columns.Add(New DataColumn("tamano"))
        t_dtt_correspondencia.Columns.Add(New DataColumn("campoArchivo"))
        t_dtt_correspondencia.Columns.Add(New DataColumn("campoForanea"))

        t_dtt_correspondencia.Columns.Add(New DataColumn("esTablaPadre", GetType(Boolean)))

        ' Unmapped grid rows are left out, and the validators, dispatch and rate code take element
        ' (0) of Select on each column they need, so every column they read must be mapped.
        For Each grw_fila As GridViewRow In gvColumnas.Rows
            If CType(grw_fila.FindControl("drpColumna"), DropDownList).SelectedValue <> "" Then
                t_dtr_correspondencia = t_dtt_correspondencia.NewRow
                ' The target column name comes from the lbl_id label in the second cell; type and
                ' size are read as bound text from cells 5 and 6.
                t_dtr_correspondencia("columna") = CType(grw_fila.Cells(1).FindControl("lbl_id"), Label).Text
                t_dtr_correspondencia("tipo") = grw_fila.Cells(5).Text
                t_dtr_correspondencia("tamano") = grw_fila.Cells(6).Text
                ' Label text such as "True" is converted when stored in the Boolean esTablaPadre
                ' column.
                t_dtr_correspondencia("esTablaPadre") = CType(grw_fila.FindControl("lbl_esPadre"), Label).Text
                ' The lookup column stays empty for columns without a visible lookup list.
                t_dtr_correspondencia("campoArchivo") = CType(grw_fila.FindControl("drpColumna"), DropDownList).SelectedValue
                t_dtr_correspondencia("campoForanea") = CType(grw_fila.FindControl("drpForanea"), DropDownList).SelectedValue
                t_dtt_correspondencia.Rows.Add(t_dtr_correspondencia)
            End If
        Next

        Return t_dtt_correspondencia
    End Function

    Public Sub s_cargarInformacion(ByVal p_str_eid As String)

        'Procesa el Excel y manda a guardar los registros
        Dim t_int_respuesta As Integer
        Dim t_str_log As String = ""
        Dim t_str_pasoLog As String = ""
        Dim t_dtt_correspondencia As DataTable = f_dtt_correspondencia()
        ' Key column names are derived from the mapping; element 0 indexes the sheet row and
        ' element 1 is bracketed for the existence lookup.
        Dim t_str_campoBusquedaArchivo As String = f_strV_campoBusqueda(t_dtt_correspondencia, False)(1)
        Dim t_str_campoBusquedaTabla As String = f_strV_campoBusqueda(t_dtt_correspondencia, False)(0)
        Dim t_int_totalRegistros As Integer = 0
        Dim t_int_numActualizadas As Integer = 0
        Dim t_int_totalDuplicados As Integer = 0
        Dim t_int_posicionMensaje As Integer = 1
        Dim t_str_campoRepetidoenArchivo As String = ""


        ' The sheet is loaded again because m_dtt_archivo from the upload postback is not kept for
        ' this request.
        Me.txtLog.Text = f_str_cargarHoja("*", Me.txtNombreHoja.Text)

        ' Without a key column the message is shown and the check that follows skips all
        ' processing.
        If t_str_campoBusquedaTabla = "" Then
            Me.txtLog.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "campoCodigo")
        End If

        If Me.txtLog.Text = "" Then
            Dim t_enu_accion As enu_accion
            Dim t_int_idtercero As Integer
            Dim t_int_id_equipo As Integer
            Dim t_int_IdBodega As Integer
            Dim t_int_idsucursal As Integer
            Dim t_bol_serializado As Boolean
            Dim t_int_idAlquiler As Integer
            Dim t_int_cantidadAlquiler As Integer

            ' Blank rows are dropped first, so they neither count as duplicates nor reach
            ' validation.
            s_removerFilasVacias()
            ' Rows whose key repeats inside the file are removed and counted; if this sets the
            ' repeated-field text, the whole file is rejected and that text becomes the log body.
            t_int_totalDuplicados = f_int_removerClavesDuplicadasEnArchivo(Me.m_str_tablaConPunto,
                                                                           t_str_campoBusquedaTabla,
                                                                           t_str_campoBusquedaArchivo,
                                                                           t_str_campoRepetidoenArchivo)

            'revisa si el archivo esta bien
            If t_str_campoRepetidoenArchivo = "" Then
                '-------------------------------------------------------'------------------------'------------------------
                t_bol_serializado = Me.rbl_serializados.SelectedValue = 1
                t_int_cantidadAlquiler = 0

                ' The rental id found for each row is stored in this extra column, and the
                ' id_documento.alquiler mapping added later reads it from there.
                If Not m_dtt_archivo.Columns.Contains("id_alquiler") Then
                    m_dtt_archivo.Columns.Add("id_alquiler")
                End If

                For Each t_dtr_filaArchivo As DataRow In Me.m_dtt_archivo.Rows
                    ' Per-row reset: no log text, no found id, and no existing non-serialized
                    ' detail.
                    t_str_pasoLog = "" : t_int_respuesta = -1 : t_int_cantidadAlquiler = 0
                    ' A sheet with an "id" column takes its numeric value as the row's id and
                    ' skips both validators.
                    If Me.m_dtt_archivo.Columns.Contains("id") Then
                        If t_dtr_filaArchivo("id").GetType().ToString() <> "System.DBNull" AndAlso IsNumeric(t_dtr_filaArchivo("id")) Then
                            If IsNumeric(t_dtr_filaArchivo("id")) Then
                                t_int_respuesta = CInt(t_dtr_filaArchivo("id"))
                            Else
                                t_str_campoRepetidoenArchivo = "La columna id no contiene un valor numérico"
                            End If
                        End If
                    Else

                        ' Each validator returns "" when the row is valid, otherwise messages
                        ' joined by "|", and hands back ids through its ByRef arguments.
                        If Me.rbl_serializados.SelectedValue = 1 Then
                            t_str_campoRepetidoenArchivo = f_str_validaSerializado(t_dtt_correspondencia,
                                                                                   t_dtr_filaArchivo,
                                                                                   t_int_idAlquiler,
                                                                                   t_int_idsucursal,
                                                                                   t_int_id_equipo)
                        Else
                            t_str_campoRepetidoenArchivo = f_str_validaNoSerializado(t_dtt_correspondencia,
                                                                                     t_dtr_filaArchivo,
                                                                                     t_int_idAlquiler,
                                                                                     t_int_idsucursal,
                                                                                     t_int_IdBodega,
                                                                                     t_int_cantidadAlquiler)

                        End If
                        ' The client of the matched rental document, needed by the equipment
                        ' update and the dispatch.
                        t_int_idtercero = m_int_idterceroFila


                        If t_str_campoBusquedaTabla <> "" AndAlso t_dtr_filaArchivo(t_str_campoBusquedaTabla).GetType().ToString() <> "System.DBNull" Then
                            ' Looks up the row's key value in the existing data under the mapped
                            ' file column.
                            t_int_respuesta = f_int_buscarValor("[" & t_str_campoBusquedaArchivo & "]", t_dtr_filaArchivo(t_str_campoBusquedaTabla), t_str_campoRepetidoenArchivo, "", "")
                            ' For equipment, third-party and catalog tables a result of -2 becomes
                            ' a "record exists" message, which replaces any validator text and
                            ' skips the row.
                            If t_int_respuesta = -2 And (Me.m_str_tablaConPunto = "equ_equipo" Or Me.m_str_tablaConPunto = "ter_tercero" Or Me.m_str_tablaConPunto.StartsWith("cat_catalogo")) Then t_str_campoRepetidoenArchivo = "Registro ya existe. " & "[" & t_str_campoBusquedaArchivo & "]=" & t_dtr_filaArchivo(t_str_campoBusquedaTabla)
                        End If
                    End If

                    ' A row is inserted only when no message was produced; otherwise it is logged
                    ' and skipped.
                    t_enu_accion = enu_accion.nada
                    If t_str_campoRepetidoenArchivo = "" Then
                        t_enu_accion = enu_accion.insertar
                    Else
                        ' The logged text is the part before the first "|", or the second part
                        ' when the message starts with "|"; "docCerrado|NoSucursal" logs
                        ' "docCerrado", and "|Noequipo x" logs "Noequipo x".
                        If t_str_campoRepetidoenArchivo.Split("|")(0) <> "" Then
                            t_str_pasoLog = t_str_campoRepetidoenArchivo.Split("|")(0)
                        Else
                            t_str_pasoLog = t_str_campoRepetidoenArchivo.Split("|")(1)
                        End If

                    End If

                    If t_enu_accion = enu_accion.insertar Then
                        Dim t_dtt_corerspondencia As New DataTable
                        ' Works on a copy because tratamientoTablaCorrespondencia removes and adds
                        ' mapping rows, while later rows and the dispatch and rate calls still
                        ' need the original mapping.
                        t_dtt_corerspondencia = t_dtt_correspondencia.Copy
                        'Prepara la tablacorrespondencia para registrar el detallealquiler

                        tratamientoTablaCorrespondencia(t_dtt_corerspondencia, t_dtr_filaArchivo, t_int_idAlquiler, t_bol_serializado)

                        ' A positive value here is the id of an existing detail for the same
                        ' rental and catalog item, found by the non-serialized validator; the item
                        ' is then only dispatched against it and counted as updated, with no new
                        ' insert.
                        If t_int_cantidadAlquiler > 0 Then
                            'Prepara la tablacorrespondencia para despachar y deshacer reservas de equipos
                            t_str_pasoLog = f_str_despachar_elemento(t_dtr_filaArchivo,
                                                                     t_dtt_correspondencia,
                                                                     t_int_cantidadAlquiler,
                                                                     t_int_idAlquiler,
                                                                     t_int_idtercero,
                                                                     t_bol_serializado,
                                                                     t_int_IdBodega,
                                                                     t_int_idsucursal,
                                                                     p_str_eid)
                            If t_str_pasoLog = "" Then
                                t_int_numActualizadas = t_int_numActualizadas + 1
                            End If
                        Else
                            'Genera el detallealquiler
                            t_str_pasoLog = f_str_insertarRegistro(t_dtr_filaArchivo, t_dtt_corerspondencia, p_str_eid)
                            ' Row follow-up: any non-empty text from these calls is treated as an
                            ' error for the row.
                            If t_str_pasoLog = "" Or IsNumeric(t_str_pasoLog) Then
                                Dim t_str_errorFila As String = ""
                                ' Serialized rows also move the equipment to the client and branch
                                ' and change the state of older details of the same equipment
                                ' before dispatch and rate.
                                If t_bol_serializado Then
                                    t_str_errorFila = t_str_errorFila & f_str_actualizaInfobasica(t_int_id_equipo, t_int_idtercero, t_int_idsucursal, p_str_eid)
                                    t_str_errorFila = t_str_errorFila & f_str_actualizarReservasperdidas(t_dtr_filaArchivo, t_dtt_correspondencia, t_bol_serializado, t_int_idAlquiler, p_str_eid)
                                    t_str_errorFila = t_str_errorFila & f_str_despachar_elemento(t_dtr_filaArchivo,
                                                             t_dtt_correspondencia,
                                                             t_str_pasoLog,
                                                             t_int_idAlquiler,
                                                             t_int_idtercero,
                                                             t_bol_serializado,
                                                             t_int_IdBodega,
                                                             t_int_idsucursal,
                                                             p_str_eid)
                                    t_str_errorFila = t_str_errorFila & f_str_afiliarTarifa(t_dtr_filaArchivo, t_dtt_correspondencia, t_int_idAlquiler, t_str_pasoLog, p_str_eid)
                                    ' The row is counted as inserted only when every follow-up
                                    ' returned empty; otherwise the joined messages become its log
                                    ' entry.
                                    If t_str_errorFila = "" Then t_int_totalRegistros = t_int_totalRegistros + 1 Else t_str_pasoLog = t_str_errorFila
                                Else
                                    ' Non-serialized rows only get dispatch and rate after the
                                    ' insert.
                                    t_str_errorFila = t_str_errorFila & f_str_despachar_elemento(t_dtr_filaArchivo,
                                                            t_dtt_correspondencia,
                                                            t_str_pasoLog,
                                                            t_int_idAlquiler,
                                                            t_int_idtercero,
                                                            t_bol_serializado,
                                                            t_int_IdBodega,
                                                            t_int_idsucursal,
                                                            p_str_eid)
                                    t_str_errorFila = t_str_errorFila & f_str_afiliarTarifa(t_dtr_filaArchivo, t_dtt_correspondencia, t_int_idAlquiler, t_str_pasoLog, p_str_eid)
                                    If t_str_errorFila = "" Then t_int_totalRegistros = t_int_totalRegistros + 1 Else t_str_pasoLog = t_str_errorFila
                                End If
                            End If
                        End If
                    ElseIf t_enu_accion = enu_accion.actualizar Then
                        t_str_pasoLog = f_str_actualizarRegistro(t_dtr_filaArchivo, t_int_respuesta, t_dtt_correspondencia)
                        If t_str_pasoLog = "" Then
                            t_str_pasoLog = t_int_respuesta
                            t_int_numActualizadas = t_int_numActualizadas + 1
                        End If
                    End If

                    ' Each failed row adds a numbered entry, for example "[1]: msg;codigo= ABC"
                    ' when the key column is "codigo".
                    If t_str_pasoLog <> "" Then
                        t_str_log = t_str_log & vbNewLine & "[" & t_int_posicionMensaje & "]: " & t_str_pasoLog

                        If t_str_campoBusquedaTabla <> "" Then t_str_log = t_str_log & ";" & t_str_campoBusquedaTabla & "= " & t_dtr_filaArchivo(t_str_campoBusquedaTabla)

                        t_int_posicionMensaje = t_int_posicionMensaje + 1

                    End If

                Next

            Else
                t_str_log = t_str_campoRepetidoenArchivo
            End If
            ' The counters summary is placed before the per-row entries.
            t_str_pasoLog = t_int_totalRegistros & " registro(s) insertados" & vbNewLine
            t_str_pasoLog = t_str_pasoLog & t_int_numActualizadas & " registro(s) actualizados" & vbNewLine
            t_str_pasoLog = t_str_pasoLog & t_int_totalDuplicados & " registro(s) duplicados en Archivo (no se actualizaron)" & vbNewLine
            t_str_log = t_str_pasoLog & t_str_log

            ' Writes the log to the same file hprLog links to; an empty return is taken as success
            ' and replaced by the success message.
            Me.txtLog.Text = f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & _
                                                    "/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & _
                                                    f_int_usuarioActual() & ".txt", t_str_log)

            If Me.txtLog.Text = "" Then
                Me.txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If

        End If

    End Sub

    Private Function f_str_validaSerializado(ByVal t_dtt_correspondencia As DataTable, filaArchivo As DataRow, _
                                         ByRef p_int_idAlquiler As Integer, ByRef p_int_idSucursal As Integer, _
                                         ByRef p_int_idEquipo As Integer) As String
        ' Result starts empty; the document check sets it without a leading "|" and every later
        ' check appends "|" plus its message, matching the split in s_cargarInformacion.
        f_str_validaSerializado = ""
        Dim t_str_empresa As String = f_str_empresaActual()
        Dim p_int_idtercero As Integer
        Dim p_str_idSubTipoDocumento As String
        Dim t_str_campoForaneaSubtipo As String
        Dim t_str_campoArchivoSubTipo As String
        Dim p_int_documentoNumero As Integer
        Dim t_str_campoForanea As String
        Dim t_str_campoArchivo As String
        Dim t_dtt_documentoAlquiler As DataTable
        Dim t_dtt_sucursales As DataTable
        Dim t_str_campo As String
        Dim t_dat_fechadespacho As Date
        Dim t_dtt_equipo As DataTable
        Dim pint_idEquipo As String
        Dim t_dtt_trazabilidad As DataTable
        Dim t_str_empresaActual As String = f_str_empresaActual()

        'Validad la existencia del equipo
        t_str_campo = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoArchivo").ToString
        pint_idEquipo = filaArchivo.Item(t_str_campo)

        ' The lookup column chosen for the subtype decides which document column the filter
        ' compares against.
        t_str_campoForanea = t_dtt_correspondencia.Select("columna = 'id_subtipoDocumento'")(0)("campoForanea").ToString
        t_str_campoArchivoSubTipo = t_dtt_correspondencia.Select("columna = 'id_subtipoDocumento'")(0)("campoArchivo").ToString
        t_str_campoForaneaSubtipo = t_str_campoForanea
        p_str_idSubTipoDocumento = filaArchivo.Item(t_str_campoArchivoSubTipo)
        t_str_campoForanea = t_dtt_correspondencia.Select("columna = 'documento_numero'")(0)("campoForanea").ToString
        t_str_campoArchivo = t_dtt_correspondencia.Select("columna = 'documento_numero'")(0)("campoArchivo").ToString
        ' Both the subtype and the document number must be present; CType fails on number text
        ' that is not an integer.
        If filaArchivo.Item(t_str_campoArchivo).ToString() <> "" And p_str_idSubTipoDocumento <> "" Then
            p_int_documentoNumero = CType(filaArchivo.Item(t_str_campoArchivo).ToString(), Integer)

            ' Searches active rental documents by subtype and number, excluding states with codes
            ' CAN and CER; the lookup column name has "]" doubled inside brackets and the value is
            ' quoted with f_str_literal.
            t_dtt_documentoAlquiler = capadatos.samm_datos.doc_documento_alquiler.f_dttdoc_documento_alquileres("[doc_documento_alquiler_doc_subtipoDocumento_" & t_str_campoForaneaSubtipo.Replace("]", "]]") & "] = '" & f_str_literal(p_str_idSubTipoDocumento) & "' and doc_documento_alquiler_documento_numero ='" & p_int_documentoNumero & "' and doc_documento_alquiler_id_estadoTipoDocumento in(select id from doc_estadotipoDocumento where id_tipodocumento in (select id from doc_tipodocumento where tipoDocumento ='Alquiler') and estadoTipoDocumento_codigo <> 'CAN' and estadoTipoDocumento_codigo <> 'CER' and active = 1)  ", "", "", t_str_empresaActual)

            If t_dtt_documentoAlquiler.Rows.Count > 0 Then
                ' Takes the first matching document, its id and its client; the client is also
                ' stored in m_int_idterceroFila for the caller.
                p_int_idAlquiler = t_dtt_documentoAlquiler.Rows(0)("id").ToString()
                p_int_idtercero = t_dtt_documentoAlquiler.Rows(0)("doc_documento_alquiler_id_tercero_cliente").ToString()
                m_int_idterceroFila = p_int_idtercero
            Else
                f_str_validaSerializado = f_str_textoDesdeArchivoRecurso("res_mensajes", "documentocerrado") & " " & t_str_campo & " " & pint_idEquipo
            End If
        Else
            ' Starts with "|", so the caller logs the text after it.
            f_str_validaSerializado = "| no se registro el subtipo y documento nùmero correspondiente"
        End If

        t_str_campoForanea = t_dtt_correspondencia.Select("columna = 'id_sucursal'")(0)("campoForanea").ToString
        t_str_campoArchivo = t_dtt_correspondencia.Select("columna = 'id_sucursal'")(0)("campoArchivo").ToString
        ' Finds the active branch whose chosen lookup column equals the cell value; its id is
        ' returned through p_int_idSucursal.
        t_dtt_sucursales = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(" " & f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo).ToString) & "'  and active = 1", "", "", t_str_empresaActual)
        If t_dtt_sucursales.Rows.Count <= 0 Then
            f_str_validaSerializado = f_str_validaSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "NosucursalEmpresapropia") & " " & t_str_campo & " " & pint_idEquipo
        Else
            p_int_idSucursal = t_dtt_sucursales.Rows(0)("id").ToString
        End If



        t_str_campoForanea = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoForanea").ToString
        t_str_campoArchivo = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoArchivo").ToString
        ' Finds the active equipment by the chosen lookup column; its id is returned through
        ' p_int_idEquipo and drives the checks below.
        t_dtt_equipo = capadatos.samm_datos.equ_equipo.f_dttequ_equipos(f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo)) & "' and active = 1", "", "", t_str_empresaActual)
        If t_dtt_equipo.Rows.Count > 0 Then
            p_int_idEquipo = capadatos.samm_datos.equ_equipo.f_dttequ_equipos(f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo)) & "' and active = 1", "", "", t_str_empresaActual).Rows(0)("id").ToString

        Else
            f_str_validaSerializado = f_str_validaSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "Noequipo") & " " & t_str_campo & " " & pint_idEquipo
        End If

        ' Checked only when an equipment id was found: its current branch must be active and
        ' flagged paraAlquiler.
        If p_int_idEquipo > 0 Then
            Dim t_dtt_equipoDisponibleAlquiler As DataTable = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("id = " & p_int_idEquipo & " and id_sucursal in (select id from ter_sucursal where paraAlquiler = 1 and active = 1) and active = 1", "", "", t_str_empresaActual)
            If t_dtt_equipoDisponibleAlquiler.Rows.Count <= 0 Then
                f_str_validaSerializado = f_str_validaSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "sucursalNoesparaalquilar") & " " & t_str_campo & " " & pint_idEquipo
            End If
        End If

        Dim t_dtt_sucursalesTercero As New DataTable
        ' The branch given in the file must belong to the client of the rental document.
        t_dtt_sucursalesTercero = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id= '" & p_int_idSucursal & "' and id_tercero = '" & p_int_idtercero & "' and active = 1 ", "", "", t_str_empresaActual)
        If t_dtt_sucursalesTercero.Rows.Count <= 0 Then
            f_str_validaSerializado = f_str_validaSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "sucursalNoTercero") & " " & t_str_campo & " " & pint_idEquipo
        End If

        ' Select compares case-insensitively by default, so 'fechaDespacho_ff' finds the mapped
        ' "fechadespacho_ff"; the cell text must convert with CDate.
        t_dat_fechadespacho = CDate(filaArchivo.Item(t_dtt_correspondencia.Select("columna = 'fechaDespacho_ff'")(0)("campoArchivo").ToString).ToString)
        ' Any active traceability entry of this equipment tied to a rental and dated after the
        ' dispatch date rejects the row.
        t_dtt_trazabilidad = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_equipo = " & p_int_idEquipo & " and [id_documento.alquiler] > 0 and fecha_ff > " & capadatos.samm_datos.Quavavan.f_str_fechaBD_hora(t_dat_fechadespacho) & "  and active = 1", "", "", t_str_empresaActual)
        If t_dtt_trazabilidad.Rows.Count > 0 Then
            f_str_validaSerializado = f_str_validaSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposMovimientosPosteriores") & " " & t_str_campo & " " & pint_idEquipo
        End If

    End Function

    Private Function f_str_validaNoSerializado(ByVal p_dtt_correspondencia As DataTable, filaArchivo As DataRow, _
                                               ByRef p_int_idAlquiler As Integer, ByRef p_int_idSucursal As Integer, _
                                               ByRef p_int_idBodega As Integer, ByRef p_int_idDetallecreadorepuesto As Integer) As String
        ' Same message format as f_str_validaSerializado; the last ByRef receives the id of an
        ' existing detail, which the caller uses to choose dispatch-only.
        f_str_validaNoSerializado = ""
        Dim t_str_empresa As String = f_str_empresaActual()
        Dim t_str_repuesto As String
        Dim p_str_idSubTipoDocumento As String
        Dim t_str_campoForaneaSubtipo As String
        Dim t_str_campoArchivoSubTipo As String
        Dim p_int_documentoNumero As Integer
        Dim t_str_campoForanea As String
        Dim t_str_campoArchivo As String
        Dim t_dtt_documentoAlquiler As DataTable
        Dim t_int_idSucursal As Integer
        Dim t_int_idtercero As Integer
        Dim t_dtt_Bodegas As DataTable
        Dim t_dtt_catalogos As DataTable
        Dim p_int_idCatalogo As Integer
        Dim t_dtt_detalleAlquileres As DataTable

        'Valida la existencia del repuesto
        t_str_repuesto = p_dtt_correspondencia.Select("columna = 'id_catalogo'")(0)("campoArchivo").ToString

        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'id_subtipoDocumento'")(0)("campoForanea").ToString
        t_str_campoArchivoSubTipo = p_dtt_correspondencia.Select("columna = 'id_subtipoDocumento'")(0)("campoArchivo").ToString
        t_str_campoForaneaSubtipo = t_str_campoForanea
        p_str_idSubTipoDocumento = filaArchivo.Item(t_str_campoArchivoSubTipo)
        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'documento_numero'")(0)("campoForanea").ToString
        t_str_campoArchivo = p_dtt_correspondencia.Select("columna = 'documento_numero'")(0)("campoArchivo").ToString
        If filaArchivo.Item(t_str_campoArchivo).ToString() <> "" And p_str_idSubTipoDocumento <> "" Then
            p_int_documentoNumero = CType(filaArchivo.Item(t_str_campoArchivo).ToString(), Integer)


            ' Same open-rental filter as the serialized check, run with the company from
            ' f_str_empresaActual.
            t_dtt_documentoAlquiler = capadatos.samm_datos.doc_documento_alquiler.f_dttdoc_documento_alquileres("[doc_documento_alquiler_doc_subtipoDocumento_" & t_str_campoForaneaSubtipo.Replace("]", "]]") & "] = '" & f_str_literal(p_str_idSubTipoDocumento) & "' and doc_documento_alquiler_documento_numero ='" & p_int_documentoNumero & "' and doc_documento_alquiler_id_estadoTipoDocumento in(select id from doc_estadotipoDocumento where id_tipodocumento in (select id from doc_tipodocumento where tipoDocumento ='Alquiler') and estadoTipoDocumento_codigo <> 'CAN' and estadoTipoDocumento_codigo <> 'CER' and active = 1)  ", "", "", t_str_empresa)

            If t_dtt_documentoAlquiler.Rows.Count > 0 Then
                p_int_idAlquiler = t_dtt_documentoAlquiler.Rows(0)("id").ToString()
                t_int_idtercero = CInt(t_dtt_documentoAlquiler.Rows(0)("doc_documento_alquiler_id_tercero_cliente").ToString())
                m_int_idterceroFila = t_int_idtercero
            Else
                f_str_validaNoSerializado = f_str_textoDesdeArchivoRecurso("res_mensajes", "documentocerrado") & "  " & t_str_repuesto & " " & filaArchivo.Item(t_str_repuesto)
            End If
        Else
            ' Has no leading "|", so the caller logs this text as it is.
            f_str_validaNoSerializado = "no se registro el subtipo y documento numero correspondiente"
        End If

        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'id_bodega'")(0)("campoForanea").ToString
        t_str_campoArchivo = p_dtt_correspondencia.Select("columna = 'id_bodega'")(0)("campoArchivo").ToString
        ' The warehouse gives p_int_idBodega and its branch; when no warehouse matches, the branch
        ' stays 0, so the check that follows finds no branch and adds its message.
        If filaArchivo.Item(t_str_campoArchivo).ToString() <> "" Then
            t_dtt_Bodegas = capadatos.samm_datos.gen_bodega.f_dttgen_bodegas(f_str_columna(t_str_campoForanea) & "  = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo)) & "' and active = 1 ", "", "", t_str_empresa)
            If t_dtt_Bodegas.Rows.Count > 0 Then
                t_int_idSucursal = t_dtt_Bodegas.Rows(0)("id_sucursal").ToString()
                p_int_idBodega = t_dtt_Bodegas.Rows(0)("id").ToString()
            End If
            ' The warehouse's branch must be flagged paraAlquiler; otherwise a message is
            ' appended.
            If capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id = '" & t_int_idSucursal & "'  and paraAlquiler = 1", "", "", t_str_empresa).Rows.Count = 0 Then
                f_str_validaNoSerializado = f_str_validaNoSerializado + "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "documentocerrado")
            End If
        Else
            ' A blank warehouse cell is reported with the item's file value.
            f_str_validaNoSerializado = f_str_validaNoSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "BodegaNoAsociada") & "  " & t_str_repuesto & " " & filaArchivo.Item(t_str_repuesto)
        End If

        'valida la existencia del repuesto
        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'id_catalogo'")(0)("campoForanea").ToString
        t_str_campoArchivo = p_dtt_correspondencia.Select("columna = 'id_catalogo'")(0)("campoArchivo").ToString
        ' Looks up the active catalog item; when found, the rental is checked for an active detail
        ' of that item.
        t_dtt_catalogos = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos(f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo)) & "' and active = 1", "", "", t_str_empresa)
        If t_dtt_catalogos.Rows.Count > 0 Then
            p_int_idCatalogo = t_dtt_catalogos.Rows(0)("id").ToString

            t_dtt_detalleAlquileres = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler] = '" & p_int_idAlquiler & "' and id_catalogo = '" & p_int_idCatalogo & "' and active = 1", "", "", t_str_empresa)

            ' An existing detail sets the ByRef id, so the caller skips the insert and dispatches
            ' against it.
            If t_dtt_detalleAlquileres.Rows.Count > 0 Then
                p_int_idDetallecreadorepuesto = t_dtt_detalleAlquileres.Rows(0)("id").ToString
            End If
        End If

        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'cantidadAlquilada'")(0)("campoForanea").ToString
        t_str_campoArchivo = p_dtt_correspondencia.Select("columna = 'cantidadAlquilada'")(0)("campoArchivo").ToString
        ' Only a blank quantity is rejected here; the value is not checked further.
        If filaArchivo.Item(t_str_campoArchivo).ToString() = "" Then
            f_str_validaNoSerializado = f_str_validaNoSerializado & "|" & f_str_textoDesdeArchivoRecurso("res_mensajes", "elementosCantidadcero") & "  " & t_str_repuesto & " " & filaArchivo.Item(t_str_repuesto)
        End If

        t_str_campoForanea = p_dtt_correspondencia.Select("columna = 'id_sucursal'")(0)("campoForanea").ToString
        t_str_campoArchivo = p_dtt_correspondencia.Select("columna = 'id_sucursal'")(0)("campoArchivo").ToString
        ' The branch from the file is returned through p_int_idSucursal; the same query runs again
        ' to read its id.
        If capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(" " & f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo).ToString) & "' and active  = 1", "", "", t_str_empresa).Rows.Count > 0 Then
            p_int_idSucursal = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales(" " & f_str_columna(t_str_campoForanea) & " = '" & f_str_literal(filaArchivo.Item(t_str_campoArchivo).ToString) & "' and active  = 1", "", "", t_str_empresa).Rows(0)("id").ToString
        Else
            f_str_validaNoSerializado = f_str_validaNoSerializado & "| No se encontro la sucursal del elemento   " & t_str_repuesto & " " & filaArchivo.Item(t_str_repuesto)
        End If

    End Function
    Public Function f_str_actualizaInfobasica(p_int_idequipo As Integer, p_int_idtercero As Integer, p_int_id_sucursal As Integer, ByVal p_str_eid As String) As String
        'Se obtiene el detalle al que vamos a despachar (a partir de la busqueda con el serial del equipo)
        Dim t_equ_equipo As capadatos.samm_datos.equ_equipo = New capadatos.samm_datos.equ_equipo(p_int_idequipo, CInt(p_str_eid))
        With t_equ_equipo
            .a_int_id_tercero = p_int_idtercero
            .a_int_id_sucursal = p_int_id_sucursal
            f_str_actualizaInfobasica = .f_strActualizar(Nothing)
        End With

    End Function
    Public Function f_str_actualizarReservasperdidas(ByVal drw_fila As DataRow, t_dtt_correspondencia As DataTable, ByVal p_bol_esserializado As Boolean, ByVal p_int_idAlquiler As Integer, ByVal p_str_eid As String) As String
        'Busca reservas antiguas y las pierde 
        Dim t_dtt_DetalleAq As DataTable
        Dim t_str_campo As String
        Dim t_str_dato As String
        f_str_actualizarReservasperdidas = ""
        ' Non-serialized items have no such details, so the result stays "".
        If p_bol_esserializado Then

            t_str_campo = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoForanea").ToString
            t_str_dato = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoArchivo").ToString

            ' Equipment is found again by the mapped lookup column; Rows(0) relies on the
            ' validator having already confirmed it exists.
            Dim equipoSerializado As Integer = CInt(capadatos.samm_datos.equ_equipo.f_dttequ_equipos(f_str_columna(t_str_campo) & " = '" & f_str_literal(drw_fila.Item(t_str_dato)) & "' and active = 1", "", "", p_str_eid).Rows(0)("id").ToString)

            ' Selects active details of this equipment that belong to other rentals and have
            ' estadoalquiler 1.
            t_dtt_DetalleAq = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres(
                        "id_equipo = '" & equipoSerializado & "' and [id_documento.alquiler] <> '" & p_int_idAlquiler & "' and estadoalquiler = '" & 1 & "' and active =  1",
                                                                     "", "", p_str_eid)
            If t_dtt_DetalleAq.Rows.Count > 0 Then
                For Each drw_rowreserva As DataRow In t_dtt_DetalleAq.Rows
                    ' Each one gets estadoalquiler 4 and is saved; save results are joined, so any
                    ' non-empty text marks the row as failed.
                    With New capadatos.samm_datos.equ_detalleAlquiler(CInt(drw_rowreserva("id")), CInt(p_str_eid))
                        .a_int_estadoalquiler = 4
                        f_str_actualizarReservasperdidas = f_str_actualizarReservasperdidas + .f_strActualizar(Nothing)
                    End With
                Next
            End If
        End If

    End Function

    Public Function f_str_despachar_elemento(ByVal drw_fila As DataRow, t_dtt_correspondencia As DataTable, p_int_idDetalleAlquiler As Integer, p_int_idAlquiler As Integer, p_int_idtercero As Integer, _
                                             ByVal p_bol_esserializado As Boolean, ByVal p_int_IdBodega As Integer, p_int_idsucursal As Integer, ByVal p_str_eid As String) As String
        'Despacha_trayendo el serial como base

        Dim t_str_campo As String
        Dim t_str_dato As String

        t_str_campo = t_dtt_correspondencia.Select("columna = 'fechaDespacho_ff'")(0)("campoForanea").ToString
        t_str_dato = t_dtt_correspondencia.Select("columna = 'fechaDespacho_ff'")(0)("campoArchivo").ToString
        ' The dispatch date comes from the mapped fechaDespacho_ff cell and must convert to
        ' DateTime.
        Dim t_str_fechadespacho As Date = CType(drw_fila.Item(t_str_dato).ToString, DateTime)

        ' Picks the document flow whose origin is the rental's subtype and whose destination
        ' subtype has id_tipoDocumento 6; Rows(0) needs at least one such flow, and its
        ' destination subtype is passed to the dispatch and stored as subot.
        Dim p_int_flujoalquiler As Integer = CInt(capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipodocumento_destino in (select id from doc_subtipoDocumento where active =  1 and id_tipoDocumento in (6)) and  active =1 and id_subtipodocumento_origen in (select id_subtipodocumento from doc_documento where id  = '" & p_int_idAlquiler & "')", "", "", p_str_eid).Rows(0)("id_subtipoDocumento_destino").ToString)
        Dim t_str_mensaje As String = ""

        '************************************************'
        Dim t_sid_despacho As samcore.IDespacho
        ' Dispatch service obtained from its factory; the two tables below hold the equipment
        ' lines and the catalog-item lines.
        t_sid_despacho = samcore.FabricaDespacho.f_obj_despacho()
        Dim t_dtt_detalledespacho As New DataTable
        Dim t_dtc_campos As New DataColumn
        t_dtt_detalledespacho.Columns.Add("fechaDespachoEqu", GetType(Date))
        t_dtt_detalledespacho.Columns.Add("equipo")
        t_dtt_detalledespacho.Columns.Add("serial")
        t_dtt_detalledespacho.Columns.Add("horometroActual", GetType(Double))
        t_dtt_detalledespacho.Columns.Add("id_equipo")
        t_dtt_detalledespacho.Columns.Add("id_detalleAlquiler")
        t_dtt_detalledespacho.Columns.Add("id_tercero")
        t_dtt_detalledespacho.Columns.Add("sucursal")
        t_dtt_detalledespacho.Columns.Add("id_alquiler")
        t_dtt_detalledespacho.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
        t_dtt_detalledespacho.Columns.Add(New DataColumn("chkot", GetType(Boolean)))
        t_dtt_detalledespacho.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))
        t_dtt_detalledespacho.Columns.Add(New DataColumn("subot", GetType(Integer)))
        t_dtt_detalledespacho.Columns.Add(New DataColumn("departamento", GetType(Integer)))
        t_dtt_detalledespacho.Columns.Add(New DataColumn("servicio", GetType(Integer)))

        ' Item lines table; only non-serialized dispatch adds a row to it.
        Dim t_dtt_detallereparacion As New DataTable

        t_dtt_detallereparacion.Columns.Add("repuesto")
        t_dtt_detallereparacion.Columns.Add("id_catalogo")
        t_dtt_detallereparacion.Columns.Add("existencias")
        t_dtt_detallereparacion.Columns.Add("fechaseleccionada")
        t_dtt_detallereparacion.Columns.Add("cantidadDespacho")
        t_dtt_detallereparacion.Columns.Add("cantidadalquilada")
        t_dtt_detallereparacion.Columns.Add("id_detalleAlquiler")
        t_dtt_detallereparacion.Columns.Add("cantidadplaneada")
        t_dtt_detallereparacion.Columns.Add("bodega") 'Se agrega la bodega para saber donde guardar los repuestos para el sistema

        ' Exactly one of the two tables gets a single row, chosen by the serialized flag; the
        ' other is passed empty.
        If p_bol_esserializado Then

            Dim t_str_serial As String
            Dim t_flo_horometro As Double
            Dim t_int_idDes As Integer
            Dim t_str_equipoDesc As String

            Dim t_str_campoequipo As String = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoForanea").ToString
            t_str_dato = t_dtt_correspondencia.Select("columna = 'id_equipo'")(0)("campoArchivo").ToString

            Dim t_dtt_dataequipo As DataTable
            ' Serial, hour meter, id and description come from the active equipment matched by the
            ' mapped lookup column.
            t_dtt_dataequipo = capadatos.samm_datos.equ_equipo.f_dttequ_equipos(f_str_columna(t_str_campoequipo) & " = '" & f_str_literal(drw_fila.Item(t_str_dato).ToString) & "'  and active = 1", "", "", p_str_eid)

            t_str_serial = t_dtt_dataequipo.Rows(0)("equipo_serial").ToString
            t_flo_horometro = CType(t_dtt_dataequipo.Rows(0)("horometroActual").ToString, Double)
            t_int_idDes = CType(t_dtt_dataequipo.Rows(0)("id").ToString, Integer)
            t_str_equipoDesc = t_dtt_dataequipo.Rows(0)("equipo").ToString

            'Arma el detallle
            Dim t_drw_despacho As DataRow
            t_drw_despacho = t_dtt_detalledespacho.NewRow()
            t_drw_despacho("fechaDespachoEqu") = t_str_fechadespacho
            t_drw_despacho("equipo") = t_str_equipoDesc
            t_drw_despacho("serial") = t_str_serial
            t_drw_despacho("horometroActual") = t_flo_horometro
            t_drw_despacho("id_equipo") = t_int_idDes
            t_drw_despacho("id_detalleAlquiler") = p_int_idDetalleAlquiler
            t_drw_despacho("id_tercero") = p_int_idtercero
            t_drw_despacho("sucursal") = p_int_idsucursal
            t_drw_despacho("id_alquiler") = p_int_idAlquiler
            ' The check flags, the other equipment and the department and service fields are
            ' passed as zero.
            t_drw_despacho("chkcomp") = 0
            t_drw_despacho("chkot") = 0
            t_drw_despacho("id_equipoDes") = 0
            t_drw_despacho("subot") = p_int_flujoalquiler
            t_drw_despacho("departamento") = 0
            t_drw_despacho("servicio") = 0

            t_dtt_detalledespacho.Rows.Add(t_drw_despacho)

        Else
            Dim t_str_campoequipo As String
            Dim t_dtt_catalogo As New DataTable
            t_str_campoequipo = t_dtt_correspondencia.Select("columna = 'id_catalogo'")(0)("campoForanea").ToString
            t_str_dato = t_dtt_correspondencia.Select("columna = 'id_catalogo'")(0)("campoArchivo").ToString
            t_dtt_catalogo = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos(f_str_columna(t_str_campoequipo) & " = '" & f_str_literal(drw_fila.Item(t_str_dato).ToString) & "'  and active = 1", "", "", p_str_eid)

            Dim t_str_cantidadAlquilada As String
            t_str_campoequipo = t_dtt_correspondencia.Select("columna = 'cantidadAlquilada'")(0)("campoForanea").ToString
            t_str_dato = t_dtt_correspondencia.Select("columna = 'cantidadAlquilada'")(0)("campoArchivo").ToString
            t_str_cantidadAlquilada = drw_fila.Item(t_str_dato).ToString

            Dim t_drw_repuesto As DataRow
            t_drw_repuesto = t_dtt_detallereparacion.NewRow()
            ' Item name, id and code come from the catalog lookup; the code goes into the
            ' existencias field.
            t_drw_repuesto("repuesto") = t_dtt_catalogo.Rows(0)("catalogo").ToString
            t_drw_repuesto("id_catalogo") = t_dtt_catalogo.Rows(0)("id").ToString
            t_drw_repuesto("existencias") = t_dtt_catalogo.Rows(0)("catalogo_codigo").ToString
            t_drw_repuesto("fechaseleccionada") = t_str_fechadespacho
            ' The file quantity is sent as dispatch, rented and planned quantity alike.
            t_drw_repuesto("cantidadDespacho") = t_str_cantidadAlquilada
            t_drw_repuesto("cantidadalquilada") = t_str_cantidadAlquilada
            'datos del documento al que pertenece el repuesto
            t_drw_repuesto("id_detalleAlquiler") = p_int_idDetalleAlquiler
            t_drw_repuesto("cantidadplaneada") = t_str_cantidadAlquilada
            t_drw_repuesto("bodega") = p_int_IdBodega
            t_dtt_detallereparacion.Rows.Add(t_drw_repuesto)

        End If

        ' The materials table is always empty for this import.
        Dim t_dtt_materiales As New DataTable
        t_dtt_materiales.Columns.Add("id_catalogo", GetType(Integer))
        t_dtt_materiales.Columns.Add("cantidad", GetType(Integer))
        t_dtt_materiales.Columns.Add("id_itempadre", GetType(Integer))

        ' Runs the dispatch for the branch, date, rental and flow subtype under the current user.
        t_str_mensaje = t_sid_despacho.f_str_realizarDespacho(t_dtt_detalledespacho, t_dtt_detallereparacion, t_dtt_materiales,
                                                             p_int_idsucursal, t_str_fechadespacho, p_int_idAlquiler, "", p_int_flujoalquiler,
                                                             f_int_usuarioActual(), p_str_eid)

        ' A reply containing "ok" in any case carries the output document after "|" (for example
        ' "OK|123" gives "123"), which is linked to the rental; that call's reply replaces the
        ' message.
        If t_str_mensaje.ToLower.Contains("ok") Then
            'Pasaron el codigo del ota de alquiler
            t_str_mensaje = t_sid_despacho.f_str_afiliarDocumentoSalida(p_int_idAlquiler, t_str_mensaje.Split("|")(1), 0, f_int_usuarioActual(), t_str_fechadespacho, p_int_IdBodega, t_dtt_detalledespacho, t_dtt_detallereparacion, t_dtt_materiales)
        End If

        ' The final message goes back to s_cargarInformacion, which treats non-empty text as the
        ' row's error on the insert path.
        f_str_despachar_elemento = t_str_mensaje

    End Function

    Private Function f_dtt_columnasEXCEL() As DataTable
        'Retorna un datatabla con la estructura de la tabla
        'Adicionanmetne guarda (como primary keys) los valores de la columna idTipoArchivoSeguimiento
        'cuando el tipo de archivo es CATALOGO
        Dim t_dtt_columnas As New DataTable


        ' Same column shape as a table description, so s_bindColumnas and the grid can read it.
        t_dtt_columnas.Columns.Add("tabla")
        t_dtt_columnas.Columns.Add("columna")
        t_dtt_columnas.Columns.Add("mostrarEnGrilla")
        t_dtt_columnas.Columns.Add("ordenGrilla")
        t_dtt_columnas.Columns.Add("requerido")
        t_dtt_columnas.Columns.Add("tipo")
        t_dtt_columnas.Columns.Add("defecto")
        t_dtt_columnas.Columns.Add("tamano")
        t_dtt_columnas.Columns.Add("esTablaPadre")


        ' Rows come from the serialized or non-serialized list depending on the radio choice.
        If (Me.rbl_serializados.SelectedValue = "1") Then

            For Each t_str_columna As String In t_str_serializado.Split(",")

                ' Each name is added as a new row that is then filled through its last index.
                t_dtt_columnas.Rows.Add(t_dtt_columnas.NewRow())
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tabla") = "equ_DetalleAlquiler"
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("columna") = t_str_columna
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("mostrarEnGrilla") = True
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("ordenGrilla") = 0
                ' Every column starts as a required varchar of size 100 that is not a parent
                ' column.
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("requerido") = True
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "varchar"
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tamano") = 100
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("esTablaPadre") = False
                '----------------------------------------------------------------------------
                If t_str_columna.Contains("id_") Then
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tamano") = DBNull.Value
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "int"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("defecto") = "((0))"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("esTablaPadre") = True
                End If

            Next
        Else
            ' Same defaults as the serialized case, with extra handling for dates and quantities.
            For Each t_str_columna As String In t_str_NOserializado.Split(",")

                t_dtt_columnas.Rows.Add(t_dtt_columnas.NewRow())
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tabla") = "equ_DetalleAlquiler"
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("columna") = t_str_columna
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("mostrarEnGrilla") = True
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("ordenGrilla") = 0
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("requerido") = True
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "varchar"
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tamano") = 100
                t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("esTablaPadre") = False
                '----------------------------------------------------------------------------
                If t_str_columna.Contains("id_") Then
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tamano") = DBNull.Value
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "int"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("defecto") = "((0))"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("esTablaPadre") = True
                End If
                ' Date columns become smalldatetime with default "(getdate())"; that default lets
                ' s_bindColumnas make them optional.
                If t_str_columna.Contains("fecha") Then
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "smalldatetime"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("defecto") = "(getdate())"
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("requerido") = True
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("esTablaPadre") = False
                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tamano") = 100
                End If
                ' Quantity columns become int but keep the size of 100 set above.
                If t_str_columna.Contains("cantidad") Then

                    t_dtt_columnas.Rows(t_dtt_columnas.Rows.Count - 1)("tipo") = "int"

                End If

            Next
        End If

        Return t_dtt_columnas

    End Function

    Private Function f_str_afiliarTarifa(ByVal p_dr_fila As DataRow, t_dtt_correspondencia As DataTable, p_int_idAlquiler As Integer, p_int_idDetalle As Integer, ByVal p_str_eid As String) As String

        Dim t_str_campo As String
        Dim t_str_dato As String
        Dim t_str_valorarfila As String
        Dim t_str_log As String = ""

        ' The rate code is read from the cell mapped to id_catalogo_tarifa; a blank cell returns a
        ' message, which fails the row.
        t_str_campo = t_dtt_correspondencia.Select("columna = 'id_catalogo_tarifa'")(0)("campoForanea").ToString
        t_str_dato = t_dtt_correspondencia.Select("columna = 'id_catalogo_tarifa'")(0)("campoArchivo").ToString
        If p_dr_fila.Item(t_str_dato).ToString = "" Then
            t_str_log = "No se registro elcodigo de la tarifa"
            Return t_str_log
        Else
            Dim t_str_codigotarifarfila As String
            Dim t_int_idtarifa As Integer
            t_str_codigotarifarfila = p_dr_fila.Item(t_str_dato).ToString
            ' Only active catalog entries whose id has a positive periodoAlquiler in
            ' [cat_catalogo.otro] are accepted as rates.
            Dim t_dtt_tarifa As DataTable = capadatos.samm_datos.cat_catalogo.f_dttcat_catalogos(f_str_columna(t_str_campo) & " = '" & f_str_literal(t_str_codigotarifarfila) & "' and active = 1 and id in (select id from [cat_catalogo.otro] where periodoAlquiler > 0 and active = 1) ", "", "", p_str_eid)

            If t_dtt_tarifa.Rows.Count > 0 Then
                t_int_idtarifa = CType(t_dtt_tarifa.Rows(0)("id").ToString, Integer)
            Else
                t_str_log = "No se encontro la tarifa  con el codigo " & t_str_codigotarifarfila
                Return t_str_log
            End If

            t_str_campo = t_dtt_correspondencia.Select("columna = 'valor'")(0)("campoForanea").ToString
            t_str_dato = t_dtt_correspondencia.Select("columna = 'valor'")(0)("campoArchivo").ToString
            t_str_valorarfila = p_dr_fila.Item(t_str_dato).ToString
            ' A non-numeric value becomes 0, so "abc" gives 0 while "1500" stays.
            If Not IsNumeric(p_dr_fila.Item(t_str_dato).ToString) Then
                t_str_valorarfila = 0
            End If

            ' Rate service from its factory, fed with a one-row table describing the new rate.
            Dim t_sid_tarifa As samcore.ITarifa = samcore.FabricaTarifa.f_obj_obtenerTarifas()
            Dim t_dtr_tarifa As DataRow
            Dim t_dtt_tarifa2 As New DataTable

            t_dtt_tarifa2.Columns.Add("id_tarifa")
            t_dtt_tarifa2.Columns.Add("id_detalle")
            t_dtt_tarifa2.Columns.Add("id_catalogo")
            t_dtt_tarifa2.Columns.Add("id_tipotarifa")
            t_dtt_tarifa2.Columns.Add("valor")
            t_dtt_tarifa2.Columns.Add("descuento")
            t_dtt_tarifa2.Columns.Add("iva")
            t_dtt_tarifa2.Columns.Add("cincluida")
            t_dtt_tarifa2.Columns.Add("hincluida")
            t_dtt_tarifa2.Columns.Add("id_itemdocumento")
            t_dtr_tarifa = t_dtt_tarifa2.NewRow
            t_dtr_tarifa("id_tarifa") = 0
            ' Links the rate to the detail id produced by the insert and to the rate's catalog id.
            t_dtr_tarifa("id_detalle") = p_int_idDetalle
            t_dtr_tarifa("id_catalogo") = t_int_idtarifa
            t_dtr_tarifa("id_tipotarifa") = 1  'arriendo
            t_dtr_tarifa("valor") = t_str_valorarfila
            t_dtr_tarifa("descuento") = 0
            t_dtr_tarifa("iva") = 0
            t_dtr_tarifa("cincluida") = 0
            t_dtr_tarifa("hincluida") = 0
            t_dtr_tarifa("id_itemdocumento") = 0

            t_dtt_tarifa2.Rows.Add(t_dtr_tarifa)

            t_str_log = t_sid_tarifa.f_str_crearTarifas(t_dtt_tarifa2, p_int_idAlquiler, f_int_usuarioActual(), p_str_eid)
            ' A reply containing the name of respuesta._exitoso becomes "", which the caller
            ' treats as success.
            If t_str_log.Contains(samcore.respuesta._exitoso.ToString()) Then t_str_log = ""

            Return t_str_log

        End If

    End Function

    ''' <summary>
    ''' Reshapes the row's mapping copy before the insert: it adds a mapping from the id_alquiler
    ''' file column to id_documento.alquiler, writes the found rental id into the sheet row, and
    ''' removes the columns the insert must not receive.
    ''' </summary>
    Private Sub tratamientoTablaCorrespondencia(ByRef t_dtt_corerspondencia As DataTable, ByRef drow_fila As DataRow, id_alquiler As Integer, p_bolesserializado As Boolean)
        Dim t_row_alquiler As DataRow
        Dim t_row_subtipoDoc As DataRow
        Dim t_row_subtipoDocN As DataRow
        Dim t_row_catalogoTarifa As DataRow
        Dim t_row_valor As DataRow

        ' Serialized: adds the rental mapping first, then removes subtype, document number, rate
        ' and value.
        If p_bolesserializado Then
            'Adiciona el alquiler_documento  a la tabla de correspondencia 
            t_row_alquiler = t_dtt_corerspondencia.NewRow
            t_row_alquiler("columna") = "id_documento.alquiler"
            t_row_alquiler("tipo") = "int"
            t_row_alquiler("tamano") = 0
            t_row_alquiler("campoArchivo") = "id_alquiler"
            t_row_alquiler("campoForanea") = "id_documento.alquiler"
            ' The string "false" is converted when stored in the Boolean column.
            t_row_alquiler("esTablaPadre") = "false"
            t_dtt_corerspondencia.Rows.Add(t_row_alquiler)
            'Adiciona la fila con el documento alquiler
            drow_fila("id_alquiler") = id_alquiler

            'quita los subtipos el satturno el numero documento del alquiler
            t_row_subtipoDoc = t_dtt_corerspondencia.Select("columna ='id_subtipoDocumento'")(0)
            ' Select(...)(0) requires each removed column to be mapped, which the validators
            ' already demand.
            t_dtt_corerspondencia.Rows.Remove(t_row_subtipoDoc)

            t_row_subtipoDocN = t_dtt_corerspondencia.Select("columna ='documento_numero'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_subtipoDocN)

            '........quita el detallealquiler tarifa dlos ecuipos serializados
            t_row_catalogoTarifa = t_dtt_corerspondencia.Select("columna='id_catalogo_tarifa'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_catalogoTarifa)

            t_row_valor = t_dtt_corerspondencia.Select("columna='valor'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_valor)

            drow_fila("id_alquiler") = id_alquiler
        Else
            'MODIFICA  el alquiler_documento  de laTABLA de correspondencia 
            'quita la bodega de la tabla de correspondencia
            Dim t_row_campo As DataRow
            ' Non-serialized: also removes the warehouse, which the dispatch receives as
            ' p_int_IdBodega instead.
            t_row_campo = t_dtt_corerspondencia.Select("columna='id_bodega'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_campo)

            '........quita el detallealquiler tarifa dlos ecuipos serializados
            t_row_campo = t_dtt_corerspondencia.Select("columna='id_catalogo_tarifa'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_campo)

            t_row_campo = t_dtt_corerspondencia.Select("columna='valor'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_campo)

            'elimina el subtipo y el datotrno del archivo 

            t_row_campo = t_dtt_corerspondencia.Select("columna ='id_subtipoDocumento'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_campo)

            t_row_campo = t_dtt_corerspondencia.Select("columna ='documento_numero'")(0)
            t_dtt_corerspondencia.Rows.Remove(t_row_campo)

            'crea la infoamcion para el id_alquiler 
            Dim t_nwrow_documentoalquiler As DataRow

            ' Adds the same rental mapping as the serialized branch.
            t_nwrow_documentoalquiler = t_dtt_corerspondencia.NewRow
            t_nwrow_documentoalquiler("columna") = "id_documento.alquiler"
            t_nwrow_documentoalquiler("tipo") = "int"
            t_nwrow_documentoalquiler("tamano") = 0
            t_nwrow_documentoalquiler("campoArchivo") = "id_alquiler"
            t_nwrow_documentoalquiler("campoForanea") = "id_documento.alquiler"
            t_nwrow_documentoalquiler("esTablaPadre") = "false"
            t_dtt_corerspondencia.Rows.Add(t_nwrow_documentoalquiler)
            'Adiciona la fila con el documento alquiler
            drow_fila("id_alquiler") = id_alquiler

        End If
    End Sub


    Private Function f_dtt_plantillaDescargar() As DataTable
        Dim t_dtt_plantilla As New DataTable()

        ' Template headers follow the current radio choice.
        If Me.rbl_serializados.SelectedValue = 1 Then

            For Each t_str_columna As String In t_str_serializado.Split(",")

                ' Removes the first three characters of each name containing "id_", so
                ' "id_catalogo_tarifa" becomes "catalogo_tarifa" while "valor" stays.
                If t_str_columna.Contains("id_") Then
                    t_str_columna = t_str_columna.Substring(3)
                Else
                    t_str_columna = t_str_columna
                End If
                t_dtt_plantilla.Columns.Add(t_str_columna)
            Next
        Else
            For Each t_str_columna As String In t_str_NOserializado.Split(",")
                If t_str_columna.Contains("id_") Then
                    t_str_columna = t_str_columna.Substring(3)
                Else
                    t_str_columna = t_str_columna

                End If
                t_dtt_plantilla.Columns.Add(t_str_columna)
            Next
        End If

        Return t_dtt_plantilla
    End Function

    ''' <summary>
    ''' Nothing and DBNull give ""; single quotes are doubled, so a'b becomes a''b inside a quoted
    ''' filter value.
    ''' </summary>
    Private Shared Function f_str_literal(ByVal p_obj_valor As Object) As String
        'Valor de texto para usar entre comillas simples dentro del filtro
        If p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) Then Return ""
        Return CStr(p_obj_valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Wraps a column name in brackets and doubles any "]", so a]b becomes [a]]b].
    ''' </summary>
    Private Shared Function f_str_columna(ByVal p_str_columna As String) As String
        'Nombre de columna delimitado para usar dentro del filtro
        Return "[" & p_str_columna.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Row actions: s_cargarInformacion starts each row at nada and sets insertar when no
    ''' validation message was produced.
    ''' </summary>
    Private Enum enu_accion
        nada = 0
        insertar
        actualizar
    End Enum

End Class
End Namespace
