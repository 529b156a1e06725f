Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_dis_inc_detalle
    Inherits Componente

#Region "PROPIEDADES"

    ''' <summary>
    ''' Propiedad que almacena la ubicación de la fila seleccionada de la grilla grd_catalogo
    ''' </summary>
    ''' <value>Ubicación en la grilla grd_catalogo de la fila seleccionada</value>
    ''' <returns>Ubicación en la grilla grd_catalogo de la fila seleccionada</returns>
    Public Property a_int_indiceSeleccionado() As Integer
        Get
            ' When the value was never set, this reads 0, because converting Nothing to Integer
            ' yields 0.
            Return CType(ViewState("a_int_indiceSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property


    Public Property a_int_idEquipo() As Integer
        Get
            Return CType(ViewState("a_int_idEquipo"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property
#End Region

#Region "OYENTES"

    Protected Sub grd_catalogo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound

        Dim a_dtt_evento As DataTable
        Dim a_dtt_calculado As DataTable
        Dim a_int_idCalculado As Integer
        Dim a_int_id As Integer
        Dim a_obj_concepto As capadatos.samm_datos.Dis_obra_catalogo

        If e.Row.RowType = DataControlRowType.DataRow Then
            'cargamos el id calculado
            Dim a_lbl_id As Label = DirectCast(e.Row.FindControl("lbl_idObra"), Label)
            If a_lbl_id.Text <> String.Empty Then
                ' Limits are looked up only when an event is loaded. With no event the rows keep
                ' their default validator settings.
                If a_int_idRegistro <> 0 Then
                    'Como es un elemento calculado, traemos el id del concepto de la obra
                    Dim a_lbl_idCatalogo As Label = DirectCast(e.Row.FindControl("lbl_idcatalogo"), Label)

                    a_dtt_evento = capadatos.samm_datos.dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & a_int_idRegistro & "  and id_catalogo=" & a_lbl_idCatalogo.Text, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,valorUnitario,total,equipoauxiliar,id_catalogo", web.f_str_empresaActual("dis_evento"))
                    If Not a_dtt_evento Is Nothing Then
                        If a_dtt_evento.Rows.Count <> 0 Then
                            ' The event row only supplies the catalogue id. The allowed range
                            ' comes from the equipment's works row for that catalogue item.
                            a_int_idCalculado = CType(a_dtt_evento.Rows(0).Item("id_catalogo"), Integer)
                            ' Si ya esta el registro, cambiamos  los controles 
                            a_dtt_calculado = capadatos.samm_datos.Dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & a_int_idEquipo & ") and id_catalogo=" & a_int_idCalculado.ToString, "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,'' as valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo", web.f_str_empresaActual("dis_obra"))
                            If Not a_dtt_calculado Is Nothing Then
                                If a_dtt_calculado.Rows.Count <> 0 Then

                                    a_int_id = CType(a_dtt_calculado.Rows(0).Item("idObra"), Integer)
                                    a_obj_concepto = New Dis_obra_catalogo(a_int_id, web.f_int_usuarioActual)

                                    'cambiamos el metodo para que solo permita ingresar numeros
                                    CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                                    ' Both limits being 0 means there is no range, so the
                                    ' validator is turned off. Otherwise quantities are checked as
                                    ' Double between the two values; for example 1 and 10 accept 1
                                    ' to 10.
                                    If a_obj_concepto.a_dbl_valorMinimo <> 0 Or a_obj_concepto.a_dbl_valorMaximo <> 0 Then
                                        With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                            .MinimumValue = CStr(a_obj_concepto.a_dbl_valorMinimo)
                                            .MaximumValue = CStr(a_obj_concepto.a_dbl_valorMaximo)
                                            .Type = ValidationDataType.Double
                                        End With
                                    Else
                                        CType(e.Row.FindControl("rnv_cantidad"), RangeValidator).Enabled = False
                                    End If
                                Else
                                    ' When the equipment has no active works row for this
                                    ' catalogue item, the idObra label of the grid row is used to
                                    ' load the limits instead.
                                    a_int_id = CType(a_lbl_id.Text, Integer)
                                    a_obj_concepto = New Dis_obra_catalogo(a_int_id, web.f_int_usuarioActual)

                                    'cambiamos el metodo para que solo permita ingresar numeros
                                    CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                                    If a_obj_concepto.a_dbl_valorMinimo <> 0 Or a_obj_concepto.a_dbl_valorMaximo <> 0 Then
                                        With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                            .MinimumValue = CStr(a_obj_concepto.a_dbl_valorMinimo)
                                            .MaximumValue = CStr(a_obj_concepto.a_dbl_valorMaximo)
                                            .Type = ValidationDataType.Double
                                        End With
                                    Else
                                        CType(e.Row.FindControl("rnv_cantidad"), RangeValidator).Enabled = False
                                    End If
                                End If

                            End If
                        Else

                            a_int_id = CType(a_lbl_id.Text, Integer)
                            a_obj_concepto = New Dis_obra_catalogo(a_int_id, web.f_int_usuarioActual)

                            'cambiamos el metodo para que solo permita ingresar numeros
                            CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

                            If a_obj_concepto.a_dbl_valorMinimo <> 0 Or a_obj_concepto.a_dbl_valorMaximo <> 0 Then
                                With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                    .MinimumValue = CStr(a_obj_concepto.a_dbl_valorMinimo)
                                    .MaximumValue = CStr(a_obj_concepto.a_dbl_valorMaximo)
                                    .Type = ValidationDataType.Double
                                End With
                            Else
                                CType(e.Row.FindControl("rnv_cantidad"), RangeValidator).Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            Dim a_txt As TextBox = CType(e.Row.FindControl("txt_valorUnitario"), TextBox)
        End If
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        ' The grid is reloaded after saving so that inserted rows come back with their new ids. A
        ' second click then updates them instead of inserting them again.
        s_actualizarCatalogo()
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub grd_catalogo_SelectedIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging
        ' The index is kept in ViewState so that it survives until a later postback acts on the
        ' selected row.
        a_int_indiceSeleccionado = e.NewSelectedIndex
    End Sub

#End Region

#Region "METODOS PUBLICOS"

    ''' <summary>
    ''' Función usada para cargar los datos en la grilla y en los otros controles
    ''' (cada componente que herede esta clase, debera sobreescribir este método)
    ''' </summary>
    ''' <param name="p_id">Pk del registro que se desea cargar en los controles</param>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' Si se le envió un ID cargo los datos
        If a_int_idRegistro > 0 Then
            s_mostrarControles()
            s_cargarGrilla(p_id)

        Else
            s_ocultarControles()
        End If
    End Sub

