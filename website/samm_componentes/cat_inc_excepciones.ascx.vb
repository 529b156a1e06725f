' Manages the catalogue items of one price list, which is identified by a_int_idRegistro, in a
' grid whose rows hold an editable price, description and discount. s_enlazar clears the catalogue
' search control and, for a positive id, binds the search and reloads the grid. Picking items in
' the search adds or reactivates their price-list rows and then rebinds. Selecting a grid row
' keeps its id in ViewState so the delete button can deactivate it. The accept button writes every
' grid row back to the database.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports capadatos.samm_datos
Imports samcore
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cat_inc_excepciones
    Inherits Componente
    Public Property a_int_valorSeleccionado As Int32
        Get
            ' Until a row has been selected the ViewState entry is Nothing, which converts to 0.
            Return ViewState("a_int_valorSeleccionado")
        End Get
        Set(value As Int32)
            ViewState("a_int_valorSeleccionado") = value
        End Set
    End Property

    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        s_actualizarPrecios()
    End Sub

    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        Dim valor = bus_catalogo.ValorSeleccionado

        'Agregamos los catálogos aquí
        s_agregarCatalogos()
        ' Rebinding hides the delete button and clears the search control, so the previous grid
        ' selection no longer applies.
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_eliminar.Click
        ' Deletion works on the id that was stored when a grid row was selected.
        s_eliminarRegistro()

        'esto lo recargamos en la grilla
        s_enlazarGrilla()
    End Sub

    Protected Sub gri_resultados_documentos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
        Select Case e.Row.RowType
            Case DataControlRowType.DataRow

        End Select
    End Sub

    Protected Sub gri_resultados_documentos_SelectedIndexChanging(sender As Object, e As GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging
        ' lbl_idAct holds the id of the price-list row, the same id that s_actualizarPrecios uses
        ' to load each row. The assignment converts the label text to Int32.
        a_int_valorSeleccionado = CType(sender.Rows(e.NewSelectedIndex).FindControl("lbl_idAct"), Label).Text
        bti_eliminar.Visible = True
        ' Delete is only usable when saving is, so the delete button follows the accept button's
        ' enabled state.
        bti_eliminar.Enabled = btn_aceptar.Enabled
    End Sub

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        bus_catalogo.s_limpiar()

        ' For an id of zero or less the search stays unbound and the grid is not reloaded.
        If p_id > 0 Then
            bti_eliminar.Visible = False
            s_enlazarBusquedaAvanzada()
            s_enlazarGrilla()
        End If
    End Sub

    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, ByVal p_int_numero_digitos As Integer) As String
        ' The value is formatted as a number, without any currency symbol. For example, 1234.5 with 2
        ' digits is returned as "1,234.50".
        Dim a_str_valor_formateado = FormatNumber(a_str_valor, p_int_numero_digitos, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Return a_str_valor_formateado
    End Function

    Private Sub s_enlazarGrilla()
        ' The configured number of decimals is put into the SQL rounding below. For example, 2
        ' gives "round ( cast(precioventa as float), 2)".
        Dim a_int_numDecimales = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.numDecimales.ToString(), "general", web.f_str_empresaActual())
        ' Only active rows of the current price list are loaded, ordered by inventory code and
        ' then by catalogue name.
        Dim a_dtt_datos = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios(" active=1 and id_listaprecio=" & a_int_idRegistro, "cat_catalogo_codigoInventario asc,cat_catalogo_catalogo asc", "id,id_catalogo,cat_catalogo_catalogo,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & a_int_numDecimales & ") as precioventa ,catalogo_listaPrecio as descripcion,porcDto", web.f_str_empresaActual("cat_listaprecio"))
        grd_catalogo.Dispose()
        Dim a_ctr_columnas As DataControlField
        For Each a_ctr_columnas In grd_catalogo.Columns
            ' A header written as "a,b" is replaced by the resource text found with the two parts
            ' as arguments.
            If a_ctr_columnas.HeaderText.Contains(",") Then
                a_ctr_columnas.HeaderText = samcore.Aplicacion.f_str_textoRecurso(a_ctr_columnas.HeaderText.Split(",")(0), a_ctr_columnas.HeaderText.Split(",")(1))
            End If
        Next
        grd_catalogo.DataSource = a_dtt_datos
        grd_catalogo.DataBind()

        Dim a_ctr_resultado As GridViewRow
        For Each a_ctr_resultado In grd_catalogo.Rows
            'cambiamos a punto el separador para que muestre correctamente la configuración regional
            Dim a_tsm_tipoteclado = CType(a_ctr_resultado.FindControl("ftb_precio"), FilteredTextBoxExtender)
            a_tsm_tipoteclado.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            If a_tsm_tipoteclado.ValidChars = "," Then
                CType(a_ctr_resultado.FindControl("txt_precio"), System.Web.UI.WebControls.TextBox).Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
            End If
            ' The price that was rounded in the query is shown with the culture's currency decimal
            ' digits, so the digit count on screen comes from the culture and not from the
            ' configuration.
            CType(a_ctr_resultado.FindControl("txt_precio"), System.Web.UI.WebControls.TextBox).Text = f_str_AgregarformatoMoneda(CType(a_ctr_resultado.FindControl("txt_precio"), System.Web.UI.WebControls.TextBox).Text, System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)

            Dim a_tsm_tipoteclado2 = CType(a_ctr_resultado.FindControl("ftb_porcDto"), FilteredTextBoxExtender)
            a_tsm_tipoteclado2.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            If a_tsm_tipoteclado2.ValidChars = "," Then
                CType(a_ctr_resultado.FindControl("txt_porcDto"), System.Web.UI.WebControls.TextBox).Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
            End If
        Next

    End Sub

    Private Sub s_enlazarBusquedaAvanzada()
        bus_catalogo.s_enlazar()
    End Sub
    Private Function f_str_catalogos_Lista() As String
        ' Joins the id_catalogo values of the active rows with commas. For example, rows 5 and 9
        ' give "5,9", and no rows give "".
        Dim a_dtt_catalogos = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & a_int_idRegistro, "", "id,id_catalogo", web.f_str_empresaActual("cat_listaprecio"))
        Dim res = ""
        Dim a_bol_coma As Boolean = False

        Dim r As DataRow
        For Each r In a_dtt_catalogos.Rows
            If a_bol_coma Then
                res = res & ","
            End If

            res = res & r("id_catalogo")
            a_bol_coma = True
        Next
        Return res
    End Function

    Private Sub s_agregarCatalogos()
        ' The grid is reloaded first so that the duplicate check below compares against the rows
        ' stored now.
        s_enlazarGrilla()
        'Obtenemos los catalogos seleccionados
        Dim a_ctr_resultado As GridViewRow
        Dim valor = bus_catalogo.ValorSeleccionado
        Dim agregarRegistro As Boolean = False

        ' The search control returns the chosen ids as one comma-separated string, and each id
        ' goes through CInt.
        Dim codigosAgregados = valor.Split(",")

        For Each codigoTemporal In codigosAgregados

            'si este código no lo hemos agregado a la grilla, lo agregamos
            agregarRegistro = False
            For Each a_ctr_resultado In grd_catalogo.Rows
                'buscamos si está en la grilla
                If CType(a_ctr_resultado.FindControl("lbl_id"), Label).Text = CInt(codigoTemporal) Then
                    ' A true flag means the code is already in the grid. Only codes that are not
                    ' found reach the database.
                    agregarRegistro = True
                    Exit For
                End If
            Next

            If agregarRegistro = False Then
                ' This lookup does not filter on active, so earlier deactivated rows are found
                ' here and get reused instead of duplicated.
                Dim a_dtt_existencia = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaprecio=" & a_int_idRegistro & "and id_catalogo=" & CInt(codigoTemporal), "", "id,active", web.f_str_empresaActual("cat_listaprecio"))

                'verificamos si la existencia ya existe
                If a_dtt_existencia.Rows.Count > 0 Then
                    ' A row that is already active is left as it is.
                    If a_dtt_existencia.Rows(0).Item("active") = False Then
                        'activamos el registro pues ya existe
                        Dim a_obj_componente = New cat_catalogo_listaPrecio(a_dtt_existencia.Rows(0).Item("id"), web.f_int_usuarioActual()) With {.a_bol_active = True}
                        a_obj_componente.f_strActivar(Nothing)
                    End If
                Else
                    'si el registro no existe, lo insertamos nuevo
                    Dim a_obj_componente = New cat_catalogo_listaPrecio(web.f_int_usuarioActual()) With {.a_bol_active = True, .a_dbl_PrecioVenta = 0, .a_int_id_catalogo = codigoTemporal, .a_int_id_listaPrecio = a_int_idRegistro, .a_dbl_porcDto = 0}
                    a_obj_componente.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_listaprecio"), Nothing)
                End If
            End If
        Next
    End Sub

    Private Sub s_actualizarPrecios()
        'comprobamos que la lista de precio tenga algún catálogo guardado
        'nos saltamos este cáculo si la lista de precio no tiene nada
        Dim a_ctr_resultado As GridViewRow
        ' Every grid row is written back, changed or not. The price and discount text is converted
        ' to Double when it is assigned.
        For Each a_ctr_resultado In grd_catalogo.Rows
            Dim a_obj_componente = New cat_catalogo_listaPrecio(CType(a_ctr_resultado.FindControl("lbl_idAct"), Label).Text, web.f_int_usuarioActual()) With {.a_dbl_PrecioVenta = CType(a_ctr_resultado.FindControl("txt_precio"), System.Web.UI.WebControls.TextBox).Text, .a_str_catalogo_listaPrecio = CType(a_ctr_resultado.FindControl("txt_descripcion"), System.Web.UI.WebControls.TextBox).Text, .a_dbl_porcDto = CType(a_ctr_resultado.FindControl("txt_porcDto"), System.Web.UI.WebControls.TextBox).Text}
            a_obj_componente.f_strActualizar(Nothing)
        Next
    End Sub

    Sub s_eliminarRegistro()
        ' Removal is a soft delete that sets active to False. The grid query filters on active=1,
        ' so the row disappears when the grid is rebound, and choosing it again in the search
        ' reactivates it.
        Dim a_obj_componente = New cat_catalogo_listaPrecio(a_int_valorSeleccionado, web.f_int_usuarioActual()) With {.a_bol_active = False}
        a_obj_componente.f_strActivar(Nothing)
    End Sub
End Class
End Namespace
