' Collects the search criteria of a work-order search popup and turns them into a filter condition
' plus a readable summary of the chosen criteria. s_establecerParametro prepares the form: it
' completes the report option list, binds the attribute rows through s_enlazarAtributos, sets the
' labels and binds the family, brand and fault searchers. When the accept image is clicked,
' s_capturaFiltro reads every control, including the attribute rows that s_enlazarAtributos
' created. It appends SQL fragments to one condition string and label/value pairs to one text
' string. The two results are raised through OnAceptar as a single "filtroAvanzado" command
' argument.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_doc_pop_buscarXatributos
    Inherits Componente

    ''' <summary>
    ''' Prepares the controls after the base class has taken the parameter; the base call runs first
    ''' so anything it sets is already in place before the lists are bound.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        ' The third "all" item, with value -1, is added only while the list still has its two
        ' items, so calling this again never duplicates it; the indexes 0 to 2 used below depend
        ' on it existing.
        If (Me.rbl_conReporte.Items.Count = 2) Then
            rbl_conReporte.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_controles", "todos"), "-1"))
        End If
        ' The first and third items show the tr_busqOTreporte row and the second hides it on the
        ' client, without a postback.
        rbl_conReporte.Items(0).Attributes("onclick") = "MM_findObj('tr_busqOTreporte').style.display='';"

        rbl_conReporte.Items(1).Attributes("onclick") = "MM_findObj('tr_busqOTreporte').style.display='none';"
        rbl_conReporte.Items(2).Attributes("onclick") = "MM_findObj('tr_busqOTreporte').style.display='';"

        ' Attribute rows are bound before the labels are set, and both happen before the searchers
        ' are bound.
        Me.s_enlazarAtributos()
        Me.s_inicializarControles()

        ' The table name and both recursive flags must be assigned before s_enlazar, which binds
        ' the family searcher as a tree over gen_familia.
        Me.busFamilia.a_str_tabla = "gen_familia"
        Me.busFamilia.a_bol_recursivArbol = True
        Me.busFamilia.a_bol_recursivoTodoelArbol = True
        Me.busFamilia.s_enlazar()


        Me.busMarca.s_enlazar()

        Me.busFalla.s_enlazar()

        ' Restricts the selectable states to document type 2; unlike the other searchers, this one
        ' is not bound here.
        Me.bus_estado.a_str_filtros = "id_tipoDocumento=" & 2 'Solo las ot


    End Sub

    ''' <summary>
    ''' Fills the visible labels from the res_metadata resource texts so they match the field names
    ''' used in the summary built by s_capturaFiltro.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.lbl_cliente.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_cliente")
        Me.lbl_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        Me.lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        Me.lbl_proveedor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_proveedor")
        Me.lbl_departamento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_departamentosolicitud_departamentosolicitud")
        Me.lbl_subtipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        Me.lbl_coordinador.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_escoordinador")
        Me.lbl_zona.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        Me.lbl_taller.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_entaller")
        Me.lbl_catalogo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        ' These two date labels read the strongly typed resource class instead of the lookup by
        ' key used above.
        Me.lbl_fecha.Text = Resources.res_metadata.doc_documento_fecha_fh
        Me.lbl_fechaC.Text = Resources.res_metadata.doc_documento_fechacierre_ff
    End Sub

    ''' <summary>
    ''' Binds one row per highlighted, non-variable attribute whose type is not 5, then fills the
    ''' list drop-down of each row with that attribute's options.
    ''' </summary>
    Public Sub s_enlazarAtributos()
        With Me.dtl_atributos
            Dim dtt_atributos As DataTable = cat_atributo.f_dttcat_atributos("resaltado=1 and esVariable=0 and id_tipoAtributo<>" & 5, "", "", f_str_empresaActual("cat_atributo"))
            .DataSource = dtt_atributos
            .DataBind()
        End With

        'Obtener las opciones de atributos
        Dim str_empresa As String = f_str_empresaActual("equ_opcionAtributo")
        ' All attribute options of the current company are loaded in one query; each row then
        ' takes its subset through the view below instead of querying again.
        Dim dtt_opcionesAtributos As DataTable = equ_opcionAtributo.f_dttequ_opcionAtributos("", "", "id,id_atributo,opcionAtributo as opcion", str_empresa)

        Dim dvt_opcionesAtributos As DataView = New DataView(dtt_opcionesAtributos, "", "", DataViewRowState.CurrentRows)
        Dim drw_atributo As DataListItem
        Dim lbl_id As Label, drp_opcion As DropDownList

        For Each drw_atributo In Me.dtl_atributos.Items
            lbl_id = CType(drw_atributo.FindControl("lbl"), Label)
            drp_opcion = CType(drw_atributo.FindControl("drp"), DropDownList)


            ' The hidden label "lbl" holds the attribute id; for example, id 8 gives the filter
            ' "id_atributo=8".
            dvt_opcionesAtributos.RowFilter = "id_atributo=" & lbl_id.Text
            ' ToTable copies the filtered rows, so each drop-down keeps its own options even
            ' though the view's filter changes on the next pass.
            drp_opcion.DataSource = dvt_opcionesAtributos.ToTable()
            drp_opcion.DataTextField = "opcion"
            drp_opcion.DataValueField = "id"
            drp_opcion.DataBind()
            ' The placeholder with value "0" is inserted after DataBind so that binding does not
            ' remove it; s_capturaFiltro skips any list whose selected value is not greater than
            ' 0.
            drp_opcion.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
            drp_opcion.SelectedValue = "0"
        Next
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub

    ''' <summary>
    ''' Builds str_condicion, in which every fragment starts with "and" or a space plus "and", and
    ''' str_texto, in which every piece starts with a comma. Both leading prefixes are cut off just
    ''' before the result is raised.
    ''' </summary>
    Public Sub s_capturaFiltro()
        ' Opens the equipment subquery that the brand, family and catalog-equipment clauses
        ' extend; "where 1=1" lets each of them start with "and" even when it is the first one.
        Dim str_condicion As String = "and id_equipo in (select equ_equipo.id from equ_equipo inner join [cat_catalogo.equipo] as cat_equ on cat_equ.id=equ_equipo.[id_catalogo.equipo] inner join cat_catalogo on cat_catalogo.id=cat_equ.id where 1=1 "
        Dim str_texto As String = ""

        '#Validar la marca y falla
        If busMarca.ValorSeleccionado > 0 Then
            ' The brand id comes from the searcher and the brand name is loaded for the summary.
            str_condicion &= " and cat_equ.id_marca=" & busMarca.ValorSeleccionado
            str_texto &= "," & Resources.res_metadata.cat_marca_marca & " = " & New capadatos.samm_datos.cat_marca(busMarca.ValorSeleccionado, f_int_usuarioActual()).a_str_marca
        End If

        If Me.busFamilia.ValorSeleccionado > 0 Then
            'Agregar pedazo de codigo para la familia
            Dim familia As New gen_familia(Me.busFamilia.ValorSeleccionado, f_int_usuarioActual())
            ' The family clause matches every active family whose code starts with the selected
            ' code, so a code "01" also takes in "0101" and "0102".
            str_condicion &= " and cat_catalogo.id_familia in (select id from view_gen_familia where familia_codigo like '" & familia.a_str_familia_codigo & "%' and active=1) "

            str_texto &= "," & Resources.res_metadata.gen_familia_familia & " " & Resources.res_etiquetas.contiene & " '" & familia.a_str_familia_codigo & "'"
        End If

        If Me.bus_catalogoEquipo.ValorSeleccionado <> "" Then
            ' The selected ids are normalized by f_str_listaEnteros before they go into the IN
            ' list.
            str_condicion &= "and cat_equ.id in(" & f_str_listaEnteros(Me.bus_catalogoEquipo.ValorSeleccionado) & ")"
            str_texto &= "," & Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo & " = " & Me.bus_catalogoEquipo.TextoSeleccionado
        End If

        ' Closes the subquery opened with the first line of the condition; equipment clauses must
        ' be added before this point.
        str_condicion &= " )"
        '#Buscar por atributos
        Dim txt_condicionAtributos As String = ""
        Dim drw_atributo As DataListItem
        Dim lbl_id As Label, lbl_tipoAtributo As Label
        ' Each attribute row carries its type in label "lbl_1": 3 is a date, 4 a list, 2 a number
        ' and 1 text, per the case comments; rows of any other type add nothing.
        For Each drw_atributo In Me.dtl_atributos.Items
            lbl_tipoAtributo = CType(drw_atributo.FindControl("lbl_1"), Label)
            lbl_id = CType(drw_atributo.FindControl("lbl"), Label)
            Select Case lbl_tipoAtributo.Text
                Case 3
                    '#Fecha
                    Dim fec_desde_atributo As website.samm_controles.controles_general_fechaAvanzada = CType(drw_atributo.FindControl("fec_desde"), website.samm_controles.controles_general_fechaAvanzada)
                    Dim fec_hasta_atributo As website.samm_controles.controles_general_fechaAvanzada = CType(drw_atributo.FindControl("fec_hasta"), website.samm_controles.controles_general_fechaAvanzada)
                    If fec_desde_atributo.Texto <> "" Then
                        ' Each attribute criterion is prefixed with "or " and starts a
                        ' parenthesized group; all of them are joined into one subquery after the
                        ' loop.
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and equipoAtributo>'" & fec_desde_atributo.FechaSeleccionada & "') "
                        ' The attribute is loaded only to get its name for the summary text.
                        Dim att_desde As New capadatos.samm_datos.cat_atributo(CInt((lbl_id.Text)), f_int_usuarioActual())
                        str_texto &= "," & att_desde.a_str_atributo & " > " & fec_desde_atributo.FechaSeleccionada
                    End If
                    If fec_hasta_atributo.Texto <> "" Then
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and equipoAtributo<'" & fec_hasta_atributo.FechaSeleccionada & "') "
                        Dim att_hasta As New capadatos.samm_datos.cat_atributo(CInt((lbl_id.Text)), f_int_usuarioActual())
                        str_texto &= "," & att_hasta.a_str_atributo & " < " & fec_hasta_atributo.FechaSeleccionada
                    End If

                Case 4
                    '#Lista
                    Dim drp_opcionesAtributos As DropDownList = CType(drw_atributo.FindControl("drp"), DropDownList)
                    ' CDbl makes the placeholder "0" and any non-positive value skip this
                    ' attribute.
                    If CDbl(drp_opcionesAtributos.SelectedValue) > 0 Then
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and id_opcionAtributo='" & drp_opcionesAtributos.SelectedValue.Replace("'", "''") & "') "
                        Dim att As New capadatos.samm_datos.cat_atributo(CInt(lbl_id.Text), f_int_usuarioActual())
                        str_texto &= "," & att.a_str_atributo & " = " & drp_opcionesAtributos.SelectedValue
                    End If

                Case 2
                    '#Numérico
                    Dim txt_desde_numericoAtributo As TextBox = CType(drw_atributo.FindControl("txt_valor_desde"), TextBox)
                    Dim txt_hasta_numericoAtributo As TextBox = CType(drw_atributo.FindControl("txt_valor_hasta"), TextBox)

                    If txt_desde_numericoAtributo.Text <> "" Then
                        ' The typed bounds are compared with the stored attribute value as quoted
                        ' literals, with single quotes doubled.
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and equipoAtributo>'" & txt_desde_numericoAtributo.Text.Replace("'", "''") & "') "
                        Dim att_desde As New capadatos.samm_datos.cat_atributo(CInt(lbl_id.Text), f_int_usuarioActual())
                        str_texto &= "," & att_desde.a_str_atributo & " > " & txt_desde_numericoAtributo.Text
                    End If
                    If txt_hasta_numericoAtributo.Text <> "" Then
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and equipoAtributo<'" & txt_hasta_numericoAtributo.Text.Replace("'", "''") & "') "
                        Dim att_hasta As New capadatos.samm_datos.cat_atributo(CInt(lbl_id.Text), f_int_usuarioActual())
                        str_texto &= "," & att_hasta.a_str_atributo & " < " & txt_hasta_numericoAtributo.Text
                    End If

                Case 1
                    '#Texto
                    Dim txt_textoAtributo As TextBox = CType(drw_atributo.FindControl("txt_texto"), TextBox)
                    If txt_textoAtributo.Text <> "" Then
                        ' Text attributes match when the stored value contains the typed text
                        ' anywhere.
                        txt_condicionAtributos &= "or (id_atributo= " & lbl_id.Text & " and equipoAtributo like '%" & txt_textoAtributo.Text.Replace("'", "''") & "%') "
                        Dim att As New capadatos.samm_datos.cat_atributo(CInt(lbl_id.Text), f_int_usuarioActual())
                        str_texto &= "," & att.a_str_atributo & " " & Resources.res_etiquetas.contiene & " '" & txt_textoAtributo.Text & "'"
                    End If
            End Select
        Next
        If txt_condicionAtributos <> "" Then
            ' Substring(3) removes the first "or "; for example "or (A) or (B) " becomes "(A) or
            ' (B) ", so equipment with at least one matching attribute row is kept.
            str_condicion &= "and id_equipo in (select id_equipo from view_equ_equipoAtributo where " & txt_condicionAtributos.Substring(3) & ") "
        End If

        '#Buscar por usuario
        If Me.bus_usuario.ValorSeleccionado <> "" Then
            '#Buscar por el usuario y tipo de programacion
            Dim dtt_ot As DataTable = ort_programacion.f_dttort_programaciones("id_tipoprogramacion in (" & 6 & "," & 3 & ") and id_usuario in (" & f_str_listaEnteros(Me.bus_usuario.ValorSeleccionado) & ")) group by ([id_documento.ot]", "1", "[id_documento.ot] as id_ot", f_str_empresaActual("doc_documento.ot"))
            If dtt_ot.Rows.Count > 0 Then
                str_condicion &= "and id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_ot, "id_ot", ",") & ")"
            Else
                ' When no order matches, "1=0" forces an empty result instead of silently dropping
                ' the user criterion.
                str_condicion &= " and 1=0"
            End If
            str_texto &= "," & Resources.res_metadata.ort_programacion_id_usuario & " = " & Me.bus_usuario.TextoSeleccionado
        End If

        If Me.bus_tercero.ValorSeleccionado <> "" Then
            ' Client and provider filters use the id lists chosen in their searchers, normalized
            ' the same way.
            str_condicion &= " and  doc_documento_ot_id_tercero_cliente in (" & f_str_listaEnteros(Me.bus_tercero.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & " = " & Me.bus_tercero.TextoSeleccionado
        End If
        If Me.bus_proveedor.ValorSeleccionado <> "" Then
            str_condicion &= " and  doc_documento_ot_id_tercero_proveedor in (" & f_str_listaEnteros(Me.bus_proveedor.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_proveedor") & " = " & bus_proveedor.TextoSeleccionado
        End If

        If Me.fec_fecha.Texto <> "" Then
            ' The start date is inclusive from midnight of the chosen day and is formatted for the
            ' database by Idae.f_str_fechaBD.
            str_condicion &= " and  doc_documento_ot_fecha_fh >= " & capadatos.samm_datos.Idae.f_str_fechaBD(fec_fecha.FechaSeleccionada.Date)
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & " > " & fec_fecha.FechaSeleccionada
        End If
        If Me.fec_fecha_fin.Texto <> "" Then
            ' Adding one day and using "<" keeps the whole end day; an end date of the 10th
            ' becomes "< midnight of the 11th".
            str_condicion &= " and  doc_documento_ot_fecha_fh < " & capadatos.samm_datos.Idae.f_str_fechaBD(fec_fecha_fin.FechaSeleccionada.Date.AddDays(1))
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & " < " & fec_fecha_fin.FechaSeleccionada
        End If

        If Me.fec_fechaCierre.Texto <> "" Then
            ' Closing-date bounds follow the same inclusive start and next-day exclusive end rule.
            str_condicion &= " and  doc_documento_ot_fechaCierre_ff >= " & capadatos.samm_datos.Idae.f_str_fechaBD(fec_fechaCierre.FechaSeleccionada.Date)
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechacierre_ff") & " > " & fec_fechaCierre.FechaSeleccionada
        End If

        If Me.fec_fechaCierre_fin.Texto <> "" Then
            str_condicion &= " and  doc_documento_ot_fechaCierre_ff < " & capadatos.samm_datos.Idae.f_str_fechaBD(fec_fechaCierre_fin.FechaSeleccionada.Date.AddDays(1))
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechacierre_ff") & " < " & fec_fechaCierre_fin.FechaSeleccionada
        End If

        If Me.bus_sucursal.ValorSeleccionado <> "" Then
            str_condicion &= " and id_sucursal in(" & f_str_listaEnteros(Me.bus_sucursal.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal") & " = " & Me.bus_sucursal.TextoSeleccionado
        End If
        If Me.bus_equipo.ValorSeleccionado <> "" Then
            str_condicion &= " and id_equipo in(" & f_str_listaEnteros(Me.bus_equipo.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & " = " & Me.bus_equipo.TextoSeleccionado
        End If
        If Me.bus_departamento.ValorSeleccionado <> "" Then
            str_condicion &= " and id_departamentosolicitud in(" & f_str_listaEnteros(Me.bus_departamento.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "ort_departamentosolicitud_departamentosolicitud") & " = " & bus_departamento.TextoSeleccionado
        End If

        If Me.bus_subtipo.ValorSeleccionado <> "" Then
            str_condicion &= " and doc_documento_ot_id_subtipodocumento in(" & f_str_listaEnteros(Me.bus_subtipo.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento") & " = " & bus_subtipo.TextoSeleccionado
        End If
        If Me.bus_coordinador.ValorSeleccionado <> "" Then
            str_condicion &= " and id_usuario_coordinador in(" & f_str_listaEnteros(Me.bus_coordinador.ValorSeleccionado) & ")"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_escoordinador") & " = " & Me.bus_coordinador.TextoSeleccionado
        End If

        If Me.bus_zona.ValorSeleccionado <> "" Then
            ' The zone clause text is produced by doc_documento_ot.f_str_consultaZonasHijas from
            ' the normalized zone ids and is appended unchanged.
            str_condicion &= capadatos.samm_datos.doc_documento_ot.f_str_consultaZonasHijas(f_str_listaEnteros(Me.bus_zona.ValorSeleccionado))
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona") & " = " & bus_zona.TextoSeleccionado
        End If

        'Si es en taller o no
        If Me.rdl_taller.SelectedValue <> "" Then
            If rdl_taller.SelectedValue = "1" Then
                str_condicion &= " and entaller=1"
                str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_entaller") & " = " & Resources.res_etiquetas.si
            ElseIf rdl_taller.SelectedValue = "0" Then
                str_condicion &= " and entaller=0"
                str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_entaller") & " = " & Resources.res_etiquetas.no
            End If
        End If

        'Buscar por catalogo
        If Me.bus_catalogo.ValorSeleccionado <> "" Then
            ' Orders are kept when any of their item lines refers to one of the selected catalog
            ' entries.
            str_condicion &= " and id in(select id_documento from view_doc_itemdocumento where id_catalogo in( " & f_str_listaEnteros(Me.bus_catalogo.ValorSeleccionado) & " ))"
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo") & " = " & bus_catalogo.TextoSeleccionado
        End If

        '#Buscar por tipo de servicio
        If Me.bus_tipoServicio.ValorSeleccionado <> "" Then
            ' The service-type filter uses the normalized ids chosen in its searcher.
            str_condicion &= "and id_tipoServicio in (" & f_str_listaEnteros(bus_tipoServicio.ValorSeleccionado) & ")"
            str_texto &= "," & Resources.res_metadata.gen_tiposervicio_tiposervicio & " = " & bus_tipoServicio.TextoSeleccionado
        End If

        'Buscar por tempario
        If Me.bus_tempario.ValorSeleccionado <> "" Then
            ' Same pattern as the user filter: the order ids linked to the chosen tempario entries
            ' are fetched first and then inlined, with "1=0" when there are none.
            Dim dtt_otTempario As DataTable = capadatos.samm_datos.doc_documento_catalogo_tempario.f_dttdoc_documento_catalogo_temparios("[id_catalogo.tempario] in (" & f_str_listaEnteros(Me.bus_tempario.ValorSeleccionado) & ")) group by ([id_documento]", "1", "[id_documento] as id_ot", f_str_empresaActual("doc_documento"))
            If dtt_otTempario.Rows.Count > 0 Then
                str_condicion &= "and id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_otTempario, "id_ot", ",") & ")"
            Else
                str_condicion &= " and 1=0"
            End If
            str_texto &= "," & Resources.res_metadata.cat_catalogo_tempario_catalogo_tempario & " = " & Me.bus_tempario.TextoSeleccionado
        End If

        If Me.bus_estado.ValorSeleccionado <> "" Then
            ' The state filter uses the states offered by bus_estado, which s_establecerParametro
            ' limited to document type 2.
            str_condicion &= "and doc_documento_ot_id_estadotipoDocumento in (" & f_str_listaEnteros(Me.bus_estado.ValorSeleccionado) & ")"
            str_texto &= "," & Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento & " = " & Me.bus_estado.TextoSeleccionado
        End If
        'Buscar con reporte
        Dim bol_reporte As Boolean = True
        If Me.rbl_conReporte.SelectedValue <> "" Then
            If rbl_conReporte.SelectedValue = "1" Then
                'Con Reporte
                str_condicion &= "and id in(select [id_documento.ot] from view_ort_programacion where id_reporteTecnico>0 group by [id_documento.ot])"
                str_texto &= "," & Resources.res_metadata.ort_reportetecnico_reportetecnico & " = " & Resources.res_etiquetas.si
            ElseIf rbl_conReporte.SelectedValue = "0" Then
                'Sin Reporte
                str_condicion &= "and id not in(select [id_documento.ot] from view_ort_programacion where id_reporteTecnico>0 group by [id_documento.ot])"
                str_texto &= "," & Resources.res_metadata.ort_reportetecnico_reportetecnico & " = " & Resources.res_etiquetas.no
                bol_reporte = False
            End If
        End If

        If bol_reporte Then
            'Buscar por falla
            If busFalla.ValorSeleccionado > 0 Then
                ' Fault matches go through active reports and active report-fault links only.
                str_condicion &= " and id in(select RT.[id_documento.ot] from view_ort_reporteTecnico RT, ort_reporteTecnico_falla RTF where RTF.id_reporte=RT.id and RTF.active=1 and RT.active=1 and RTF.id_falla=" & busFalla.ValorSeleccionado & ")"
                str_texto &= "," & Resources.res_metadata.equ_falla_falla & " = " & Me.busFalla.TextoSeleccionado
            End If
            'Buscar por numero de reporte
            If txt_numReporte.Text <> "" Then
                ' The typed report code is matched exactly, with single quotes doubled.
                str_condicion &= " and id in(select top 1 prg.[id_documento.ot] from ort_reporteTecnico rt inner join ort_programacion prg on rt.id = prg.id_reporteTecnico where rt.reporteTecnico_codigo = '" & txt_numReporte.Text.Replace("'", "''") & "')"
                str_texto &= "," & Resources.res_metadata.ort_reportetecnico_numero & " = " & txt_numReporte.Text
            End If
        End If

        'Buscar por asunto diagnostico
        If txt_asunto.Text <> "" Then
            ' The subject text is searched in both the service reason and the initial diagnosis.
            str_condicion &= "and (motivoServicio like '%" & txt_asunto.Text.Replace("'", "''") & "%' or diagnosticoInicial like '%" & txt_asunto.Text.Replace("'", "''") & "%')"
            str_texto &= "," & Resources.res_metadata.doc_documento_ot_motivoservicio & " = " & Me.txt_asunto.Text
        End If

        '#Buscar el documento
        If txt_prefijo.Text <> "" AndAlso txt_documento_numero_bus.Text <> "" Then
            Dim dtt_ot As DataTable
            '#Hace referencia a la ot
            dtt_ot = doc_documento.f_dttdoc_documentos("documento_numero='" & IIf(txt_documento_numero_bus.Text = "", "", txt_documento_numero_bus.Text.Replace("'", "''")) & "' and prefijo = '" & IIf(txt_prefijo.Text = "", "", txt_prefijo.Text.Replace("'", "''")) & "'", "", "id,id_documento", f_str_empresaActual("doc_documento"))
            If dtt_ot.Rows.Count > 0 Then
                str_condicion &= " and (id in(" & samm_logica.Miscelanea.f_str_campoToComas(dtt_ot, "id", ",") & ")"
                str_condicion &= " or doc_documento_ot_id_documento in(" & samm_logica.Miscelanea.f_str_campoToComas(dtt_ot, "id", ",") & "))"
            Else
                str_condicion &= " and 1=0"
            End If
            str_texto &= "," & f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_prefijo") & " = " & txt_prefijo.Text
        End If

        '#Buscar por numero de documento 
        If Me.txt_documento_numero_bus.Text <> "" Then
            Dim dtt_ot As DataTable
            ' Looks documents up by number alone within the current company, using the same
            ' id-or-linked-document rule.
            dtt_ot = doc_documento.f_dttdoc_documentos("documento_numero='" & txt_documento_numero_bus.Text.Replace("'", "''") & "'", "", "id,id_documento", f_str_empresaActual("doc_documento"))
            If dtt_ot.Rows.Count > 0 Then
                str_condicion &= " and (id in(" & samm_logica.Miscelanea.f_str_campoToComas(dtt_ot, "id", ",") & ")"
                str_condicion &= " or doc_documento_ot_id_documento in(" & samm_logica.Miscelanea.f_str_campoToComas(dtt_ot, "id", ",") & "))"
            Else
                str_condicion &= " and 1=0"
            End If
            str_texto &= "," & Resources.res_metadata.doc_documento_documento_numero & " = " & txt_documento_numero_bus.Text
        End If

        ' The command argument is the condition without its leading "and ", then "@", then the
        ' summary without its leading comma; for example "and x=1" and ",Zona = Norte" become
        ' "x=1@Zona = Norte".
        If str_condicion <> "" Then
            If str_texto <> "" Then
                MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("filtroAvanzado", str_condicion.Substring(4) & "@" & str_texto.Substring(1)))
            Else
                MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("filtroAvanzado", str_condicion.Substring(4) & "@" & str_texto))
            End If
        Else
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("filtroAvanzado", ""))
        End If

    End Sub
    ''' <summary>
    ''' Convierte una lista de identificadores separados por coma en enteros separados por coma
    ''' </summary>
    Private Function f_str_listaEnteros(ByVal p_str_valores As String) As String
        Dim lst_valores As New System.Collections.Generic.List(Of String)
        For Each str_valor As String In p_str_valores.Split(","c)
            If str_valor.Trim() <> "" Then
                lst_valores.Add(Long.Parse(str_valor.Trim(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return String.Join(",", lst_valores)
    End Function
    ''' <summary>
    ''' Formaterar las modelos de equipo separadas por coma
    ''' </summary>
    ''' <param name="p_str_equipos">Codigo de equipos separados por coma</param>
    ''' <returns>Un string con el codigo de los modelos de equipos</returns>
    Private Function f_str_modelosDeEquipo(ByVal p_str_equipos As String) As String
        Dim str_modeloEquipos As String = ","
        For Each str_equipo As String In p_str_equipos.Split(","c)
            Dim equ_aux As New cat_catalogo_equipo(CInt(str_equipo), -1)
            str_modeloEquipos &= equ_aux.a_str_catalogo_codigo
        Next
        Return str_modeloEquipos
    End Function
End Class
End Namespace