#End Region

#Region "METODOS PRIVADOS"

    ''' <summary>
    ''' funcion que muestra los controles cuando se han cargado los datos
    ''' </summary>
    Private Sub s_mostrarControles()

        bti_aceptar.Visible = True
        grd_catalogo.Visible = True
 
    End Sub

    ''' <summary>
    ''' funcion que oculta los controles cuando no se han cargado los datos
    ''' </summary>
    Private Sub s_ocultarControles()

        bti_aceptar.Visible = False
        grd_catalogo.Visible = False
    End Sub

    ''' <summary>
    ''' Rutina usada para cargar los datos en la grilla
    ''' </summary>
    ''' <param name="p_idEvento">id del evento</param>
    Private Sub s_cargarGrilla(ByVal p_idEvento As Integer)
        Dim a_dtt_concepto As DataTable
        Dim a_obj_evento As capadatos.samm_datos.Dis_evento
        Dim a_dtt_catalogoEvento As DataTable
        Dim a_row_repetir As DataRow
        Dim a_int_id_catalogo As Integer
        Dim a_bol_encontrado As Boolean


        a_obj_evento = New Dis_evento(a_int_idRegistro, 0)
        ' The equipment id goes into ViewState before DataBind because RowDataBound reads it for
        ' every row, including on later postbacks.
        a_int_idEquipo = a_obj_evento.a_int_id_equipo

        ' A null unit value is replaced by 0 so that the bound text box always holds a number when
        ' the save converts it.
        a_dtt_catalogoEvento = capadatos.samm_datos.Dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & p_idEvento, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,case when valorUnitario is null then 0 else valorUnitario end as 'valorUnitario',total,equipoauxiliar,id_catalogo,observaciones", web.f_str_empresaActual("dis_evento"))
        If a_dtt_catalogoEvento.Rows.Count > 0 Then

            a_dtt_concepto = capadatos.samm_datos.Dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & a_obj_evento.a_int_id_equipo & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", web.f_str_empresaActual("dis_obra"))
            ' Works items already recorded on the event are skipped by id_catalogo, so each
            ' catalogue item appears once. Items that are kept are added with id 0 and quantity 0,
            ' and the rows are then sorted by subtype.
            For Each a_row As DataRow In a_dtt_concepto.Rows
                ' Si esta el catalogo no lo agrega
                a_int_id_catalogo = CType(a_row.Item("id_catalogo"), Integer)
                a_bol_encontrado = False
                For Each a_row_obra As DataRow In a_dtt_catalogoEvento.Rows
                    If a_row_obra.Item("id_catalogo") = a_int_id_catalogo Then
                        a_bol_encontrado = True
                    End If
                Next
                ' si no lo encontro lo agrega 
                If Not a_bol_encontrado Then
                    a_row_repetir = a_dtt_catalogoEvento.NewRow
                    a_row_repetir.Item("id") = 0
                    a_row_repetir.Item("idObra") = a_row.Item("idObra")
                    a_row_repetir.Item("cantidad") = 0
                    a_row_repetir.Item("catalogo") = a_row.Item("catalogo")
                    a_row_repetir.Item("subtipo") = a_row.Item("subtipo")
                    a_row_repetir.Item("equipoauxiliar") = a_row.Item("equipoauxiliar")
                    a_row_repetir.Item("id_catalogo") = a_int_id_catalogo
                    a_row_repetir.Item("valorunitario") = a_row.Item("valorUnitario")
                    a_dtt_catalogoEvento.Rows.Add(a_row_repetir)
                End If
            Next
            a_dtt_catalogoEvento.DefaultView.Sort = "subtipo"
            a_dtt_catalogoEvento = a_dtt_catalogoEvento.DefaultView.ToTable()
            f_dtt_agruparXsubtipoCatalogo(a_dtt_catalogoEvento)
            grd_catalogo.DataSource = a_dtt_catalogoEvento
            grd_catalogo.DataBind()
        Else
            ' When the event has no items yet, every works item of the equipment is listed with id
            ' 0, so that saving inserts them all.
            a_dtt_catalogoEvento = capadatos.samm_datos.Dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & a_obj_evento.a_int_id_equipo & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad, valorUnitario,0.0 as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", web.f_str_empresaActual("dis_obra"))
            f_dtt_agruparXsubtipoCatalogo(a_dtt_catalogoEvento)
            grd_catalogo.DataSource = a_dtt_catalogoEvento
            grd_catalogo.DataBind()

        End If
        ' Column 5 is hidden after every bind.
        grd_catalogo.Columns(5).Visible = False
        If grd_catalogo.Rows.Count > 0 Then
            Dim a_dtc As TableCell
            Dim a_str_texto As String
            a_str_texto = ""

            ' A header text of the form "file,key" is replaced by the resource text it names.
            ' Headers without a comma are left as they are.
            For Each a_dtc In grd_catalogo.HeaderRow.Cells
                a_str_texto = a_dtc.Text
                If a_str_texto.Contains(",") Then
                    a_dtc.Text = web.f_str_textoDesdeArchivoRecurso(a_str_texto.Split(","c)(0), a_str_texto.Split(","c)(1))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rutina que se encarga de actualizar en la base de datos los valores de los registros que se modificaron
    ''' </summary>
    Private Sub s_actualizar()
        ' hace el update de cada una de las filas 
        Dim a_lbl As Label
        Dim a_txt As TextBox
        Dim a_dis_obra_catalogo As Dis_evento_catalogo

        For Each a_row As GridViewRow In grd_catalogo.Rows
            a_lbl = CType(a_row.FindControl("lbl_id"), Label)
            a_dis_obra_catalogo = New Dis_evento_catalogo(CType(a_lbl.Text, Integer), web.f_int_usuarioActual)
            a_txt = CType(a_row.FindControl("txt_cantidad"), TextBox)
            ' A row is saved only when both quantity and unit value are numeric. Otherwise it is
            ' skipped silently.
            If Miscelanea.EsNumero(a_txt.Text) Then
                a_dis_obra_catalogo.a_dbl_cantidad = CType(a_txt.Text, Double)
                a_txt = CType(a_row.FindControl("txt_valorUnitario"), TextBox)
                If Miscelanea.EsNumero(a_txt.Text) Then
                    a_dis_obra_catalogo.a_dbl_valorUnitario = CType(a_txt.Text, Double)
                    a_dis_obra_catalogo.a_bol_equipoAuxiliar = CType(a_row.FindControl("chb"), CheckBox).Checked
                    a_dis_obra_catalogo.f_strActualizar(Nothing)
                End If
            End If


        Next
    End Sub

    ''' <summary>
    ''' Rutina que se encarga de eliminar el catalogo del evento
    ''' </summary>
    Private Sub s_eleminar()
        Dim a_lbl As Label
        Dim a_dis_obra_catalogo As Dis_evento_catalogo

        ' Deletion sets active to False through f_strActivar instead of removing the record.
        If a_int_indiceSeleccionado > -1 Then
            a_lbl = CType(grd_catalogo.Rows(a_int_indiceSeleccionado).FindControl("lbl_id"), Label)
            a_dis_obra_catalogo = New Dis_evento_catalogo(CType(a_lbl.Text, Integer), web.f_int_usuarioActual)
            a_dis_obra_catalogo.a_bol_active = False
            a_dis_obra_catalogo.f_strActivar(Nothing)

        End If
    End Sub

    ''' <summary>
    ''' Rutiina que se encarga de agrupar los registros del datatable por subtipo
    ''' </summary>
    ''' <param name="p_dtt">datatable original del que se desea agrupar</param>
    ''' <returns>datatable agrupado</returns>
    Private Function f_dtt_agruparXsubtipoCatalogo(ByVal p_dtt As DataTable) As DataTable
        Dim a_int_idSubtipo As Integer
        Dim a_obj_cat_subtipocatalogo As cat_subtipoCatalogo
        Dim a_row_insertado As DataRow

        a_int_idSubtipo = 0

        Dim i As Integer = 0
        ' Rows.Count is read on every pass because heading rows are inserted into the same table.
        ' After an insert at i, the step to i + 1 lands on the original row again, whose subtype
        ' now matches, so each subtype gets one heading. Example: subtypes 3,3,5 become
        ' H3,3,3,H5,5.
        Do While i < p_dtt.Rows.Count
            Dim a_row As DataRow = p_dtt.Rows(i)

            ' Headings appear at every change of subtype in row order, so the rows must already be
            ' sorted by subtype for each subtype to get a single heading. A subtype of 0 at the
            ' start matches the starting value and gets no heading.
            If a_int_idSubtipo <> a_row.Item("subtipo") Then

                ' Inserta un row de agrupador
                a_int_idSubtipo = CType(a_row.Item("subtipo"), Integer)
                a_obj_cat_subtipocatalogo = New cat_subtipoCatalogo(a_int_idSubtipo, -1)

                a_row_insertado = p_dtt.NewRow
                ' Heading rows carry -1 in subtipo and id. The save loop treats id -1 as neither
                ' an update nor an insert, so headings are never written.
                a_row_insertado.Item("subtipo") = "-1"
                a_row_insertado.Item("catalogo") = a_obj_cat_subtipocatalogo.a_str_subtipoCatalogo
                a_row_insertado.Item("id") = "-1"
                a_row_insertado.Item("cantidad") = "-1"
                a_row_insertado.Item("valorUnitario") = "-1"
                a_row_insertado.Item("total") = "-1"
                a_row_insertado.Item("equipoauxiliar") = False
                p_dtt.Rows.InsertAt(a_row_insertado, i)

            End If
            i += 1
        Loop

        Return p_dtt
    End Function

    ''' <summary>
    ''' Rutina que se encarga de insertar Y actualizar en la base de datos los valores de los registros que se modificaron
    ''' </summary>
    Private Sub s_actualizarCatalogo()
        Dim a_int_id As Integer
        Dim a_row As GridViewRow
        Dim a_obj_dis_evento_catalogo As Dis_evento_catalogo
        Dim a_dbl_cantidad As Double
        Dim a_dbl_valorUnitario As Double
        Dim a_str_observaciones As String

        For Each a_row In grd_catalogo.Rows
            a_int_id = CType(CType(a_row.FindControl("lbl_id"), Label).Text, Integer)
            If Miscelanea.EsNumero(CType(a_row.FindControl("txt_cantidad"), TextBox).Text) AndAlso Miscelanea.EsNumero(CType(a_row.FindControl("txt_valorUnitario"), TextBox).Text) Then
                Double.TryParse(CType(a_row.FindControl("txt_cantidad"), TextBox).Text, a_dbl_cantidad)
                ' The unit value is converted only when it is numeric. A row with a non-numeric
                ' unit value is skipped, and the rows after it are still saved.
                a_dbl_valorUnitario = CType(CType(a_row.FindControl("txt_valorUnitario"), TextBox).Text, Double)

                'se agregan las observaciones
                a_str_observaciones = CType(a_row.FindControl("txt_observaciones"), TextBox).Text
                'Se actualiza el evento catalogo ya creado cuando tiene id mayor que 0
                ' se inserta un evento catalogo
                If a_int_id > 0 Then
                    a_obj_dis_evento_catalogo = New Dis_evento_catalogo(a_int_id, web.f_int_usuarioActual) With {
                        .a_dbl_cantidad = a_dbl_cantidad,
                        .a_dbl_valorUnitario = a_dbl_valorUnitario,
                        .a_bol_equipoAuxiliar = CType(a_row.FindControl("chb"), CheckBox).Checked,
                        .a_str_observaciones = a_str_observaciones
                    }

                    a_obj_dis_evento_catalogo.f_strActualizar(Nothing)

                ElseIf a_int_id > -1 Then

                    a_obj_dis_evento_catalogo = New Dis_evento_catalogo(web.f_int_usuarioActual) With {
                        .a_dbl_cantidad = a_dbl_cantidad,
                        .a_dbl_valorUnitario = a_dbl_valorUnitario,
                        .a_bol_equipoAuxiliar = CType(a_row.FindControl("chb"), CheckBox).Checked
                    }
                    ' a_int_id is reused here to hold the catalogue id, because id is 0 on rows
                    ' that are not yet saved.
                    a_int_id = CType(CType(a_row.FindControl("lbl_idcatalogo"), Label).Text, Integer)
                    a_obj_dis_evento_catalogo.a_int_id_catalogo = a_int_id
                    a_obj_dis_evento_catalogo.a_int_id_evento = a_int_idRegistro ' Se obtiene el evento actual
                    a_obj_dis_evento_catalogo.a_str_observaciones = a_str_observaciones

                    a_obj_dis_evento_catalogo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("dis_obra"), Nothing)

                End If
            End If

        Next
    End Sub

#End Region

End Class
End Namespace
