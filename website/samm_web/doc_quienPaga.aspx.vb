' Lets a user split the cost of a work-order document among client, distributor and manufacturer
' shares, and spread the document over cost centers whose percentages must reach 100. The shares
' can cover the whole document as one totals row or go item by item down the item tree, and can be
' entered as percentages or as amounts. Each request first decides whether executed or planned
' totals apply, and every loader and saver turns that into a totalEjecutado or totalPlaneado
' column name. Loaders rebuild m_dtt_items as the grid source. Savers read the posted grid,
' convert amounts to percentages, write items or the document, push category shares down to
' children and recompute parent shares.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json

Namespace samm_web
Partial Class forms_doc_quienPaga
    Inherits FormularioASPX
    '-----------------------------------------------------------------------------------
    ' Rutinas de Métodos y Eventos
    '-----------------------------------------------------------------------------------
    Dim m_dtv_items As System.Data.DataView
    ''' <summary>
    ''' Grid source, rebuilt on every load or save by s_cargarItemsXItems or s_cargarItemsTotal from
    ''' the raw rows in m_dtv_items. s_actualizarHijos also reads it to find children, so it must be
    ''' loaded before an item-by-item save.
    ''' </summary>
    Private m_dtt_items As Data.DataTable
    ''' <summary>
    ''' Suffix "Ejecutado" or "Planeado" appended to "total" to pick the totals column for items
    ''' that are not activities. s_establecerReglasFlujoDocumento sets it on every request, and it
    ''' stays unset when the query string has no positive d.
    ''' </summary>
    Private m_str_reglaFlujoDoc As String
    ''' <summary>
    ''' Same suffix for items whose catalog entry is an activity, set in the same place.
    ''' </summary>
    Private m_str_reglaFlujoDocActividades As String
    ''' <summary>
    ''' Filled by s_actualizarHijos and read by s_guardarItemXItem. s_guardarPorcentajes creates a
    ''' fresh list on every save, so that must happen before either of them runs.
    ''' </summary>
    Private m_intV_idItemsActualizados As ArrayList 'Se mantienen guardados los items que se actualiaron cuando se distribuye en %, para que no se vuelvan a replicar.
    ''' <summary>
    ''' Header document, created lazily by f_tbl_Informacion and read by f_lbl_numeroDoc, which
    ''' assumes it is already set.
    ''' </summary>
    Private m_obj_documento As doc_documento
    '-----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------
    ' Propiedades
    '-----------------------------------------------------------------------------------
    Private Property a_int_idItem() As Integer
        Get
            Return ViewState("a_int_idItem")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idItem") = value
        End Set
    End Property

    ''' <summary>
    ''' Document id kept in ViewState so postbacks keep the value s_parametroURL read from the query
    ''' string. Before the first assignment it reads as 0, because a missing ViewState key gives
    ''' Nothing.
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    '-----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------
    ' Eventos
    '-----------------------------------------------------------------------------------
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            ' The release version is appended as a query string, so a new version changes the
            ' script URL and browsers fetch it again.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version())
        End If

        'establece el popup interno
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request before any loading, because the rule fields are not kept in
        ' ViewState and every total column name depends on them. It can also disable the save
        ' controls.
        s_establecerReglasFlujoDocumento(a_int_idDocumento)
        If Not IsPostBack Then
            s_inicializarControlesquienPaga()
            s_cargarPagina()
        End If

        ' Tabs are rebuilt on every request, postbacks included.
        s_crearTabs()

    End Sub

    Protected Sub bus_centroCosto_seleccionar(sender As Object, e As EventArgs) Handles bus_centroCosto.seleccionar
        ' Adds or reactivates the chosen center and clears the picker. It then reloads the whole
        ' page so the grid shows the row and the picker excludes that center.
        s_agregarCentroCosto(bus_centroCosto.ValorSeleccionado)
        bus_centroCosto.s_limpiar()
        s_cargarPagina()
    End Sub

    Protected Sub grd_centroCosto_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_centroCosto.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Limits keystrokes on the client to numbers with the current culture's decimal
            ' separator, the same culture CDbl uses when the server parses the box.
            CType(e.Row.FindControl("txt_porcentaje"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    Protected Sub grd_porcentaje_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grd_porcentaje.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Each of the six number boxes gets the same keystroke filter.
            CType(e.Row.FindControl("txt_proveedor"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_otro"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_cliente"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            CType(e.Row.FindControl("txt_clienteValor"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_proveedorValor"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            CType(e.Row.FindControl("txt_otroValor"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            ' A change to any amount box calls CalcularDifQuienPaga with the row's three amount
            ' boxes, its difference label, the '$' unit and the total box, so the difference
            ' updates in the browser without a postback.
            CType(e.Row.FindControl("txt_proveedorValor"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"
            CType(e.Row.FindControl("txt_otroValor"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"
            CType(e.Row.FindControl("txt_clienteValor"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"

            ' Percentage boxes pass the three percentage boxes and the '%' unit to the same client
            ' function.
            CType(e.Row.FindControl("txt_cliente"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_cliente"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otro"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','%', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"
            CType(e.Row.FindControl("txt_proveedor"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_cliente"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otro"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','%', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"
            CType(e.Row.FindControl("txt_otro"), TextBox).Attributes("onchange") = "javascript:CalcularDifQuienPaga('" & CType(e.Row.FindControl("txt_cliente"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otro"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','%', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "');"

            ' Minimum-wage boxes call SalarioMinimo with the row's amount boxes, difference label
            ' and total. They also pass the page-level minimum-wage box that s_cargarsalariominimo
            ' fills, the changed box itself, and a tag for its share: 'cli', 'pro' or 'otr'.
            CType(e.Row.FindControl("txt_clienteSalariominimo"), TextBox).Attributes("onchange") = "javascript:SalarioMinimo('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "','" & CType(txt_salariominimo, TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_clienteSalariominimo"), TextBox).ClientID & "','cli');"
            CType(e.Row.FindControl("txt_proveedorSalariominimo"), TextBox).Attributes("onchange") = "javascript:SalarioMinimo('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "','" & CType(txt_salariominimo, TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorSalariominimo"), TextBox).ClientID & "','pro');"
            CType(e.Row.FindControl("txt_otroSalariominimo"), TextBox).Attributes("onchange") = "javascript:SalarioMinimo('" & CType(e.Row.FindControl("txt_clienteValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_proveedorValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroValor"), TextBox).ClientID & "','" & CType(e.Row.FindControl("lbl_diferencia"), Label).ClientID & "','$', '" & CType(e.Row.FindControl("txt_total"), TextBox).ClientID & "','" & CType(txt_salariominimo, TextBox).ClientID & "','" & CType(e.Row.FindControl("txt_otroSalariominimo"), TextBox).ClientID & "','otr');"
        End If
    End Sub

    ''' <summary>
    ''' Wired from the grid markup. The CommandArgument is passed on as the id of a
    ''' document-to-cost-center link row, which s_removerCentroCosto loads.
    ''' </summary>
    Protected Sub bti_eliminarCentroCosto_Click(sender As Object, e As ImageClickEventArgs)
        Dim l_bot_borrar As controles.BotonImagen = sender

        s_removerCentroCosto(l_bot_borrar.CommandArgument)
    End Sub

    Protected Sub bti_guardarCentroCosto_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardarCentroCosto.Click
        ' Saves only when the center percentages add up to 100. Otherwise the required-fields
        ' message is shown and nothing is written.
        If s_VerificarSumaCentrocosto() Then
            lbl_errorSuma.Enabled = False
            lbl_errorSuma.Text = ""
            s_guardarCentroCosto()
        Else
            lbl_errorSuma.Enabled = True
            lbl_errorSuma.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        End If
    End Sub

    Protected Sub bti_guardarPorcentaje_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardarPorcentaje.Click
        ' Stops before any write when a row's shares do not add up to 100 or to its total.
        If Not f_bol_sumaValida() Then
            lbl_errorSuma.Text = "<br/>" & f_str_textoDesdeArchivoRecurso("res_mensajes", "errorSuma") & "<br/>"
            Exit Sub
        Else
            lbl_errorSuma.Text = ""
        End If

        ' In percentage mode this fills the amount boxes from the percentages. In amount mode it
        ' redistributes amounts between category and child rows. Either way it runs before saving
        ' reads the boxes.
        f_calcularValoresPorcentajeOrValor()

        s_guardarPorcentajes()

        ' After saving, the grid is rebound from the database in the current mode so converted and
        ' propagated values show. DataBind recreates the row controls, so enabled states are
        ' applied again afterwards.
        If rbl_totales.SelectedIndex = 1 Then

            s_cargarItemsTotal()
            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
            s_visibleSalariominimo(True)
        Else

            s_cargarItemsXItems()
            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
        End If

        ' s_cambiar_porcentajeOrValor must run before s_inhabilitarCategorias. It enables whole
        ' columns, and running it second would undo the category locks.
        s_cambiar_porcentajeOrValor()
        s_inhabilitarCategorias()
    End Sub

    ''' <summary>
    ''' Checks each grid row. In percentage mode the three percentage boxes must add up to exactly
    ''' 100; in amount mode the three amount boxes must equal the row's total box. No tolerance is
    ''' applied, so 50 + 30 + 20 passes while 600 + 300 + 50 against a total of 1000 fails. With no
    ''' rows it returns True.
    ''' </summary>
    Private Function f_bol_sumaValida() As Boolean
        Dim l_bol_porcentaje As Boolean = (rbl_porcentajeOrValor.SelectedIndex = 0)
        Dim l_txt_cliente As TextBox
        Dim l_txt_proveedor As TextBox
        Dim l_txt_otro As TextBox
        Dim l_txt_total As TextBox


        For Each l_grr_porcentaje As GridViewRow In grd_porcentaje.Rows
            l_txt_total = l_grr_porcentaje.FindControl("txt_total")
            ' The box name depends on the mode, for example 'txt_cliente' for percentages and
            ' 'txt_clienteValor' for amounts.
            l_txt_cliente = l_grr_porcentaje.FindControl("txt_cliente" & IIf(l_bol_porcentaje, "", "Valor"))
            l_txt_proveedor = l_grr_porcentaje.FindControl("txt_proveedor" & IIf(l_bol_porcentaje, "", "Valor"))
            l_txt_otro = l_grr_porcentaje.FindControl("txt_otro" & IIf(l_bol_porcentaje, "", "Valor"))
            If l_bol_porcentaje Then
                If CDbl(l_txt_cliente.Text) + CDbl(l_txt_proveedor.Text) + CDbl(l_txt_otro.Text) <> 100 Then
                    Return False
                End If
            Else
                If CDbl(l_txt_cliente.Text) + CDbl(l_txt_proveedor.Text) + CDbl(l_txt_otro.Text) <> CDbl(l_txt_total.Text) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Private Sub s_cargarPagina()
        ' Called on first load and again after a cost center is added or removed, so the id is
        ' read from the query string each time.
        s_parametroURL()
        s_cargarsalariominimo()
        ' Without a positive document id nothing below is loaded and the grids stay empty.
        If a_int_idDocumento > 0 Then
            Dim l_doc_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idDocumento, f_int_usuarioActual())
            s_cargarCentroCostos()
            s_cargarControlInformacion()

            ' The stored document shares choose the mode. If all three are zero, which
            ' s_guardarItemXItem leaves after saving, the item tree is shown. If any share is
            ' nonzero, for example client 40, the single totals row is shown and the radio list
            ' switches to totals.
            If l_doc_ot.a_dbl_porcentajeCliente = 0 And l_doc_ot.a_dbl_porcentajeDistribuidor = 0 And l_doc_ot.a_dbl_porcentajeFabricante = 0 Then
                s_cargarItemsXItems()
                grd_porcentaje.DataSource = m_dtt_items
                grd_porcentaje.DataBind()
            Else

                s_cargarItemsTotal()

                rbl_totales.SelectedIndex = 1
                s_visibleSalariominimo(True)

                grd_porcentaje.DataSource = m_dtt_items
                grd_porcentaje.DataBind()
            End If

            ' Applied after DataBind, since binding recreates the row controls.
            s_inhabilitarCategorias()
        End If
    End Sub

    Private Sub s_cargarControlInformacion()
        If a_int_idDocumento > 0 Then
            ' Points the information control at this document's record before the control picks
            ' its table.
            inf_documento.a_int_id = a_int_idDocumento
            inf_documento.a_str_tabla = "doc_documento.ot"
        End If

        inf_documento.s_eligeTabla()

        ' The header table is rendered to plain HTML and handed to the control as text.
        inf_documento.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
    End Sub

    '------------------------------------------------------------------------------------------
    ' Rutina que crea una tabla para mostrar la información del encabezado
    '------------------------------------------------------------------------------------------
    Public Function f_tbl_Informacion() As Table
        ' Builds a table whose first row is the status box. Its second row has a cell with the
        ' document number link, the document text and the third party, then an empty top-aligned
        ' cell. With no document, the second row holds a single empty cell 100px high.
        Dim l_tbl_datos As New Table
        Dim l_tre_datos As New TableRow
        Dim l_tce_datos As New TableCell

        ' The document is loaded once per request and reused. An instance whose id is 0 is loaded
        ' again from a_int_idDocumento.
        If m_obj_documento Is Nothing AndAlso a_int_idDocumento > 0 Then
            m_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual())
        ElseIf (Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id = 0) Then
            m_obj_documento = New doc_documento(a_int_idDocumento, f_int_usuarioActual())
        End If

        If Not m_obj_documento Is Nothing AndAlso m_obj_documento.a_int_id > 0 Then
            With m_obj_documento
                l_tbl_datos.Controls.Add(f_tr_estadoDocumento(m_obj_documento))

                Dim l_lbl_valor As New Label
                Dim l_lbl_etiqueta As New Label

                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

                l_lbl_etiqueta.Text = Resources.res_metadata.doc_documento_documento & ": "

                l_lbl_valor.Text = .a_str_documento

                ' The number label reads m_obj_documento, which is set above.
                l_tce_datos.Controls.Add(f_lbl_numeroDoc(m_obj_documento.a_int_id, True))

                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                l_tce_datos.Controls.Add(l_lbl_etiqueta)
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                l_tce_datos.Controls.Add(l_lbl_valor)

                'Tercero
                l_lbl_valor = New Label
                l_lbl_etiqueta = New Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
                l_lbl_etiqueta.Text = Resources.res_metadata.ter_tercero_tercero & ": "
                ' The third party is loaded by the document's client third-party id, passing -1
                ' where other loads pass the current user.
                l_lbl_valor.Text = New ter_tercero(.a_int_id_tercero_cliente, -1).a_str_tercero
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                l_tce_datos.Controls.Add(l_lbl_etiqueta)
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<br/>"))
                l_tce_datos.Controls.Add(l_lbl_valor)
            End With
            l_tre_datos.Controls.Add(l_tce_datos)

            l_tce_datos = New TableCell
            l_tce_datos.VerticalAlign = VerticalAlign.Top
            l_tre_datos.Controls.Add(l_tce_datos)
        Else
            ' Keeps the header area 100px high when no document is loaded.
            l_tce_datos.Style.Item("height") = "100px"
        End If
        l_tbl_datos.Controls.Add(l_tre_datos)

        Return l_tbl_datos
    End Function

    '------------------------------------------------------------------------------------------
    ' Muestra el estado del documento en un recuadro
    '------------------------------------------------------------------------------------------
    Protected Function f_tr_estadoDocumento(p_obj_doc As doc_documento) As TableRow
        ' Returns one row with one cell, which stays empty when the document has no state id above
        ' 0. Otherwise the cell holds a nested HTML table: the state name, an optional reason
        ' line, and a 10px bar colored with the state's color, written as a hex code after '#'.
        Dim l_tce_datos As New TableCell
        Dim l_tbl_cajaDoc As New TableRow

        If p_obj_doc.a_int_id_estadoTipoDocumento > 0 Then
            Dim l_obj_estadoDoc As New doc_estadoTipoDocumento(p_obj_doc.a_int_id_estadoTipoDocumento, f_int_usuarioActual())
            '   una tabla que pinta el recuadro
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<table cellspacing=0 cellpadding=0 border=0>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<tr>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<td class='estado_documento_etiqueta'>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl(l_obj_estadoDoc.a_str_estadoTipoDocumento))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</td>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</tr>"))

            '   Si el estado tiene un motivo de estado lo vuelca tambien
            If p_obj_doc.a_int_id_motivoestado > 0 Then
                Dim l_obj_motivo As New doc_motivoestado(p_obj_doc.a_int_id_motivoestado, f_int_usuarioActual())

                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<tr>"))
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<td class='estado_documento_etiqueta'>"))
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl(Resources.res_metadata.doc_motivoestado_motivoestado))
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<span class='estado_documento_texto'>&nbsp;" & l_obj_motivo.a_str_motivoEstado))
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</span></td>"))
                l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</tr>"))
            End If

            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<tr>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<td style='width:100%;background-color:#" & l_obj_estadoDoc.a_str_color & "'>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("<img alt='' src='../../images/interfaz/spacer.gif' style='height:10px'/>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</td>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</tr>"))
            l_tce_datos.Controls.Add(New System.Web.UI.LiteralControl("</table>"))
        End If

        l_tbl_cajaDoc.Controls.Add(l_tce_datos)

        Return l_tbl_cajaDoc
    End Function

    '------------------------------------------------------------------------------------------
    ' Pinta el número del documento dado el tipo de documento y el identificador
    '------------------------------------------------------------------------------------------
    Function f_lbl_numeroDoc(ByVal p_int_id As Integer, ByVal p_bln_link As Boolean) As Label
        Dim l_lbl_status As Label = New Label

        ' The text is the prefix and number joined by ' - ', for example prefix 'OT' and number 15
        ' give 'OT - 15'. It reads m_obj_documento, so the caller must set that first.
        l_lbl_status.Text = m_obj_documento.a_str_prefijo & " - " & m_obj_documento.a_int_documento_numero
        l_lbl_status.CssClass = "lbl_docResaltado"

        ' With p_bln_link set, the text becomes a link to the page named 'doc_documento_' plus the
        ' document type's enu_tipoDocumento member name. p_int_id goes only into that link's id
        ' parameter.
        If p_bln_link Then
            l_lbl_status.Text = "<a class='lbl_docResaltado' style='text-decoration:underline;cursor:pointer' href='doc_documento_" & CType(m_obj_documento.a_int_id_tipodocumento(), enu_tipoDocumento).ToString & ".aspx?id=" & p_int_id & "'>" & l_lbl_status.Text & "</a>"
        End If

        Return l_lbl_status
    End Function

    Private Sub s_inhabilitarCategorias()
        For Each l_grr_porcentaje As GridViewRow In grd_porcentaje.Rows
            Dim l_lbl_id As Label = l_grr_porcentaje.FindControl("lbl_id_item")
            ' Each row's item is loaded again to read its catalog id.
            Dim l_obj_itemDoc As New capadatos.samm_datos.doc_itemDocumento(CInt(l_lbl_id.Text), -1)

            ' In item-by-item mode, a row whose item has no catalog id is treated as a category.
            ' All its boxes are locked, and its checkbox unlocks them in the browser through
            ' s_habilitarTXT, which receives the row count and mode index. In totals mode, and for
            ' catalog items, the checkbox is hidden. s_guardarItemXItem later treats a visible
            ' checkbox as marking a category row.
            If Not rbl_totales.SelectedIndex = 1 And l_obj_itemDoc.a_int_id_catalogo = 0 Then
                CType(l_grr_porcentaje.FindControl("txt_cliente"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_clienteValor"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_clienteSalariominimo"), TextBox).Enabled = False

                CType(l_grr_porcentaje.FindControl("txt_proveedor"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_proveedorValor"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_proveedorSalariominimo"), TextBox).Enabled = False

                CType(l_grr_porcentaje.FindControl("txt_otro"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_otroValor"), TextBox).Enabled = False
                CType(l_grr_porcentaje.FindControl("txt_otroSalariominimo"), TextBox).Enabled = False

                CType(l_grr_porcentaje.FindControl("txt_total"), TextBox).Enabled = False

                Dim l_chb_habilitar As CheckBox = l_grr_porcentaje.FindControl("chb_habilitar")
                l_chb_habilitar.Attributes("onclick") = "javascript:s_habilitarTXT('" & l_chb_habilitar.ClientID & "','" & l_obj_itemDoc.a_int_id & "','" & l_grr_porcentaje.ClientID & "'," & grd_porcentaje.Rows.Count & "," & rbl_porcentajeOrValor.SelectedIndex & ");"
            Else
                Dim l_chb_habilitar As CheckBox = l_grr_porcentaje.FindControl("chb_habilitar")
                l_chb_habilitar.Visible = False
                l_lbl_id = l_grr_porcentaje.FindControl("lbl_espacios")
                ' Indents the name by five spaces where the checkbox is hidden.
                l_lbl_id.Text += Miscelanea.f_str_espacios(5)
            End If
        Next

    End Sub

    Public Sub s_cargarsalariominimo()
        Dim l_str_emplid As String = f_str_empresaActual("gen_config") 'recupera la empresa actual
        ' The minimum wage is read from the general parameter 'salariominimo' of the 'ots' group
        ' for the current company. It goes into txt_salariominimo, whose client id the
        ' minimum-wage handlers receive.
        txt_salariominimo.Text = Aplicacion.f_str_parametroGeneral("salariominimo", "ots", l_str_emplid)
    End Sub

    Private Sub s_parametroURL()
        'lee el parametro de la URL para saber si va a eidatr o crear
        If Request.QueryString("d") <> "" Then
            a_int_idDocumento = CInt(Request.QueryString("d"))
        Else
            ' With no parameter the id is 0, which the loaders treat as no document.
            a_int_idDocumento = 0
        End If

    End Sub

    Private Sub s_crearTabs()
        ' Each tab link carries d set to the document id so the item and incentive tabs open the
        ' same document. Entries are separated by '|', for example
        ' 'itemDocumento,d=42|incentivos,d=42|'.
        Tabs.a_str_parametrosLink = "itemDocumento,d=" & a_int_idDocumento & "|incentivos,d=" & a_int_idDocumento & "|"
        Tabs.s_enlazar()
        Tabs.a_str_tabActivo = "quienPaga"
    End Sub

    Private Sub s_cargarCentroCostos()
        ' Reads only the active links of this document, with the center name aliased as
        ' centroCosto for the grid.
        Dim l_dtt_centroCostos As Data.DataTable = capadatos.samm_datos.doc_documento_ot_centroCosto.f_dttdoc_documento_ot_centroCostos("active=1 and [id_documento.ot]=" & a_int_idDocumento, "", "id,id_centroCosto,doc_centroCosto_centroCosto as centroCosto,porcentaje", f_str_empresaActual("doc_documento.ot"))

        ' The picker is filtered again each time the list loads, so a center already linked cannot
        ' be chosen twice.
        s_filtroCentrosCosto(l_dtt_centroCostos)

        grd_centroCosto.DataSource = l_dtt_centroCostos
        grd_centroCosto.DataBind()
    End Sub

    Private Sub s_filtroCentrosCosto(p_dtt As Data.DataTable)
        ' Joins the linked center ids with commas: ids 3 and 7 give '3,7' and the filter 'id not
        ' in(3,7)'. An empty list clears the filter instead.
        Dim l_str_campo As String = Miscelanea.f_str_campoToComas(p_dtt, "id_centroCosto", ",")

        If l_str_campo <> "" Then
            bus_centroCosto.a_str_filtros = "id not in(" & l_str_campo & ")"
            bus_centroCosto.s_enlazar()
        Else
            bus_centroCosto.a_str_filtros = ""
            bus_centroCosto.s_enlazar()
        End If
    End Sub

    Private Sub s_agregarCentroCosto(p_int_idCentro As Integer)
        Dim l_str_mensaje As String = ""
        ' Looks for an existing link between this center and this document, active or not, since
        ' the filter does not test the active flag.
        Dim l_dtt_centroCostos As Data.DataTable = capadatos.samm_datos.doc_documento_ot_centroCosto.f_dttdoc_documento_ot_centroCostos("id_centroCosto=" & p_int_idCentro & " and [id_documento.ot]=" & a_int_idDocumento, "", "id", f_str_empresaActual("doc_documento.ot"))

        If l_dtt_centroCostos.Rows.Count > 0 Then
            ' An existing link is reactivated rather than inserted again, so removing and
            ' re-adding a center reuses its row.
            lbl_mensajeCentro.Text = capadatos.samm_datos.doc_documento_ot_centroCosto.f_strActivarXID(CStr(l_dtt_centroCostos.Rows(0).Item("id")), "1", f_int_usuarioActual(), Nothing)
        Else
            Dim l_obj_centroCosto As New capadatos.samm_datos.doc_centroCosto(p_int_idCentro, f_int_usuarioActual())
            Dim l_obj_documento_ot_centroCosto As New capadatos.samm_datos.doc_documento_ot_centroCosto(f_int_usuarioActual)

            ' New links start at 0%, so the centers must be brought back to a total of 100 before
            ' they can be saved.
            l_obj_documento_ot_centroCosto.a_dbl_porcentaje = 0

            l_obj_documento_ot_centroCosto.a_int_id_centroCosto = p_int_idCentro
            l_obj_documento_ot_centroCosto.a_int_id_documento_ot = a_int_idDocumento
            l_obj_documento_ot_centroCosto.a_str_documento_ot_centroCosto = l_obj_centroCosto.a_str_centroCosto

            ' The returned text is shown only when it is not empty.
            l_str_mensaje = l_obj_documento_ot_centroCosto.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento.ot"), Nothing)

            If l_str_mensaje <> "" Then
                lbl_mensajeCentro.Text = l_str_mensaje
            End If
        End If
    End Sub

    Private Sub s_cargarItemsXItems()
        ' Reads the document's items ordered by parent id and aliases the share columns to grid
        ' names. porcentajeDistribuidor becomes proveedor and porcentajeFabricante becomes
        ' fabricante; the savers map the grid's 'otro' boxes to the manufacturer share.
        Dim l_dtt_Items As Data.DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idDocumento, "id_itemdocumento_superior", "id,itemDocumento as item,id_itemDocumento_superior,porcentajeCliente as cliente,porcentajeDistribuidor as proveedor,porcentajeFabricante as fabricante,totalEjecutado,totalPlaneado,id_catalogo", f_str_empresaActual("doc_itemDocumento"))

        ' m_dtv_items holds the raw rows, and s_estructuraItemXItems changes its RowFilter at
        ' every level.
        m_dtv_items = New Data.DataView(l_dtt_Items, "", "", System.Data.DataViewRowState.CurrentRows)

        ' A new table each time. Its column names must match the grid bindings and the itemPadre
        ' name that s_actualizarHijos filters on.
        m_dtt_items = New Data.DataTable

        m_dtt_items.Columns.Add("id")
        m_dtt_items.Columns.Add("item")
        m_dtt_items.Columns.Add("itemPadre")
        m_dtt_items.Columns.Add("item_espacio")

        m_dtt_items.Columns.Add("fabricante", GetType(Double))
        m_dtt_items.Columns.Add("proveedor", GetType(Double))
        m_dtt_items.Columns.Add("cliente", GetType(Double))
        m_dtt_items.Columns.Add("clientevalor", GetType(Double))
        m_dtt_items.Columns.Add("proveedorvalor", GetType(Double))
        m_dtt_items.Columns.Add("fabricantevalor", GetType(Double))
        m_dtt_items.Columns.Add("Diferencia", GetType(String))


        m_dtt_items.Columns.Add("Total", GetType(Double))

        ' Starts at parent id 0, the root level, with no indentation.
        s_estructuraItemXItems(0, "")
    End Sub

    ''' <summary>
    ''' Walks the item tree depth first, adding each item and then its whole subtree, with three
    ''' more spaces of indent per level. So a parent always comes before its children in m_dtt_items
    ''' and in the grid, and s_guardarItemXItem relies on that order.
    ''' </summary>
    Private Sub s_estructuraItemXItems(p_int_idSuperior As Integer, p_str_TAB As String)
        ' Selects the children of p_int_idSuperior in the shared view.
        m_dtv_items.RowFilter = "id_itemdocumento_superior=" & p_int_idSuperior

        ' The document is loaded again at every level of the recursion to read
        ' a_bol_distribuyeCentros.
        Dim l_doc_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idDocumento, f_int_usuarioActual())

        If l_doc_ot.a_bol_distribuyeCentros Then
            Dim l_str_itemRegla As String
            Dim l_drw_datarow1 As Data.DataRow

            'Recorrido de los items y sus respectivos ITem en estructura
            For Each l_drw_datarow As Data.DataRow In m_dtv_items.ToTable.Rows
                l_str_itemRegla = ""
                ' Activity items use the activity rule and other items the item rule, so 'total'
                ' plus the suffix names totalEjecutado or totalPlaneado.
                If Catalogo.f_bol_esActividad(l_drw_datarow("id_catalogo")) Then
                    l_str_itemRegla = m_str_reglaFlujoDocActividades
                Else
                    l_str_itemRegla = m_str_reglaFlujoDoc
                End If

                l_drw_datarow1 = m_dtt_items.NewRow

                l_drw_datarow1("id") = l_drw_datarow("id")
                l_drw_datarow1("item") = l_drw_datarow("item")
                l_drw_datarow1("itemPadre") = l_drw_datarow("id_itemDocumento_superior")
                l_drw_datarow1("item_espacio") = p_str_TAB

                ' Shown percentages are rounded to one decimal, and set to 0 when the item's total
                ' is not above 0.
                If l_drw_datarow("total" & l_str_itemRegla) > 0 Then
                    l_drw_datarow1("fabricante") = Math.Round(l_drw_datarow("fabricante"), 1)
                    l_drw_datarow1("proveedor") = Math.Round(l_drw_datarow("proveedor"), 1)
                    l_drw_datarow1("cliente") = Math.Round(l_drw_datarow("cliente"), 1)
                Else
                    l_drw_datarow1("fabricante") = 0
                    l_drw_datarow1("proveedor") = 0
                    l_drw_datarow1("cliente") = 0
                End If

                ' Amounts use the unrounded stored percentages: a client share of 25 on a total of
                ' 800 gives 200.
                l_drw_datarow1("clientevalor") = ((l_drw_datarow("cliente") * l_drw_datarow("total" & l_str_itemRegla) / 100))
                l_drw_datarow1("fabricantevalor") = ((l_drw_datarow("fabricante") * l_drw_datarow("total" & l_str_itemRegla) / 100))
                l_drw_datarow1("proveedorvalor") = ((l_drw_datarow("proveedor") * l_drw_datarow("total" & l_str_itemRegla) / 100))
                'Pintar la diferencia
                If (rbl_porcentajeOrValor.SelectedIndex) = 1 Then
                    ' In amount mode the difference is the total minus the three amounts, prefixed
                    ' with ' $  '. For example, a total of 800 with amounts of 600 gives ' $
                    ' 200'.
                    l_drw_datarow1("Diferencia") = " $  " & (l_drw_datarow("total" & l_str_itemRegla) - (l_drw_datarow1("proveedorvalor") + l_drw_datarow1("fabricantevalor") + l_drw_datarow1("clientevalor")))
                Else
                    ' In percentage mode the difference is 100 minus the three percentages,
                    ' rounded to one decimal. Shares of 40, 35 and 20 leave '5 %'.
                    l_drw_datarow1("Diferencia") = (100 - (l_drw_datarow("cliente") + l_drw_datarow("fabricante") + l_drw_datarow("proveedor")))
                    l_drw_datarow1("Diferencia") = Math.Round(CDbl(l_drw_datarow1("Diferencia")), 1) & " %"
                End If

                l_drw_datarow1("Total") = l_drw_datarow("total" & l_str_itemRegla)

                m_dtt_items.Rows.Add(l_drw_datarow1)

                ' Recurses with this item as the parent and three more spaces of indent.
                s_estructuraItemXItems(l_drw_datarow1("id"), Miscelanea.f_str_espacios(3) & p_str_TAB)
            Next
        Else

            Dim l_str_itemRegla As String
            Dim l_drw_datarow1 As Data.DataRow

            'Recorrido de los items y sus respectivos ITem en estructura
            For Each l_drw_datarow As Data.DataRow In m_dtv_items.ToTable.Rows
                l_str_itemRegla = ""
                If Catalogo.f_bol_esActividad(l_drw_datarow("id_catalogo")) Then
                    l_str_itemRegla = m_str_reglaFlujoDocActividades
                Else
                    l_str_itemRegla = m_str_reglaFlujoDoc
                End If


                l_drw_datarow1 = m_dtt_items.NewRow

                l_drw_datarow1("id") = l_drw_datarow("id")
                l_drw_datarow1("item") = l_drw_datarow("item")
                l_drw_datarow1("itemPadre") = l_drw_datarow("id_itemDocumento_superior")
                l_drw_datarow1("item_espacio") = p_str_TAB

                ' In this branch the percentages are always shown, even when the total is 0.
                l_drw_datarow1("fabricante") = Math.Round(l_drw_datarow("fabricante"), 1)
                l_drw_datarow1("proveedor") = Math.Round(l_drw_datarow("proveedor"), 1)
                l_drw_datarow1("cliente") = Math.Round(l_drw_datarow("cliente"), 1)

                l_drw_datarow1("clientevalor") = ((l_drw_datarow("cliente") * l_drw_datarow("total" & l_str_itemRegla) / 100))
                l_drw_datarow1("fabricantevalor") = ((l_drw_datarow("fabricante") * l_drw_datarow("total" & l_str_itemRegla) / 100))
                l_drw_datarow1("proveedorvalor") = ((l_drw_datarow("proveedor") * l_drw_datarow("total" & l_str_itemRegla) / 100))


                'Pintar la diferencia
                If (rbl_porcentajeOrValor.SelectedIndex) = 1 Then
                    ' Same difference as above, with the amounts recomputed inline from the stored
                    ' percentages.
                    l_drw_datarow1("Diferencia") = " $  " & (l_drw_datarow("total" & l_str_itemRegla) - ((l_drw_datarow("proveedor") * l_drw_datarow("total" & l_str_itemRegla) / 100) + (l_drw_datarow("fabricante") * l_drw_datarow("total" & l_str_itemRegla) / 100) + (l_drw_datarow("cliente") * l_drw_datarow("total" & l_str_itemRegla) / 100)))
                Else
                    l_drw_datarow1("Diferencia") = (100 - (l_drw_datarow("cliente") + l_drw_datarow("fabricante") + l_drw_datarow("proveedor")))
                    l_drw_datarow1("Diferencia") = Math.Round(CDbl(l_drw_datarow1("Diferencia")), 1) & " %"
                End If

                l_drw_datarow1("Total") = l_drw_datarow("total" & l_str_itemRegla)

                m_dtt_items.Rows.Add(l_drw_datarow1)
                s_estructuraItemXItems(l_drw_datarow1("id"), Miscelanea.f_str_espacios(3) & p_str_TAB)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads only the parent, catalog and total columns, which is enough to sum the document total.
    ''' The table gets the same columns as the item view so the same grid can bind it.
    ''' </summary>
    Private Sub s_cargarItemsTotal()
        Dim l_dtt_Items As Data.DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idDocumento, "id_itemdocumento_superior", "id_itemdocumento_superior,id_catalogo,totalEjecutado,totalPlaneado", f_str_empresaActual("doc_itemDocumento"))
        m_dtv_items = New Data.DataView(l_dtt_Items, "", "", System.Data.DataViewRowState.CurrentRows)


        m_dtt_items = New Data.DataTable

        m_dtt_items.Columns.Add("id")
        m_dtt_items.Columns.Add("item")
        m_dtt_items.Columns.Add("itemPadre")
        m_dtt_items.Columns.Add("item_espacio")
        m_dtt_items.Columns.Add("fabricante", GetType(Double))
        m_dtt_items.Columns.Add("proveedor", GetType(Double))
        m_dtt_items.Columns.Add("cliente", GetType(Double))
        m_dtt_items.Columns.Add("clientevalor", GetType(Double))
        m_dtt_items.Columns.Add("proveedorvalor", GetType(Double))
        m_dtt_items.Columns.Add("fabricantevalor", GetType(Double))
        m_dtt_items.Columns.Add("Diferencia", GetType(String))
        m_dtt_items.Columns.Add("Total", GetType(Double))

        s_estructuraItemTotal(0, "")
    End Sub

    ''' <summary>
    ''' Produces a single 'Totales' row whose id is the document id and whose shares are the
    ''' document's stored percentages. The total is the sum of the root items, each read from its
    ''' own executed or planned column. Roots of 600 and 400 give 1000, and a client share of 30
    ''' then shows 300.
    ''' </summary>
    Private Sub s_estructuraItemTotal(p_int_idSuperior As Integer, p_str_TAB As String)
        Dim l_drw_datarow1 As Data.DataRow
        Dim l_dbl_total As Double = 0

        Dim l_doc_ot As New capadatos.samm_datos.doc_documento_ot(a_int_idDocumento, f_int_usuarioActual())

        l_drw_datarow1 = m_dtt_items.NewRow

        m_dtv_items.RowStateFilter = DataViewRowState.CurrentRows

        ' Only root items, whose parent is '0', are summed; their children are not added.
        m_dtv_items.RowFilter = "id_itemdocumento_superior='0'"

        Dim l_str_itemRegla As String
        For Each l_drw_datarow As Data.DataRow In m_dtv_items.ToTable.Rows
            l_str_itemRegla = ""
            If Catalogo.f_bol_esActividad(l_drw_datarow("id_catalogo")) Then
                l_str_itemRegla = m_str_reglaFlujoDocActividades
            Else
                l_str_itemRegla = m_str_reglaFlujoDoc
            End If

            l_dbl_total += l_drw_datarow("total" & l_str_itemRegla)
        Next

        If l_doc_ot.a_bol_distribuyeCentros Then
            l_drw_datarow1("id") = a_int_idDocumento
            l_drw_datarow1("item") = "Totales"
            l_drw_datarow1("item_espacio") = p_str_TAB
            l_drw_datarow1("itemPadre") = "id_itemDocumento_superior"

            ' In this branch the percentages are shown only when the total is above 0, while the
            ' amounts are computed either way.
            If l_dbl_total > 0 Then
                l_drw_datarow1("fabricante") = l_doc_ot.a_dbl_porcentajeFabricante
                l_drw_datarow1("proveedor") = l_doc_ot.a_dbl_porcentajeDistribuidor
                l_drw_datarow1("cliente") = l_doc_ot.a_dbl_porcentajeCliente
            Else
                l_drw_datarow1("fabricante") = 0
                l_drw_datarow1("proveedor") = 0
                l_drw_datarow1("cliente") = 0
            End If

            l_drw_datarow1("clientevalor") = (l_doc_ot.a_dbl_porcentajeCliente * l_dbl_total) / 100
            l_drw_datarow1("fabricantevalor") = (l_doc_ot.a_dbl_porcentajeFabricante * l_dbl_total) / 100
            l_drw_datarow1("proveedorvalor") = (l_doc_ot.a_dbl_porcentajeDistribuidor * l_dbl_total) / 100

            If (rbl_porcentajeOrValor.SelectedIndex) = 1 Then
                l_drw_datarow1("Diferencia") = " $  " & (l_dbl_total - (l_drw_datarow1("clientevalor") + l_drw_datarow1("fabricantevalor") + l_drw_datarow1("proveedorvalor")))
            Else
                l_drw_datarow1("Diferencia") = (100 - (l_doc_ot.a_dbl_porcentajeFabricante + l_doc_ot.a_dbl_porcentajeDistribuidor + l_doc_ot.a_dbl_porcentajeCliente))
                ' Rounded to one decimal here; the other branch shows the unrounded difference.
                l_drw_datarow1("Diferencia") = Math.Round(CDbl(l_drw_datarow1("Diferencia")), 1) & " %"
            End If

            l_drw_datarow1("Total") = l_dbl_total
        Else
            l_drw_datarow1("id") = a_int_idDocumento
            l_drw_datarow1("item") = "Totales"
            l_drw_datarow1("itemPadre") = "id_itemDocumento_superior"
            l_drw_datarow1("item_espacio") = p_str_TAB

            l_drw_datarow1("fabricante") = l_doc_ot.a_dbl_porcentajeFabricante
            l_drw_datarow1("proveedor") = l_doc_ot.a_dbl_porcentajeDistribuidor
            l_drw_datarow1("cliente") = l_doc_ot.a_dbl_porcentajeCliente

            l_drw_datarow1("clientevalor") = (l_doc_ot.a_dbl_porcentajeCliente * l_dbl_total) / 100
            l_drw_datarow1("fabricantevalor") = (l_doc_ot.a_dbl_porcentajeFabricante * l_dbl_total) / 100
            l_drw_datarow1("proveedorvalor") = (l_doc_ot.a_dbl_porcentajeDistribuidor * l_dbl_total) / 100

            If (rbl_porcentajeOrValor.SelectedIndex) = 1 Then
                l_drw_datarow1("Diferencia") = " $  " & (l_dbl_total - ((l_doc_ot.a_dbl_porcentajeDistribuidor * l_dbl_total) / 100 + (l_doc_ot.a_dbl_porcentajeFabricante * l_dbl_total) / 100 + (l_doc_ot.a_dbl_porcentajeCliente * l_dbl_total) / 100))
            Else
                l_drw_datarow1("Diferencia") = (100 - (l_doc_ot.a_dbl_porcentajeFabricante + l_doc_ot.a_dbl_porcentajeDistribuidor + l_doc_ot.a_dbl_porcentajeCliente)) & " %"
            End If

            l_drw_datarow1("Total") = l_dbl_total
        End If
        ' This method adds exactly one row.
        m_dtt_items.Rows.Add(l_drw_datarow1)
    End Sub

    ''' <summary>
    ''' Writes each row's percentage to the link named by the row's hidden id, then shows the
    ''' messages from all updates together. It does not check the total itself; the click handler
    ''' does that first.
    ''' </summary>
    Private Sub s_guardarCentroCosto()
        Dim l_str_mensaje As String = ""
        Dim l_int_idUsuario As Integer

        For Each l_grr_data As GridViewRow In grd_centroCosto.Rows
            Dim l_lbl_id As Label = l_grr_data.FindControl("lbl_id")
            Dim l_txt_porcentaje As TextBox = l_grr_data.FindControl("txt_porcentaje")
            Dim l_obj_documento_ot_centroCosto As New capadatos.samm_datos.doc_documento_ot_centroCosto(CInt(l_lbl_id.Text), f_int_usuarioActual())
            ' CDbl parses with the current culture, the same one whose decimal separator the
            ' keystroke filter allows.
            l_obj_documento_ot_centroCosto.a_dbl_porcentaje = CDbl(l_txt_porcentaje.Text)
            l_str_mensaje += l_obj_documento_ot_centroCosto.f_strActualizar(Nothing)
        Next

        If l_str_mensaje <> "" Then
            lbl_mensajeCentro.Text = l_str_mensaje
        End If
    End Sub

    ''' <summary>
    ''' Picks one of four save paths from the two radio lists. The data is reloaded before each
    ''' save, because s_guardarTotal sums root totals from m_dtv_items and s_actualizarHijos finds
    ''' children in m_dtt_items. The values being saved still come from the posted grid.
    ''' </summary>
    Private Sub s_guardarPorcentajes()
        'informacion ot Items 

        m_intV_idItemsActualizados = New ArrayList 'Se crea esta variable para mantener los Items que han sido actualizados al distribuir en %, para que no se vuelvan a replicar

        If rbl_totales.SelectedIndex = 1 Then
            s_cargarItemsTotal()
            If rbl_porcentajeOrValor.SelectedIndex = 1 Then 'Por valor
                s_guardarTotal("Valor")
            Else    'Por porcentaje
                s_guardarTotal("")
            End If
        Else
            s_cargarItemsXItems()
            If rbl_porcentajeOrValor.SelectedIndex = 1 Then     'Por Valor
                s_guardarItemXItem("Valor")
            Else    'Por porcentaje
                s_guardarItemXItem("")
                s_actualizarcategorasPorcentaje()
            End If
        End If

        ' Sets enabled states on the posted rows; the click handler rebinds and applies them
        ' again.
        s_inhabilitarCategorias()
    End Sub

    ''' <summary>
    ''' Writes the totals row's shares to the document itself. With p_str empty, the percentage
    ''' boxes are copied. With 'Valor', the amount boxes are divided by the sum of root totals,
    ''' computed here the same way as in s_estructuraItemTotal. Any update messages go to the error
    ''' label.
    ''' </summary>
    Protected Sub s_guardarTotal(p_str As String)
        Dim l_str_mensaje As String = ""
        Dim l_txt_porcentaje As TextBox
        Dim l_doc_ot As capadatos.samm_datos.doc_documento_ot
        Dim l_int_idUsuario As Integer = f_int_usuarioActual()

        Dim l_dbl_total As Double = 0
        ' Depends on m_dtv_items having been loaded by s_cargarItemsTotal, which
        ' s_guardarPorcentajes calls just before.
        m_dtv_items.RowStateFilter = DataViewRowState.CurrentRows

        m_dtv_items.RowFilter = "id_itemdocumento_superior='0'"

        Dim l_str_itemRegla As String
        For Each l_drw_datarow As Data.DataRow In m_dtv_items.ToTable.Rows
            l_str_itemRegla = ""
            If Catalogo.f_bol_esActividad(l_drw_datarow("id_catalogo")) Then
                l_str_itemRegla = m_str_reglaFlujoDocActividades
            Else
                l_str_itemRegla = m_str_reglaFlujoDoc
            End If

            l_dbl_total += l_drw_datarow("total" & l_str_itemRegla)
        Next

        For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
            ' The document is loaded again for each grid row; the totals view has a single row.
            l_doc_ot = New capadatos.samm_datos.doc_documento_ot(a_int_idDocumento, l_int_idUsuario)
            If p_str = "" Then
                l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor" & p_str)
                l_doc_ot.a_dbl_porcentajeDistribuidor = CDbl(l_txt_porcentaje.Text)

                l_txt_porcentaje = l_grr_data.FindControl("txt_otro" & p_str)
                l_doc_ot.a_dbl_porcentajeFabricante = CDbl(l_txt_porcentaje.Text)

                l_txt_porcentaje = l_grr_data.FindControl("txt_cliente" & p_str)
                l_doc_ot.a_dbl_porcentajeCliente = CDbl(l_txt_porcentaje.Text)
            ElseIf l_dbl_total <> 0 Then
                l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor" & p_str)
                ' Amounts become percentages of the order total, so 250 of 1000 gives 25. With a
                ' zero total the shares are left as they are.
                l_doc_ot.a_dbl_porcentajeDistribuidor = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total

                l_txt_porcentaje = l_grr_data.FindControl("txt_otro" & p_str)
                l_doc_ot.a_dbl_porcentajeFabricante = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total

                l_txt_porcentaje = l_grr_data.FindControl("txt_cliente" & p_str)
                l_doc_ot.a_dbl_porcentajeCliente = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total
            End If
            l_str_mensaje += l_doc_ot.f_strActualizar(Nothing)
        Next

        If l_str_mensaje <> "" Then
            lbl_errorSuma.Text = l_str_mensaje
        End If
    End Sub

    ''' <summary>
    ''' Saves item shares row by row in grid order, where each parent comes before its children. A
    ''' row with a visible checkbox is a category: it is written only when ticked, and its shares
    ''' are then copied to every descendant and their ids recorded. Other rows are written from
    ''' their own boxes unless already recorded, so a ticked category overrides its children's
    ''' entries. Afterwards category shares are rebuilt and the document-level shares cleared.
    ''' </summary>
    Protected Sub s_guardarItemXItem(p_str As String)
        Dim l_str_mensaje As String = ""
        Dim l_txt_porcentaje As TextBox

        Dim l_obj_itemDoc As capadatos.samm_datos.doc_itemDocumento
        Dim l_chb_habilitar As CheckBox
        Dim l_doc_ot As capadatos.samm_datos.doc_documento_ot
        Dim l_int_idUsuario As Integer = f_int_usuarioActual()

        Dim l_dbl_total As Double = 0
        For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
            ' The row total comes from the grid's total box, not from the database.
            l_dbl_total = CDbl(CType(l_grr_data.FindControl("txt_total"), TextBox).Text)
            l_chb_habilitar = l_grr_data.FindControl("chb_habilitar") 'para saber si esta habilitado

            If l_chb_habilitar.Visible Then
                ' In amount mode a row with a zero total is skipped, which avoids dividing by zero
                ' below.
                If l_chb_habilitar.Checked AndAlso (p_str = "" OrElse l_dbl_total <> 0) Then
                    Dim l_lbl_id As Label = l_grr_data.FindControl("lbl_id_item")   'Obtiene el ID del Item
                    l_obj_itemDoc = New capadatos.samm_datos.doc_itemDocumento(CInt(l_lbl_id.Text), l_int_idUsuario)

                    l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor" & p_str)
                    ' Amounts become percentages of the row total, so 150 of 600 gives 25.
                    ' Percentages are multiplied by 1 and stay as entered.
                    l_obj_itemDoc.a_dbl_porcentajeDistribuidor = CDbl(l_txt_porcentaje.Text) * If(p_str = "", 1, 100 / l_dbl_total)

                    l_txt_porcentaje = l_grr_data.FindControl("txt_otro" & p_str)
                    l_obj_itemDoc.a_dbl_porcentajeFabricante = CDbl(l_txt_porcentaje.Text) * If(p_str = "", 1, 100 / l_dbl_total)

                    l_txt_porcentaje = l_grr_data.FindControl("txt_cliente" & p_str)
                    l_obj_itemDoc.a_dbl_porcentajeCliente = CDbl(l_txt_porcentaje.Text) * If(p_str = "", 1, 100 / l_dbl_total)
                    l_str_mensaje += l_obj_itemDoc.f_strActualizar(Nothing)

                    ' Pushes the same three shares to all descendants and records their ids.
                    s_actualizarHijos(l_obj_itemDoc)
                End If
            Else
                Dim l_lbl_id As Label = l_grr_data.FindControl("lbl_id_item")   'Obtiene el ID del Item
                l_obj_itemDoc = New capadatos.samm_datos.doc_itemDocumento(CInt(l_lbl_id.Text), l_int_idUsuario)
                ' Skips items that a ticked ancestor already wrote in this save.
                If Not m_intV_idItemsActualizados.Contains(l_obj_itemDoc.a_int_id) Then
                    If p_str = "" Then 'si es por porcentaje
                        l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor")
                        l_obj_itemDoc.a_dbl_porcentajeDistribuidor = CDbl(l_txt_porcentaje.Text)

                        l_txt_porcentaje = l_grr_data.FindControl("txt_otro")
                        l_obj_itemDoc.a_dbl_porcentajeFabricante = CDbl(l_txt_porcentaje.Text)

                        l_txt_porcentaje = l_grr_data.FindControl("txt_cliente")
                        l_obj_itemDoc.a_dbl_porcentajeCliente = CDbl(l_txt_porcentaje.Text)
                        l_str_mensaje += l_obj_itemDoc.f_strActualizar(Nothing)
                    ElseIf l_dbl_total <> 0 Then
                        l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor" & p_str)
                        l_obj_itemDoc.a_dbl_porcentajeDistribuidor = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total

                        l_txt_porcentaje = l_grr_data.FindControl("txt_otro" & p_str)
                        l_obj_itemDoc.a_dbl_porcentajeFabricante = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total

                        l_txt_porcentaje = l_grr_data.FindControl("txt_cliente" & p_str)
                        l_obj_itemDoc.a_dbl_porcentajeCliente = CDbl(l_txt_porcentaje.Text) * 100 / l_dbl_total
                        l_str_mensaje += l_obj_itemDoc.f_strActualizar(Nothing)
                    End If
                End If
            End If
        Next

        If l_str_mensaje <> "" Then
            lbl_errorSuma.Text = l_str_mensaje
        End If

        ' Parent shares are rebuilt from their children after all rows are written.
        s_actualizarcategorasPorcentaje()

        l_doc_ot = New capadatos.samm_datos.doc_documento_ot(a_int_idDocumento, f_int_usuarioActual())
        ' The document flag records the mode used: amounts set a_bol_distribuyeCentros and
        ' percentages clear it. s_estructuraItemXItems reads the flag to decide whether
        ' percentages show for zero totals.
        If p_str = "" Then
            l_doc_ot.a_bol_distribuyeCentros = False
        Else
            l_doc_ot.a_bol_distribuyeCentros = True
        End If

        ' Zeroing the document shares makes s_cargarPagina open in item-by-item mode next time.
        l_doc_ot.a_dbl_porcentajeDistribuidor = 0
        l_doc_ot.a_dbl_porcentajeFabricante = 0
        l_doc_ot.a_dbl_porcentajeCliente = 0

        l_doc_ot.f_strActualizar(Nothing)
    End Sub

    ''' <summary>
    ''' In percentage mode it fills each amount box from its percentage and the row total, so 25% of
    ''' 800 writes 200. Rows whose total is 0 are skipped, and so are boxes the row lacks. In amount
    ''' mode the work goes to s_actualizaritemsValor. The result is always True.
    ''' </summary>
    Public Function f_calcularValoresPorcentajeOrValor() As Boolean
        If rbl_porcentajeOrValor.SelectedIndex = 0 Then
            Dim l_txt_valor As TextBox
            Dim l_txt_porcentaje As TextBox
            Dim l_txt_total As TextBox

            For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
                l_txt_total = l_grr_data.FindControl("txt_total")

                If CDbl(l_txt_total.Text) <> 0 Then
                    l_txt_porcentaje = l_grr_data.FindControl("txt_cliente")
                    l_txt_valor = l_grr_data.FindControl("txt_clienteValor")
                    If (Not l_txt_valor Is Nothing) And (Not l_txt_porcentaje Is Nothing) Then
                        l_txt_valor.Text = ((CDbl(l_txt_porcentaje.Text) / 100) * CDbl(l_txt_total.Text)).ToString
                    End If

                    l_txt_porcentaje = l_grr_data.FindControl("txt_proveedor")
                    l_txt_valor = l_grr_data.FindControl("txt_proveedorValor")
                    If (Not l_txt_valor Is Nothing) And (Not l_txt_porcentaje Is Nothing) Then
                        l_txt_valor.Text = ((CDbl(l_txt_porcentaje.Text) / 100) * CDbl(l_txt_total.Text)).ToString
                    End If

                    l_txt_porcentaje = l_grr_data.FindControl("txt_otro")
                    l_txt_valor = l_grr_data.FindControl("txt_otroValor")
                    If (Not l_txt_valor Is Nothing) And (Not l_txt_porcentaje Is Nothing) Then
                        l_txt_valor.Text = ((CDbl(l_txt_porcentaje.Text) / 100) * CDbl(l_txt_total.Text)).ToString
                    End If
                End If
            Next
        Else
            s_actualizaritemsValor()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebinds because the difference text, with '$' or '%', is built at load time from the mode.
    ''' The column states and category locks are then applied to the new rows.
    ''' </summary>
    Protected Sub rbl_porcentajeOrValor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_porcentajeOrValor.SelectedIndexChanged
        If rbl_totales.SelectedIndex = 1 Then
            s_cargarItemsTotal()

            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
        Else
            s_cargarItemsXItems()

            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
        End If

        s_cambiar_porcentajeOrValor()

        s_inhabilitarCategorias()
    End Sub

    ''' <summary>
    ''' Shows or hides only the client minimum-wage box in each row; the distributor and other boxes
    ''' are left as they are.
    ''' </summary>
    Public Sub s_visibleSalariominimo(p_bol_valor As Boolean)

        Dim l_txt_salariominimo As TextBox
        For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
            l_txt_salariominimo = l_grr_data.FindControl("txt_clienteSalariominimo")
            l_txt_salariominimo.Visible = p_bol_valor
        Next
    End Sub

    ''' <summary>
    ''' Makes one kind of input editable per mode and locks the other. Percentage mode opens the
    ''' percentage boxes; amount mode opens the amount and minimum-wage boxes. A box the row lacks
    ''' is skipped. Because it enables whole columns, category locks must be applied after it.
    ''' </summary>
    Public Sub s_cambiar_porcentajeOrValor()
        Dim l_txt_objeto As TextBox

        If rbl_porcentajeOrValor.SelectedIndex = 0 Then 'por porcentaje
            For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
                l_txt_objeto = l_grr_data.FindControl("txt_cliente")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_clienteValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_clienteSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If

                l_txt_objeto = l_grr_data.FindControl("txt_proveedor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_proveedorValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_proveedorSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If

                l_txt_objeto = l_grr_data.FindControl("txt_otro")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_otroValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_otroSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
            Next
        Else    'por valor
            For Each l_grr_data As GridViewRow In grd_porcentaje.Rows
                l_txt_objeto = l_grr_data.FindControl("txt_cliente")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_clienteValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_clienteSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If

                l_txt_objeto = l_grr_data.FindControl("txt_proveedor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_proveedorValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_proveedorSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If

                l_txt_objeto = l_grr_data.FindControl("txt_otro")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = False
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_otroValor")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
                l_txt_objeto = l_grr_data.FindControl("txt_otroSalariominimo")
                If l_txt_objeto IsNot Nothing Then
                    l_txt_objeto.Enabled = True
                End If
            Next
        End If

    End Sub

    Protected Sub rbl_totales_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_totales.SelectedIndexChanged

        ' Switches between the totals row and the item tree; the minimum-wage box is shown only
        ' for the totals row.
        If rbl_totales.SelectedIndex = 1 Then
            s_cargarItemsTotal()

            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
            s_visibleSalariominimo(True)
        Else

            s_cargarItemsXItems()

            grd_porcentaje.DataSource = m_dtt_items
            grd_porcentaje.DataBind()
        End If

        s_cambiar_porcentajeOrValor()

        s_inhabilitarCategorias()
    End Sub

    ''' <summary>
    ''' Sums the percentage box of every center row and accepts only 100 after rounding to six
    ''' decimals, so 33.333333 + 33.333333 + 33.333334 passes. With no rows the sum is 0 and the
    ''' check fails, so an empty list cannot be saved.
    ''' </summary>
    Private Function s_VerificarSumaCentrocosto() As Boolean
        Dim l_int_sumaPorcentaje As Double
        For Each l_grr_data As GridViewRow In grd_centroCosto.Rows
            Dim l_txt_porcentaje As TextBox = l_grr_data.FindControl("txt_porcentaje")
            ' Each box is summed as a Double, the same value that is stored, so fractions count
            ' as entered.
            l_int_sumaPorcentaje += CDbl(l_txt_porcentaje.Text)
        Next
        If Math.Round(l_int_sumaPorcentaje, 6) <> 100 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub s_inicializarControlesquienPaga()
        'Totales Items x Item
        rbl_totales.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "quienPaga_ItemXItem")
        rbl_totales.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "quienPaga_totales")

        rbl_porcentajeOrValor.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "quienPaga_Porcentaje")

        rbl_porcentajeOrValor.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "quienPaga_valor")

        lbl_salariominimo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "salariominimo")

        ' Column indexes 6 and 5 follow the grid's column order in the markup, so reordering the
        ' columns changes which headers are set.
        grd_porcentaje.Columns(6).HeaderText = f_str_textoDesdeArchivoRecurso("res_nombreColumna", "doc_itemdocumento_totalcalculado")
        grd_porcentaje.Columns(5).HeaderText = f_str_textoDesdeArchivoRecurso("res_nombreColumna", "doc_itemdocumento_diferencia")

        Panel2.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas", "configuracion")
    End Sub

    Private Sub s_removerCentroCosto(p_int_idOT_centro As Integer)
        ' Deactivates the link rather than deleting it, then reloads the page so the grid drops it
        ' and the picker offers the center again. Re-adding the center later reactivates this same
        ' link in s_agregarCentroCosto.
        Dim l_obj_documento_ot_centroCosto As New capadatos.samm_datos.doc_documento_ot_centroCosto(p_int_idOT_centro, f_int_usuarioActual())
        l_obj_documento_ot_centroCosto.a_bol_active = False
        lbl_mensajeCentro.Text = l_obj_documento_ot_centroCosto.f_strActivar(Nothing)

        s_cargarPagina()
    End Sub

    Protected Sub bti_autocompletar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_autocompletar.Click
        ' The dropdown value picks the column to fill: 1 is client, 2 distributor, 3 other.
        s_autocompletarColumnaSeleccionada(CInt(drp_columna.SelectedValue))
    End Sub

    ''' <summary>
    ''' Sets the chosen share in each row to whatever the other two leave. In percentage mode the
    ''' base is 100, so distributor 30 and other 20 give client 50. In amount mode the base is the
    ''' row total, so 1000 with client 600 and other 100 gives distributor 300. Only the boxes
    ''' change, nothing is saved, and any other column value leaves the rows as they are.
    ''' </summary>
    Private Sub s_autocompletarColumnaSeleccionada(p_int_columna As Integer)
        Dim l_bol_porcentaje As Boolean = (rbl_porcentajeOrValor.SelectedIndex = 0)
        Dim l_txt_cliente As TextBox
        Dim l_txt_proveedor As TextBox
        Dim l_txt_otro As TextBox
        Dim l_txt_total As TextBox


        For Each l_grr_porcentaje As GridViewRow In grd_porcentaje.Rows
            l_txt_total = l_grr_porcentaje.FindControl("txt_total")
            l_txt_cliente = l_grr_porcentaje.FindControl("txt_cliente" & IIf(l_bol_porcentaje, "", "Valor"))
            l_txt_proveedor = l_grr_porcentaje.FindControl("txt_proveedor" & IIf(l_bol_porcentaje, "", "Valor"))
            l_txt_otro = l_grr_porcentaje.FindControl("txt_otro" & IIf(l_bol_porcentaje, "", "Valor"))

            If p_int_columna = 1 Then
                ' IIf evaluates both branches, so the total box is parsed even in percentage mode.
                l_txt_cliente.Text = CStr(IIf(l_bol_porcentaje, 100.0, CDbl(l_txt_total.Text)) - (CDbl(l_txt_proveedor.Text) + CDbl(l_txt_otro.Text)))
            End If

            If p_int_columna = 2 Then
                l_txt_proveedor.Text = CStr(IIf(l_bol_porcentaje, 100.0, CDbl(l_txt_total.Text)) - (CDbl(l_txt_cliente.Text) + CDbl(l_txt_otro.Text)))
            End If

            If p_int_columna = 3 Then
                l_txt_otro.Text = CStr(IIf(l_bol_porcentaje, 100.0, CDbl(l_txt_total.Text)) - (CDbl(l_txt_proveedor.Text) + CDbl(l_txt_cliente.Text)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Decides on each request whether item and activity totals come from the executed or the
    ''' planned column. It reads the document id from the query string d, which is available on the
    ''' first request before s_parametroURL has set a_int_idDocumento.
    ''' </summary>
    Private Sub s_establecerReglasFlujoDocumento(p_int_idDocumento As Integer)
        ' Nothing is set when d is not above 0, so both rules stay empty.
        If CDbl(Request.QueryString("d")) > 0 Then
            Dim l_obj_documento As New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("d")), -1)

            'Se verifica si el estado actual del documento
            'permite realizar o no ejecuciones en los ITEMS/Actividades
            'Para items de flujo de documentos
            'Para actividades de SAMM
            Dim l_str_replicarItems As String = Aplicacion.f_str_parametroGeneral(enu_config.formato_numeros.ToString, "ots", f_str_empresaActual("gen_config"))

            'Si el estado actual del documento es válido (esta dentro del flujo del documento)
            'Se establece el enumerado de cuál plan o cuál ejecución tomar'
            Dim l_enu_replicarItems As enu_replicarItems = Documento.f_int_validaReplicarItemsEnFlujoDocumento(l_obj_documento.a_int_id_subtipoDocumento, l_obj_documento.a_int_id_estadoTipoDocumento, l_str_replicarItems, f_str_empresaActual("doc_flujodocumento"))
            ' Items and activities are resolved separately from the same subtype, state and
            ' parameter.
            Dim l_enu_replicarItemsActividades As enu_replicarItems = Documento.f_int_validaReplicarItemsActividadesEnFlujoDocumento(l_obj_documento.a_int_id_subtipoDocumento, l_obj_documento.a_int_id_estadoTipoDocumento, l_str_replicarItems, f_str_empresaActual("doc_flujodocumento"))

            'Actividades
            If l_enu_replicarItemsActividades = enu_replicarItems.xActividadesEjecucion Or l_enu_replicarItemsActividades = enu_replicarItems.xActividadesEjecucionPlanItems Then
                ' Both execution variants map to 'Ejecutado' and both plan variants to 'Planeado';
                ' any other result leaves the rule unset.
                m_str_reglaFlujoDocActividades = "Ejecutado"
            ElseIf l_enu_replicarItemsActividades = enu_replicarItems.xActividadesPlan Or l_enu_replicarItemsActividades = enu_replicarItems.xActividadesPlanItemsEjecucion Then
                m_str_reglaFlujoDocActividades = "Planeado"
            End If

            'Items
            If l_enu_replicarItems = enu_replicarItems.xActividadesEjecucion Or l_enu_replicarItems = enu_replicarItems.xActividadesEjecucionPlanItems Then
                m_str_reglaFlujoDoc = "Ejecutado"
            ElseIf l_enu_replicarItems = enu_replicarItems.xActividadesPlan Or l_enu_replicarItems = enu_replicarItems.xActividadesPlanItemsEjecucion Then
                m_str_reglaFlujoDoc = "Planeado"
            End If

            'CASO INICIO FLUJO DOC
            If (m_str_reglaFlujoDoc = "" And m_str_reglaFlujoDocActividades = "") Or ((m_str_reglaFlujoDoc = "" Or m_str_reglaFlujoDocActividades = "") And Not (m_str_reglaFlujoDoc <> "" And m_str_reglaFlujoDocActividades <> "")) Then
                m_str_reglaFlujoDoc = "Ejecutado"
                m_str_reglaFlujoDocActividades = "Ejecutado"

                lbl_flujoDoc.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
                CType(bti_guardarPorcentaje, ImageButton).Enabled = False
                CType(bti_guardarCentroCosto, ImageButton).Enabled = False
                CType(bti_autocompletar, ImageButton).Enabled = False
                bus_centroCosto.a_bol_deshabilitar = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a parent's three shares to each child found in m_dtt_items by itemPadre, saves the
    ''' child and recurses, so the whole subtree gets the same shares. Every visited id is recorded:
    ''' for category 10 with children 11 and 12, and 13 under 11, the list gets 10, 11, 13, 12.
    ''' m_dtt_items must hold the item view and the list must already exist.
    ''' </summary>
    Private Sub s_actualizarHijos(ByRef p_obj_item As capadatos.samm_datos.doc_itemDocumento)
        'Busca sus hijos y les aplica el mismo porcentaje
        Dim l_dtv_items As New DataView(m_dtt_items)
        Dim l_obj_item As capadatos.samm_datos.doc_itemDocumento
        l_dtv_items.RowFilter = "itemPadre=" & p_obj_item.a_int_id

        m_intV_idItemsActualizados.Add(p_obj_item.a_int_id)

        For Each l_drw_dataRow As DataRow In l_dtv_items.ToTable.Rows
            l_obj_item = New capadatos.samm_datos.doc_itemDocumento(CInt(l_drw_dataRow("id")), f_int_usuarioActual())

            l_obj_item.a_dbl_porcentajeCliente = p_obj_item.a_dbl_porcentajeCliente
            l_obj_item.a_dbl_porcentajeDistribuidor = p_obj_item.a_dbl_porcentajeDistribuidor
            l_obj_item.a_dbl_porcentajeFabricante = p_obj_item.a_dbl_porcentajeFabricante

            l_obj_item.f_strActualizar(Nothing)
            s_actualizarHijos(l_obj_item)
        Next
    End Sub

    ''' <summary>
    ''' Actualiza las categorias de porcentaje, cuando se cargan los items por porcentajes
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_actualizarcategorasPorcentaje()
        Dim l_obj_item As capadatos.samm_datos.doc_itemDocumento = Nothing
        Dim l_dttV_items As DataView

        ' Children are read from this table, loaded once at the start. So a grandparent is
        ' computed from its children's stored shares as they were before this pass recomputed
        ' them.
        Dim l_dtt_itemsCategorias As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idDocumento, "id_itemdocumento_superior asc", "id,id_itemdocumento_superior,id_catalogo,totalEjecutado,totalPlaneado,porcentajeCliente,porcentajeDistribuidor,porcentajeFabricante", f_str_empresaActual("doc_itemDocumento"))

        If l_dtt_itemsCategorias.Rows.Count > 0 Then
            For Each l_drw_row As DataRow In l_dtt_itemsCategorias.Rows
                l_obj_item = New capadatos.samm_datos.doc_itemDocumento(CInt(l_drw_row("id")), f_int_usuarioActual())
                l_dttV_items = l_dtt_itemsCategorias.DefaultView
                l_dttV_items.RowStateFilter = DataViewRowState.CurrentRows
                ' Filters the shared default view to this item's direct children.
                l_dttV_items.RowFilter = "id_itemdocumento_superior='" & l_obj_item.a_int_id & "'"

                If l_dttV_items.ToTable.Rows.Count > 0 Then
                    l_obj_item.a_dbl_porcentajeCliente = 0
                    l_obj_item.a_dbl_porcentajeDistribuidor = 0
                    l_obj_item.a_dbl_porcentajeFabricante = 0

                    For Each l_drw_row2 As DataRow In l_dttV_items.ToTable.Rows
                        ' Each child adds its planned total times its share, as a percentage of
                        ' the parent's planned total, rounded to one decimal through currency
                        ' formatting. With a parent planned at 1000 and children of 600 at 50% and
                        ' 400 at 100%, that is 30 + 40 = 70.
                        l_obj_item.a_dbl_porcentajeCliente += CDbl(FormatCurrency(IIf(CInt(l_drw_row2("porcentajeCliente")) > 0, ((l_drw_row2("totalPlaneado") * (CInt(l_drw_row2("porcentajeCliente")) / 100)) * 100) / l_obj_item.a_dbl_totalPlaneado, 0), 1))
                        l_obj_item.a_dbl_porcentajeDistribuidor += CDbl(FormatCurrency(IIf(CInt(l_drw_row2("porcentajeDistribuidor")) > 0, ((l_drw_row2("totalPlaneado") * (CInt(l_drw_row2("porcentajeDistribuidor")) / 100)) * 100) / l_obj_item.a_dbl_totalPlaneado, 0), 1))
                        l_obj_item.a_dbl_porcentajeFabricante += CDbl(FormatCurrency(IIf(CInt(l_drw_row2("porcentajeFabricante")) > 0, ((l_drw_row2("totalPlaneado") * (CInt(l_drw_row2("porcentajeFabricante")) / 100)) * 100) / l_obj_item.a_dbl_totalPlaneado, 0), 1))
                    Next
                End If
                l_dttV_items = Nothing

                'Si no suma cien al guardar, se suma lo que falta para cumplirlos
                If l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante <> 100 Then
                    If l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante > 100 Then
                        If l_obj_item.a_dbl_porcentajeCliente > 0 Then
                            l_obj_item.a_dbl_porcentajeCliente -= l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante - 100
                        ElseIf l_obj_item.a_dbl_porcentajeDistribuidor > 0 Then
                            l_obj_item.a_dbl_porcentajeDistribuidor -= l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante - 100
                        ElseIf l_obj_item.a_dbl_porcentajeFabricante > 0 Then
                            l_obj_item.a_dbl_porcentajeFabricante -= l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante - 100
                        End If
                    Else
                        l_obj_item.a_dbl_porcentajeFabricante += 100 - (l_obj_item.a_dbl_porcentajeCliente + l_obj_item.a_dbl_porcentajeDistribuidor + l_obj_item.a_dbl_porcentajeFabricante)
                    End If
                End If

                ' Every item is saved, whether or not its shares changed.
                l_obj_item.f_strActualizar(Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Actualiza los items por la distribuciones de totales por valor
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_actualizaritemsValor()
        ' Works on a snapshot of the posted grid holding item id, parent id, the three amount
        ' boxes, the total and the checkbox state. If any row is ticked, each ticked row's amounts
        ' are split equally among its children; if none is, amounts are added upward from children
        ' into parents. Results go back into the amount boxes only, and nothing is saved here.
        Dim l_dttd_items As New DataTable
        l_dttd_items.Columns.Add("id_item")
        l_dttd_items.Columns.Add("id_itemPadre")
        l_dttd_items.Columns.Add("valorCliente")
        l_dttd_items.Columns.Add("valorDistribuidor")
        l_dttd_items.Columns.Add("valorOtro")
        l_dttd_items.Columns.Add("porCliente")
        l_dttd_items.Columns.Add("porDistribuidor")
        l_dttd_items.Columns.Add("porOtro")
        l_dttd_items.Columns.Add("total")
        l_dttd_items.Columns.Add("seleccionado")
        Dim l_lisb_itemPadres As New ArrayList
        Dim l_lbl_dato As Label = Nothing
        Dim l_txt_dato As TextBox = Nothing
        Dim l_chb_dato As CheckBox = Nothing

        For Each l_grd_row As GridViewRow In grd_porcentaje.Rows
            l_dttd_items.Rows.Add(l_dttd_items.NewRow)
            l_lbl_dato = l_grd_row.FindControl("lbl_id_item")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("id_item") = l_lbl_dato.Text
            l_lbl_dato = l_grd_row.FindControl("lbl_id_itemPadre")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("id_itemPadre") = l_lbl_dato.Text

            l_txt_dato = l_grd_row.FindControl("txt_clienteValor")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("valorCliente") = l_txt_dato.Text

            l_txt_dato = l_grd_row.FindControl("txt_proveedorValor")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("valorDistribuidor") = l_txt_dato.Text

            l_txt_dato = l_grd_row.FindControl("txt_otroValor")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("valorOtro") = l_txt_dato.Text


            l_txt_dato = l_grd_row.FindControl("txt_total")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("total") = l_txt_dato.Text

            l_chb_dato = l_grd_row.FindControl("chb_habilitar")
            l_dttd_items.Rows(l_dttd_items.Rows.Count - 1)("seleccionado") = l_chb_dato.Checked
        Next

        Dim l_dttv_itemsselect As DataView = New DataView(l_dttd_items)
        l_dttv_itemsselect.RowStateFilter = DataViewRowState.CurrentRows
        ' The column is untyped, so the checkbox value is stored as text and matched against
        ' 'true'.
        l_dttv_itemsselect.RowFilter = "seleccionado='true'"

        If l_dttv_itemsselect.ToTable.Rows.Count > 0 Then
            ' The loop runs over a copy of the ticked rows, so changing the view's RowFilter
            ' inside it does not disturb the loop.
            For Each l_drw_row As DataRow In l_dttv_itemsselect.ToTable.Rows
                l_dttv_itemsselect.RowFilter = "id_itemPadre='" & l_drw_row("id_item") & "'"

                If l_dttv_itemsselect.ToTable.Rows.Count > 0 Then
                    For Each l_drw_row2 As DataRow In l_dttd_items.Rows
                        If l_drw_row2("id_itemPadre") = l_drw_row("id_item") Then
                            ' Each child gets an equal part of the parent's amount, so a client
                            ' amount of 900 over 3 children gives 300 each. The count comes from
                            ' the view, which now selects every row under this parent, ticked or
                            ' not.
                            l_drw_row2("valorCliente") = CInt(l_drw_row("valorCliente")) / l_dttv_itemsselect.ToTable.Rows.Count
                            l_drw_row2("valorDistribuidor") = CInt(l_drw_row("valorDistribuidor")) / l_dttv_itemsselect.ToTable.Rows.Count
                            l_drw_row2("valorOtro") = CInt(l_drw_row("valorOtro")) / l_dttv_itemsselect.ToTable.Rows.Count

                            l_dttd_items.AcceptChanges()
                        End If
                    Next
                End If
            Next
        Else
            ' With no ticks, rows are ordered by parent id descending and keyed by item id.
            l_dttv_itemsselect.RowFilter = ""
            l_dttv_itemsselect.Sort = "id_itemPadre desc"

            l_dttd_items = l_dttv_itemsselect.ToTable
            l_dttd_items.PrimaryKey = New DataColumn() {l_dttd_items.Columns("id_item")}

            For Each l_drw_row As DataRow In l_dttd_items.Rows
                ' A parent takes the amounts of the first of its rows met in this order. Its id is
                ' then recorded, and later rows with the same parent are passed over.
                If Not l_lisb_itemPadres.Contains(l_drw_row("id_itemPadre")) Then
                    For Each l_drw_row2 As DataRow In l_dttd_items.Rows
                        If l_drw_row2("id_item") = l_drw_row("id_itemPadre") Then
                            l_drw_row2("valorCliente") = CInt(l_drw_row2("valorCliente")) + CInt(l_drw_row("valorCliente"))
                            l_drw_row2("valorDistribuidor") = CInt(l_drw_row2("valorDistribuidor")) + CInt(l_drw_row("valorDistribuidor"))
                            l_drw_row2("valorOtro") = CInt(l_drw_row2("valorOtro")) + CInt(l_drw_row("valorOtro"))

                            l_dttd_items.AcceptChanges()
                        End If
                    Next

                    l_lisb_itemPadres.Add(l_drw_row("id_itemPadre"))
                End If
            Next
        End If

        l_dttv_itemsselect = Nothing

        ' Copies the results into the amount boxes of the row with the same item id; a row with no
        ' match keeps its text.
        For Each l_grd_row As GridViewRow In grd_porcentaje.Rows
            Dim l_dttv_items As DataView = l_dttd_items.DefaultView
            l_dttv_items.RowStateFilter = DataViewRowState.CurrentRows

            l_lbl_dato = l_grd_row.FindControl("lbl_id_item")
            l_dttv_items.RowFilter = "id_item='" & l_lbl_dato.Text & "'"

            If l_dttv_items.ToTable.Rows.Count > 0 Then
                l_txt_dato = l_grd_row.FindControl("txt_clienteValor")
                l_txt_dato.Text = l_dttv_items.ToTable.Rows(0)("valorCliente")

                l_txt_dato = l_grd_row.FindControl("txt_proveedorValor")
                l_txt_dato.Text = l_dttv_items.ToTable.Rows(0)("valorDistribuidor")

                l_txt_dato = l_grd_row.FindControl("txt_otroValor")
                l_txt_dato.Text = l_dttv_items.ToTable.Rows(0)("valorOtro")
            End If

            l_dttv_items = Nothing
        Next
    End Sub
End Class
End Namespace
