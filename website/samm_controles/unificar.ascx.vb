' Merges one record of a table into another: the user picks an origin and a destination in two
' selectors, and the accept button runs the merge and reports the outcome in a label.
' f_bln_unificarRegistros drives the sequence in this order: the generic record merge, an optional
' copy of attached files, and for catalog tables a second merge of cat_catalogo. When the catalog
' type affects inventory, it also loads both items' stock rows into ViewState and adds the
' origin's stock into the destination's. Helper routines report failure by returning or writing a
' non-empty message, and an empty message means success.
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_controles
Partial Class controles_general_unificar
    Inherits System.Web.UI.UserControl

#Region "Propiedades **************************************"
    ''' <summary>
    ''' Reads and writes the origin selector's selected id, which s_unificarCatalogo uses when it
    ''' deletes the origin's stock.
    ''' </summary>
    Public Property a_int_idOrigen As Integer
        Get
            Return bus_Origen.ValorSeleccionado
        End Get
        Set(value As Integer)
            bus_Origen.ValorSeleccionado = value
        End Set
    End Property
    ''' <summary>
    ''' The setter points both selectors at the same table, and the getter reads it back from the
    ''' destination selector.
    ''' </summary>
    Public Property a_str_tabla() As String
        Get
            Return bus_Destino.a_str_tabla
        End Get
        Set(ByVal value As String)
            bus_Origen.a_str_tabla = value
            bus_Destino.a_str_tabla = value
        End Set
    End Property
    Public Property a_str_filtro() As String
        Get
            Return bus_Destino.a_str_filtros
        End Get
        Set(ByVal value As String)
            bus_Origen.a_str_filtros = value
            bus_Destino.a_str_filtros = value
        End Set
    End Property
    ''' <summary>
    ''' Reflects the checkbox directly, so the user's choice is read at the moment of the merge.
    ''' </summary>
    Public Property a_bol_eliminarOrigen As Boolean
        Get
            Return chb_eliminarOrigen.Checked
        End Get
        Set(value As Boolean)
            chb_eliminarOrigen.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Shows or hides the delete-origin checkbox for the user.
    ''' </summary>
    Public Property a_bol_OpcionEliminarOrigen As Boolean
        Get
            Return chb_eliminarOrigen.Visible
        End Get
        Set(value As Boolean)
            chb_eliminarOrigen.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState so the stock snapshot loaded by s_cargarDatosCatalogos is stored with the
    ''' page state.
    ''' </summary>
    Public Property a_dtt_origen As DataTable
        Get
            Return CType(ViewState("a_dtt_origen"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_origen") = value
        End Set
    End Property
    Public Property a_dtt_destino As DataTable
        Get
            Return CType(ViewState("a_dtt_destino"), DataTable)
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_destino") = value
        End Set
    End Property
#End Region

#Region "Eventos"
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        ' The success message replaces the label text, but the error text is appended, so a
        ' specific reason already written by the merge (for example, origin and destination being
        ' equal) stays in front of it.
        lbl_respuesta.Text = ""
        If f_bln_unificarRegistros() Then
            lbl_respuesta.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_respuesta.Text += web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar")
        End If
    End Sub
#End Region

#Region "Funciones y procedimientos"
    Public Function f_bln_unificarRegistros() As Boolean
        Dim bln_ok As Boolean

        If Me.a_bol_OpcionEliminarOrigen Then
            Me.a_bol_eliminarOrigen = chb_eliminarOrigen.Checked
        End If

        ' Merging a record into itself is refused with a message, and nothing is changed.
        If bus_Destino.ValorSeleccionado = bus_Origen.ValorSeleccionado Then
            lbl_respuesta.Text = Resources.res_etiquetas.origenydestino
            bln_ok = False
        Else
            bln_ok = Aplicacion.f_bol_unificarRegistros(Me.a_str_tabla, bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado, Me.a_bol_eliminarOrigen)
            ' Because OrElse and AndAlso short-circuit, files are copied only after the record
            ' merge succeeded and only when the checkbox is ticked; any copy error message fails
            ' the whole operation.
            If Not bln_ok OrElse (chb_copiarArchivos.Checked AndAlso f_str_copiarArchivos() <> "") Then
                bln_ok = False
            Else
                If Me.a_str_tabla.Contains("catalogo") Then

                    ' This overwrites the result of the generic merge, so from here bln_ok
                    ' reflects the cat_catalogo merge.
                    bln_ok = Aplicacion.f_bol_unificarRegistros("cat_catalogo", bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado, Me.a_bol_eliminarOrigen)

                    If New cat_tipoCatalogo(New cat_catalogo(bus_Origen.ValorSeleccionado, -1).a_int_id_tipoCatalogo).a_bol_afectaInventario Then
                        ' The stock of both items is captured here, before the origin may be
                        ' deleted in the next step.
                        s_cargarDatosCatalogos(bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado)
                    End If
                End If

                If Me.a_bol_eliminarOrigen Then
                    s_eliminarOrigen()
                End If
                If Me.a_str_tabla.Contains("catalogo") Then
                    If New cat_tipoCatalogo(New cat_catalogo(bus_Origen.ValorSeleccionado, -1).a_int_id_tipoCatalogo).a_bol_afectaInventario Then
                        s_unificarCatalogo()
                        ' s_unificarCatalogo reports errors only through the label, so any text
                        ' left in it marks failure.
                        If lbl_respuesta.Text <> "" Then bln_ok = False
                    End If
                End If

                Return bln_ok
            End If

        End If
        Return bln_ok
    End Function
    Public Sub s_eliminarOrigen()
        ' Dots in the table name become underscores, matching the naming used for the file folders
        ' and the gen_archivo table filter.
        Catalogo.s_eliminarOrigen(Me.a_str_tabla.Replace(".", "_"), Me.bus_Origen.ValorSeleccionado, web.f_int_usuarioActual)
    End Sub
    ''' <summary>
    ''' Must run before the selectors are used, since it marks both as required and binds their
    ''' lists.
    ''' </summary>
    Public Sub s_enlazar()
        chb_copiarArchivos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "unificarArchivos")
        bus_Origen.a_bln_obligatorio = True
        bus_Destino.a_bln_obligatorio = True
        bus_Destino.s_enlazar()
        bus_Origen.s_enlazar()
    End Sub
    Private Sub s_cargarDatosCatalogos(p_int_origen As Integer, p_int_destino As Integer)
        a_dtt_origen = Catalogo.f_dtt_cargarDatosCatalogos(p_int_origen, web.f_str_empresaActual)
        a_dtt_destino = Catalogo.f_dtt_cargarDatosCatalogos(p_int_destino, web.f_str_empresaActual)
    End Sub
    ''' <summary>
    ''' For each origin stock row, the destination rows in the same id_bodega are summed into. For
    ''' example, origin existencia 5 plus destination 3 in warehouse 2 gives 8, and reservado and
    ''' disponible are summed the same way. A warehouse with no destination row gets an insert of
    ''' the origin row for the destination item. The first error message stops further writes, and
    ''' the label ends up empty on success.
    ''' </summary>
    Private Sub s_unificarCatalogo()
        Dim str_resp As String = ""
        Dim int_usuario As Integer = web.f_int_usuarioActual
        With a_dtt_destino.DefaultView
            ' Restricts the view to current rows so ToTable returns only the live destination rows
            ' for each warehouse.
            .RowStateFilter = DataViewRowState.CurrentRows
            For Each dr_o As DataRow In a_dtt_origen.Rows
                .RowFilter = "id_bodega=" & dr_o("id_bodega")
                If .ToTable.Rows.Count > 0 Then
                    For Each dr_d As DataRow In .ToTable.Rows

                        If str_resp = "" Then
                            str_resp = Catalogo.f_str_actualizarExistencia(dr_d("id"), dr_o("id"), dr_o("existencia") + dr_d("existencia"), dr_o("reservado") + dr_d("reservado"), dr_o("disponible") + dr_d("disponible"), int_usuario)
                        End If

                    Next
                Else
                    If str_resp = "" Then
                        str_resp = Catalogo.f_str_insertarExistencia(dr_o("id"), int_usuario, bus_Destino.ValorSeleccionado, web.f_str_licencia(True), web.f_str_empresaActual)
                    End If
                End If

                If str_resp <> "" Then
                    Exit For
                End If
            Next

        End With
        ' The origin's stock is removed only when every update and insert succeeded and the user
        ' asked to delete the origin.
        If str_resp = "" And Me.a_bol_eliminarOrigen Then
            str_resp = New cat_catalogo(-1).f_str_eliminarExistencias(a_int_idOrigen)
        End If

        lbl_respuesta.Text = str_resp
    End Sub
    ''' <summary>
    ''' Copies the origin's attached files to the destination and returns the collected error text,
    ''' or an empty string when everything was copied.
    ''' </summary>
    Private Function f_str_copiarArchivos() As String
        Dim str_resp As String = ""
        Dim str_emp As String = web.f_str_empresaActual("gen_archivo")
        Dim str_codLic As String = web.f_str_licencia(True)
        Dim int_usuario As Integer = web.f_int_usuarioActual
        ' Files live either in the database or in folders, depending on the arhivosEnBD parameter
        ' for the current company.
        If (Aplicacion.f_str_parametroGeneral("arhivosEnBD", "general", str_emp) = "1") Then
            ' Database mode copies each stored file as a new, non-principal record attached to the
            ' destination id, and concatenates any messages the inserts return.
            Dim dtt As DataTable = gen_archivo.f_dttgen_archivos("tabla='" & Me.a_str_tabla.Replace(".", "_") & "' and idObjeto='" & bus_Origen.ValorSeleccionado & "'", "", "id,archivo,archivo_codigo,tabla,descripcion,archivoBinario", str_emp)
            Dim archivo As gen_archivo
            For Each dr As DataRow In dtt.Rows
                archivo = New gen_archivo(int_usuario)
                archivo.a_bol_esPrincipal = False
                archivo.a_int_idObjeto = bus_Destino.ValorSeleccionado
                archivo.a_str_archivo = dr("archivo")
                archivo.a_str_archivo_codigo = dr("archivo_codigo")
                archivo.a_str_archivoBinario = CType(dr("archivoBinario"), Byte())
                archivo.a_str_descripcion = dr("descripcion")
                archivo.a_str_tabla = dr("tabla")
                str_resp &= archivo.f_strInsertar(str_codLic, str_emp, Nothing)
            Next
        Else
            Dim dtt As DataTable = web.f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Origen.ValorSeleccionado, Nothing)
            Dim str_dir_dest As String, str_dir_orige As String
            str_dir_dest = "../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Destino.ValorSeleccionado
            str_dir_dest = System.Web.HttpContext.Current.Server.MapPath(str_dir_dest) & "\"


            str_dir_orige = "../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Origen.ValorSeleccionado
            str_dir_orige = System.Web.HttpContext.Current.Server.MapPath(str_dir_orige) & "\"

            Try

                ' Folder mode creates the destination folder if needed. File.Copy does not
                ' overwrite, so a file name already present in the destination raises an
                ' exception, which stops the loop and becomes the returned message.
                If Not System.IO.Directory.Exists(str_dir_dest) Then
                    System.IO.Directory.CreateDirectory(str_dir_dest)
                End If

                For Each dr As DataRow In dtt.Rows
                    IO.File.Copy(str_dir_orige & "\" & dr("archivo"), str_dir_dest & "\" & dr("archivo"))
                Next

            Catch ex As Exception
                str_resp = ex.Message
            End Try
        End If
        Return str_resp

    End Function
#End Region
End Class
End Namespace
