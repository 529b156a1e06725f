' Builds the header blocks and the document search for the history-sheet page, working from the
' equipment, branch or third party already loaded into m_obj_equipo, m_obj_sucursal or
' m_obj_tercero. Each f_tbl_Informacion* method returns a one-row table of title/value label
' pairs, and the matching s_mostrarCabecera* method turns that table into plain HTML for
' infEncabezadoReporte. The three s_validarPerfilcliente overloads act only when
' f_int_clienteAutenticado returns a positive id, and send that client to hojavida.aspx when the
' requested entity is not theirs. The document-type region shares one piece of state,
' a_int_id_tipoDocumento: bus_TipoDoc_seleccionar writes it, and the search button reads it
' through s_organizarGrilla to choose the visible grid columns, so the grid follows whichever type
' was stored last.
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_componentes
Imports capadatos.samm_datos
Imports samm_logica.samm_logica
Imports samm_negocio.samm

Namespace samm_web
Partial Public Class forms_equ_hojavida
    Inherits FormularioASPX

    ''' <summary>
    ''' Returns a one-row, two-cell table for the loaded equipment and needs m_obj_equipo to be
    ''' filled first. Every field is written the same way: a title label from res_metadata with ": "
    ''' appended, a line break, the value label and another line break. The first cell holds name,
    ''' serial, third party and branch. The second cell holds the catalog-version text, the model,
    ''' the equipment named by a_int_id_equipo and the documents control.
    ''' </summary>
    Public Function f_tbl_InformacionEquipo() As WebControls.Table
        Dim la_tbl_tabla = New WebControls.Table
        Dim la_tr_fila = New WebControls.TableRow
        Dim la_td_celda = New WebControls.TableCell
        la_td_celda.VerticalAlign = VerticalAlign.Top
        Dim lbl_valor = New WebControls.Label
        Dim lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.equ_equipo_equipo & ": "
        lbl_valor.Text = m_obj_equipo.a_str_equipo
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.equ_equipo_equipo_serial & ": "
        lbl_valor.Text = m_obj_equipo.a_str_equipo_serial
        la_td_celda.Controls.Add(lbl_titulo)

        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))


        la_td_celda.VerticalAlign = VerticalAlign.Top
        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_tercero_tercero & ": "
        ' The third party's name comes from a ter_tercero built from the stored id with a second
        ' argument of -1, so every header build loads that record again; the branch on the next
        ' block is loaded the same way.
        lbl_valor.Text = (New ter_tercero(m_obj_equipo.a_int_id_tercero, -1)).a_str_tercero
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_sucursal_sucursal & ": "
        lbl_valor.Text = (New ter_sucursal(m_obj_equipo.a_int_id_sucursal, -1)).a_str_sucursal
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        ' The first cell is closed into the row here, so the cell variable can be reused for a
        ' fresh second cell.
        la_tr_fila.Controls.Add(la_td_celda)

        la_td_celda = New WebControls.TableCell
        la_td_celda.VerticalAlign = VerticalAlign.Top
        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.cat_catalogo_equipo_atributo_id_catalogo_equipo & ": "
        lbl_valor.Text = m_obj_equipo.a_str_versionEquipo_aux
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.cat_versionequipo_versionequipo & ": "
        ' The model is read by querying equipment rows that share this equipment's catalog id and
        ' projecting the catalog column under the alias "modelo". Only the first row is used, and
        ' Rows(0) throws if the query returns no rows.
        lbl_valor.Text = equ_equipo.f_dttequ_equipos("[id_catalogo.equipo] = " + m_obj_equipo.a_int_id_catalogo_equipo.ToString(), "", "[cat_catalogo.equipo_catalogo.equipo] as modelo", "").Rows(0)("modelo").ToString()
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.equ_equipo_equ_equipo_padre & ": "
        ' Loads another equ_equipo from a_int_id_equipo with -1 as the second argument and shows
        ' its name.
        lbl_valor.Text = (New equ_equipo(m_obj_equipo.a_int_id_equipo, -1)).a_str_equipo
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        'agregar controles documentos curso hoja de vida
        Dim ld_ConOp = CType(Me.LoadControl("~/controles/equ/equ_documentosCurso.ascx"), samm_componentes.lnk_Documento)
        ' The documents control is created with LoadControl and cast to lnk_Documento. Its
        ' equipment id and both display flags (OT and SOL) are set before s_enlazar binds it, so
        ' the binding sees this equipment.
        ld_ConOp.a_ind_idEquipo = m_obj_equipo.a_int_id
        ld_ConOp.a_bol_mostrarOT = True
        ld_ConOp.a_bol_mostrarSOL = True

        ld_ConOp.s_enlazar()
        la_td_celda.Controls.Add(ld_ConOp)

        ' Only after the documents control has been placed is the second cell added, which leaves
        ' the table with one row of two cells.
        la_tr_fila.Controls.Add(la_td_celda)

        la_tbl_tabla.Controls.Add(la_tr_fila)

        Return la_tbl_tabla
    End Function

    ''' <summary>
    ''' Checks an authenticated client's access to an equipment. Access is allowed when the
    ''' equipment's id_tercero is the client, or when its id appears in an active document
    ''' (d.active=1) joined to doc_documento.ot whose id_tercero_cliente is the client. The query is
    ''' also restricted to this equipment's id and to the current company through
    ''' f_str_empresaActual. For example, client 5 may view equipment 12 owned by third party 8 if
    ''' an active OT for client 5 lists equipment 12.
    ''' </summary>
    Private Sub s_validarPerfilcliente(p_obj_equipo As equ_equipo)
        ' A result of zero or less means no client session, so staff users skip the check
        ' entirely.
        If f_int_clienteAutenticado() > 0 Then

            'si es ubicado en primer lugar como un equipo ubicado hijo ok
            Dim ldt_equEq = equ_equipo.f_dttequ_equipos("(id_tercero=" & f_int_clienteAutenticado() & " or id in(select distinct id_equipo from doc_documento as d inner join [doc_documento.ot] as o on d.id=o.id where id_tercero_cliente=" & f_int_clienteAutenticado() & " and d.active=1))" & " and id=" & p_obj_equipo.a_int_id, "", "id", f_str_empresaActual("equ_equipo"))

            ' An empty result means neither ownership nor an OT link was found. Response.Redirect
            ' with only a URL ends the current response, so nothing after it runs for this
            ' request.
            If ldt_equEq.Rows.Count = 0 Then
                'redireccion
                Response.Redirect("hojavida.aspx")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the branch header. The table is built, rendered to an HTML string by
    ''' f_str_controlToHtmlPlano and handed to infEncabezadoReporte in horizontal orientation, and
    ''' m_obj_sucursal must already be loaded.
    ''' </summary>
    Public Sub s_mostrarCabeceraSucursal()
        infEncabezadoReporte.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionSucursal(), False)
        infEncabezadoReporte.a_bln_orientacionVertical = False
        infEncabezadoReporte.Visible = True
    End Sub

    ''' <summary>
    ''' Returns a one-row, one-cell table with the branch name, the branch code and the number of
    ''' equipment rows whose id_sucursal is this branch.
    ''' </summary>
    Public Function f_tbl_InformacionSucursal() As WebControls.Table
        Dim la_tbl_tabla = New WebControls.Table
        Dim la_tr_fila = New WebControls.TableRow
        Dim la_td_celda = New WebControls.TableCell
        la_td_celda.VerticalAlign = VerticalAlign.Top
        Dim lbl_valor = New WebControls.Label
        Dim lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_sucursal_sucursal & ": "
        lbl_valor.Text = m_obj_sucursal.a_str_sucursal
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_sucursal_sucursal_codigo & ": "
        lbl_valor.Text = m_obj_sucursal.a_str_sucursal_codigo
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))


        la_td_celda.VerticalAlign = VerticalAlign.Top

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = "Numero de equipos: "
        ' The count is the number of rows returned when only the equipo column is selected for
        ' this branch. When there are no rows the If is skipped and the value label stays empty
        ' instead of showing 0. For example, three matching rows display "3".
        Dim ldtt_equipos = equ_equipo.f_dttequ_equipos("id_sucursal=" & m_obj_sucursal.a_int_id, "", "equipo", "")
        If ldtt_equipos.Rows.Count > 0 Then
            lbl_valor.Text = ldtt_equipos.Rows.Count.ToString()
        End If
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        la_tr_fila.Controls.Add(la_td_celda)

        la_tbl_tabla.Controls.Add(la_tr_fila)

        Return la_tbl_tabla
    End Function

    ''' <summary>
    ''' A client may only see a branch whose id_tercero is their own. The query filters by client,
    ''' branch id and the current company, and redirects when it finds nothing; a non-positive
    ''' client id skips the check.
    ''' </summary>
    Private Sub s_validarPerfilcliente(p_obj_sucursal As ter_sucursal)
        If f_int_clienteAutenticado() > 0 Then
            'hay que validar que el tercero no se quede viendo entidades de otros terceros
            If ter_sucursal.f_dttter_sucursales("id_tercero=" & f_int_clienteAutenticado & " and id=" & p_obj_sucursal.a_int_id, "", "id", f_str_empresaActual("ter_sucursal")).Rows.Count = 0 Then
                'redireccion
                Response.Redirect("hojavida.aspx")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the branch header, but rendered from f_tbl_InformacionTercero, so m_obj_tercero
    ''' must be loaded first.
    ''' </summary>
    Public Sub s_mostrarCabeceraTercero()
        infEncabezadoReporte.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_InformacionTercero(), False)
        infEncabezadoReporte.a_bln_orientacionVertical = False
        infEncabezadoReporte.Visible = True
    End Sub

    ''' <summary>
    ''' Returns a one-row, two-cell table for the loaded third party. The first cell holds name, NIT
    ''' and code, and the second holds the counts of that party's equipment and branches.
    ''' </summary>
    Public Function f_tbl_InformacionTercero() As WebControls.Table
        Dim la_tbl_tabla = New WebControls.Table
        Dim la_tr_fila = New WebControls.TableRow
        Dim la_td_celda = New WebControls.TableCell
        la_td_celda.VerticalAlign = VerticalAlign.Top
        Dim lbl_valor = New WebControls.Label
        Dim lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_tercero_tercero & ": "
        lbl_valor.Text = m_obj_tercero.a_str_tercero
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_tercero_tercero_nit & ": "
        lbl_valor.Text = m_obj_tercero.a_str_tercero_nit
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))


        la_td_celda.VerticalAlign = VerticalAlign.Top

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = Resources.res_metadata.ter_tercero_tercero_codigo & ": "
        lbl_valor.Text = m_obj_tercero.a_str_tercero_codigo
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        la_tr_fila.Controls.Add(la_td_celda)

        la_td_celda = New WebControls.TableCell
        la_td_celda.VerticalAlign = VerticalAlign.Top

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = "Numero de equipos: "
        ' Counts equipment rows whose id_tercero is this party. As with the branch header, zero
        ' rows leave the value blank.
        Dim ldtt_equipos = equ_equipo.f_dttequ_equipos("id_tercero=" & m_obj_tercero.a_int_id, "", "equipo", "")
        If ldtt_equipos.Rows.Count > 0 Then
            lbl_valor.Text = ldtt_equipos.Rows.Count.ToString()
        End If
        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        lbl_valor = New WebControls.Label
        lbl_titulo = New WebControls.Label

        lbl_valor.CssClass = "lbl_textoInformacion"
        lbl_titulo.CssClass = "lbl_etiquetaInformacion"
        lbl_titulo.Text = "Numero de sucursales: "
        ' The branch count is taken from the rows returned for this third party, with only the
        ' sucursal column selected.
        Dim ldtt_sucursales = ter_sucursal.f_dttter_sucursales("id_tercero=" & m_obj_tercero.a_int_id, "", "sucursal", "")
        If ldtt_sucursales.Rows.Count > 0 Then
            lbl_valor.Text = ldtt_sucursales.Rows.Count.ToString()
        End If
        ' The Try assigns the count again whatever the If decided, so a party with no branches
        ' shows "0" here while the equipment count above stays blank. The Catch falls back to "0"
        ' if reading the count throws.
        Try
            lbl_valor.Text = ldtt_sucursales.Rows.Count.ToString()

        Catch ex As Exception
            lbl_valor.Text = "0"
        End Try

        la_td_celda.Controls.Add(lbl_titulo)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))
        la_td_celda.Controls.Add(lbl_valor)
        la_td_celda.Controls.Add(New LiteralControl("<br/>"))

        la_tr_fila.Controls.Add(la_td_celda)

        la_tbl_tabla.Controls.Add(la_tr_fila)

        Return la_tbl_tabla
    End Function

    ''' <summary>
    ''' Unlike the equipment and branch checks, no query runs here: a client may only view the third
    ''' party whose id equals their own client id.
    ''' </summary>
    Private Sub s_validarPerfilcliente(p_obj_tercero As ter_tercero)
        'hay que validar que el tercero no se quede viendo entidades de otros terceros
        If f_int_clienteAutenticado() > 0 Then
            If p_obj_tercero.a_int_id <> f_int_clienteAutenticado() Then
                'redireccion
                Response.Redirect("hojavida.aspx")
            End If
        End If
    End Sub

#Region "TIPO DOCUMENTO"

    ''' <summary>
    ''' Runs when a document type is chosen. A selection shows the subtype row and rebinds the
    ''' subtype finder filtered to that type, while no selection hides the row and resets the
    ''' subtype to -1. Type 1 shows the SOL row with its radio list, type 2 shows the OT row, and
    ''' each other value hides both rows.
    ''' </summary>
    Protected Sub bus_TipoDoc_seleccionar(sender As Object, e As EventArgs) Handles bus_TipoDoc.seleccionar
        If bus_TipoDoc.ValorSeleccionado <> Nothing Then 'Oculta o despliega el subtipo de documento dependiendo si hay o no seleccionado tipo de documento
            tr_subtipoDoc.Visible = True
            ' The filter is plain text appended to the subtype finder, for example type 3 gives "
            ' id_tipoDocumento = 3".
            bus_subtipoDoc.a_str_filtros = " id_tipoDocumento = " & bus_TipoDoc.ValorSeleccionado
            bus_subtipoDoc.s_enlazar()
        Else
            tr_subtipoDoc.Visible = False
            bus_subtipoDoc.ValorSeleccionado = -1
        End If

        If bus_TipoDoc.ValorSeleccionado = 1 Then 'Si el tipo de docuemnto seleccione es solicitud se muestran los radio button para relacionar OTS
            ' The Si/No/Todas options are added only while the list is empty, so choosing type 1
            ' again does not duplicate them. The first option, "Si", becomes the default.
            If rdb_listaTelef.Items.Count = 0 Then
                rdb_listaTelef.Items.Add("Si")
                rdb_listaTelef.Items.Add("No")
                rdb_listaTelef.Items.Add("Todas")
                rdb_listaTelef.SelectedIndex = 0
            End If

            tr_SOL.Visible = True
        Else
            tr_SOL.Visible = False
        End If

        If bus_TipoDoc.ValorSeleccionado = 2 Then 'Si el tipo de docuemnto seleccione es OT se muestra la fila de OTs
            tr_OTs.Visible = True
        Else
            tr_OTs.Visible = False
        End If

        ' The stored type is what s_organizarGrilla and the OT-works column check read later, so a
        ' search reflects the last type chosen here.
        a_int_id_tipoDocumento = bus_TipoDoc.ValorSeleccionado
    End Sub

    ''' <summary>
    ''' Runs the document search for the current filters and shows the results. The detail panel is
    ''' hidden, columns are arranged for the stored type, column 0 is hidden and the grid is bound.
    ''' Headers are then translated and the OT-works column is toggled.
    ''' </summary>
    Protected Sub bti_aceptarDoc_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptarDoc.Click
        Dim ldtt_Resultados As DataTable = f_dtt_filtrarDocumentosDoc() 'Invo con el metodo que trae la consutla de todos los documentos a los que tiene acceso el usuario
        td_detalle_doc.Visible = False
        gri_resultados_documentos.DataSource = ldtt_Resultados
        ' Column visibility is set before DataBind so the first bind already uses the
        ' type-specific layout.
        s_organizarGrilla(gri_resultados_documentos)
        gri_resultados_documentos.Columns(0).Visible = False
        gri_resultados_documentos.DataBind()
        lbl_doc_res.Visible = True

        For Each bound_column As DataControlField In gri_resultados_documentos.Columns
            If bound_column.HeaderText <> "" Then
                ' A header written as "file,key" is replaced by the text from that resource file
                ' and key. For example, "res_campoGrilla,doc_documento_ot_trabajos" becomes the
                ' translated OT-works title, which the check below then matches in the same pass.
                If bound_column.HeaderText.Contains(",") Then
                    bound_column.HeaderText = f_str_textoDesdeArchivoRecurso(bound_column.HeaderText.Split(","c)(0), bound_column.HeaderText.Split(","c)(1))

                End If
            End If

            If bound_column.HeaderText = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_trabajos") Then
                ' The OT-works column is visible only when the stored type is 2, and each change
                ' rebinds the grid so the new visibility is rendered.
                If a_int_id_tipoDocumento <> 2 Then
                    bound_column.Visible = False
                    gri_resultados_documentos.DataBind()
                Else
                    bound_column.Visible = True
                    gri_resultados_documentos.DataBind()
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the visibility of columns 7 through 18 of gri_resultados_documentos from
    ''' a_int_id_tipoDocumento and leaves columns 0 to 6 untouched. The grid must have at least 19
    ''' columns, or Columns(18) throws. A type with no matching Case, such as -1, changes nothing,
    ''' so the layout from the previous search remains.
    ''' </summary>
    Public Sub s_organizarGrilla(ByRef p_gri_resultados_documentos As GridView)
        Select Case a_int_id_tipoDocumento
            ' Type 1 shows only column 8.
            Case 1
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(True) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP
            ' Type 2 shows columns 7 and 8 and hides the rest of the range.
            Case 2
                gri_resultados_documentos.Columns(7).Visible = CBool(True) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(True) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP
            ' Type 3 shows only column 9.
            Case 3
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(True) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP
            ' Type 4 is the only case that shows more than two columns: 11, 12 and 13.
            Case 4
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(True) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(True) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(True) 'EST-ENT
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False)
            ' Type 5 shows only column 17.
            Case 5
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(True) 'REV
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP
            ' Type 6 shows only column 18.
            Case 6
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(True) 'COP
            ' Type 7 shows columns 14 and 15.
            Case 7
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(True) 'VIG
                gri_resultados_documentos.Columns(15).Visible = CBool(True) 'INV/CON
                gri_resultados_documentos.Columns(16).Visible = CBool(False)
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP
            ' Type 0 shows only column 16.
            Case 0
                gri_resultados_documentos.Columns(7).Visible = CBool(False) 'DOC
                gri_resultados_documentos.Columns(8).Visible = CBool(False) 'SOL
                gri_resultados_documentos.Columns(9).Visible = CBool(False) 'OT
                gri_resultados_documentos.Columns(10).Visible = CBool(False) 'REV
                gri_resultados_documentos.Columns(11).Visible = CBool(False) 'EST
                gri_resultados_documentos.Columns(12).Visible = CBool(False) 'ENT
                gri_resultados_documentos.Columns(13).Visible = CBool(False)
                gri_resultados_documentos.Columns(14).Visible = CBool(False)
                gri_resultados_documentos.Columns(15).Visible = CBool(False)
                gri_resultados_documentos.Columns(16).Visible = CBool(True) 'Cor.
                gri_resultados_documentos.Columns(17).Visible = CBool(False)
                gri_resultados_documentos.Columns(18).Visible = CBool(False) 'COP

        End Select
    End Sub
#End Region

End Class
End Namespace
