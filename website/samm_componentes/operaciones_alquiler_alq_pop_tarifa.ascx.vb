' Popup control for editing the rates attached to one rental detail line. s_establecerParametro
' parses the "detail|catalogue" parameter, keeps the ids in ViewState, sets the filters of the two
' search controls and loads the saved rates into a ViewState DataTable bound to grv_tarifa.
' Picking rate catalogues or unlinked document items appends unsaved rows with id 0 to that table.
' Deleting goes through the rate service for saved rows and then reloads. Saving copies every grid
' row's hidden ids and edited fields into a new table, sends it to f_str_crearTarifas and, on
' success, resets the rate search and raises OnAceptar.
Imports samm_logica
Imports System.Web.UI.WebControls
Namespace samm_componentes
Public Class controles_alq_pop_tarifa
    Inherits Componente
    ''' <summary>
    ''' Built for each control instance; used only to query the saved rates of the detail line.
    ''' </summary>
    Dim t_obj_alq As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion
    ''' <summary>
    ''' Rate service used to compute a new rate's value and discount, to delete one rate and to save
    ''' the edited set.
    ''' </summary>
    Dim t_obj_tarifa As samcore.ITarifa = samcore.FabricaTarifa.f_obj_obtenerTarifas
    ''' <summary>
    ''' The ViewState-backed ids survive postbacks; before they are first set, CInt of a missing
    ''' entry gives 0 and CBool gives False.
    ''' </summary>
    Private Property a_int_iddetalle As Integer
        Get
            Return CInt(ViewState("a_int_iddetalle"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_iddetalle") = value
        End Set
    End Property
    Private Property a_bol_esequipo As Boolean
        Get
            Return CBool(ViewState("a_bol_esequipo"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esequipo") = value
        End Set
    End Property
    Private Property a_int_idalquiler As Integer
        Get
            Return CInt(ViewState("a_int_idalquiler"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idalquiler") = value
        End Set
    End Property
    Private Property a_int_catalogo As Integer
        Get
            Return CInt(ViewState("a_int_catalogo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_catalogo") = value
        End Set
    End Property
    ''' <summary>
    ''' Expects at least two "|"-separated integers, e.g. "15|42" gives detail 15 and catalogue 42;
    ''' with fewer parts the indexing throws. The parameter is also stored on the popup so Page_Load
    ''' can replay this setup.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        a_int_iddetalle = CInt(p_str.Split("|")(0))
        a_int_catalogo = CInt(p_str.Split("|")(1))
        ' The detail record supplies the rental document id and whether the line is a piece of
        ' equipment.
        Dim t_obj_detalleAlquiler As New capadatos.samm_datos.equ_detalleAlquiler(a_int_iddetalle, -1)
        a_int_idalquiler = t_obj_detalleAlquiler.a_int_id_documento_alquiler
        a_bol_esequipo = t_obj_detalleAlquiler.a_int_id_equipo > 0 'Obtener si el detalle despachado es equipo
        'Filtro tarifas adicionales 
        Dim t_str_filtro As String = " id>0 and " &
        " id in (select id from [cat_catalogo.otro] where active=1 and periodoalquiler>1)"


        ' When the element has catalogue-linked rates, the rate search is narrowed to rates linked
        ' to the element's catalogue (the equipment catalogue for equipment, else a_int_catalogo).
        ' Otherwise it offers active items with a rental period above 1.
        Dim t_int_catalogoElemento As Integer = CInt(IIf(a_bol_esequipo,
              New capadatos.samm_datos.equ_equipo(t_obj_detalleAlquiler.a_int_id_equipo, -1).a_int_id_catalogo_equipo, a_int_catalogo))
        ' Checks for any catalogue-rate links of the element; only then is the default filter
        ' replaced.
        If capadatos.samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("id_catalogo_elemento=" & CStr(t_int_catalogoElemento), "", "", "").Rows.Count > 0 Then
            t_str_filtro = " id in(select id_catalogo_tarifa from cat_tarifacatalogo where active=1 and " &
        " id_catalogo_elemento=" & CStr(t_int_catalogoElemento) & ")"
        End If

        ' Labels are set from resources on each setup call.
        lbl_tarifa.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "tarifa")
        lbl_item.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "itemnoasociado")

        ' The rate search gets its filter before binding, and Page_Load treats this filter as the
        ' sign that setup has run.
        bus_tarifa.a_str_filtroTemporal = t_str_filtro


        bus_tarifa.s_enlazar()

        'Filtro única vez
        bus_itemdocumento.s_limpiar()
        ' After the selection is cleared, the item search lists active items of this rental whose
        ' catalogue is active with a rental period above 0, leaving out items already referenced
        ' as id_itemdocumento by active alq_tarifa rows joined with this rental's details.
        bus_itemdocumento.a_str_filtroTemporal = "id_catalogo in (select id from [cat_catalogo.otro] where active=1 and  periodoalquiler>0)" &
                                      " and  active=1 and id_documento= " & CStr(a_int_idalquiler) &
                                      " and id not in (select tar.id_itemdocumento from alq_tarifa tar" &
                                      " inner join equ_detallealquiler det on tar.active=1 and det.[id_documento.alquiler]=" & CStr(a_int_idalquiler) & " )"

        bus_itemdocumento.s_enlazar()

        ' Runs last so the grid is filled after both search controls are ready.
        s_obtenertarifas()
    End Sub
    ''' <summary>
    ''' Holds the working set of rates across postbacks; rows added by the selection handlers live
    ''' only here until saved, and each call to s_obtenertarifas replaces the whole table.
    ''' </summary>
    Private Property a_dtt_Tarifas As DataTable
        Get
            Return CType(ViewState("a_dtt_Tarifas"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_Tarifas") = value
        End Set
    End Property
    Private Sub s_obtenertarifas()

        ' Column aliases match the names the grid and the selection handlers write to; "catalogo"
        ' starts empty, and periodoalq is cast to text so it can later be replaced by a label.
        a_dtt_Tarifas = t_obj_alq.f_dtt_consultartarifas(a_int_iddetalle,
                                                         "id,id_itemdocumento,id_detallealquiler,cantidadincluida,horasincluidas" &
                                                         ",doc_itemdocumento_porciva as iva,doc_itemdocumento_porcdto as descuento" &
                                                         ",doc_itemdocumento_valorunitarioplaneado as valor" &
                                                         ",doc_itemdocumento_id_catalogo as id_catalogo" &
                                                         ",(select cat.catalogo from cat_catalogo cat where cat.id=doc_itemdocumento_id_catalogo) as tarifa" &
                                                         ",'' as catalogo" &
                                                         ",id_tipotarifa" &
                                                         ",(select cast (cat.periodoalquiler as varchar(100)) from [cat_catalogo.otro] cat where cat.id=doc_itemdocumento_id_catalogo)  as periodoalq  ")

        For Each t_dtrTarifas As DataRow In a_dtt_Tarifas.Rows
            ' A numeric period is turned into its enu_periodoAlquiler name and then into resource
            ' text from res_etiquetas_cat; an empty (null) period fails the number test and stays
            ' as it is.
            If samcore.Miscelanea.f_bol_esnumero(t_dtrTarifas("periodoalq").ToString) Then
                Dim t_str_periodo As String = CType(CInt(t_dtrTarifas("periodoalq")), enu_periodoAlquiler).ToString
                t_dtrTarifas("periodoalq") = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", t_str_periodo)
            End If
        Next

        ' Headers are translated before binding so the grid renders the resource text.
        s_llenarNombreColumna()
        grv_tarifa.DataSource = a_dtt_Tarifas
        grv_tarifa.DataBind()

        ' Column positions are counted from the end, so the markup must keep these two columns
        ' third and second from last; equipment shows the first of them and other elements show
        ' the second.
        If a_bol_esequipo Then
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 3).Visible = True
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 2).Visible = False
        Else
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 3).Visible = False
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 2).Visible = True
        End If

    End Sub

    Protected Sub bus_tarifa_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tarifa.seleccionar
        Dim t_dbl_valor As Double = 0
        Dim t_dbl_descuento As Double = 0
        Dim t_dbl_iva As Double = 0
        ' Catalogue-rate links for a_int_catalogo, looked up once per selection and used to give
        ' each new rate its rate type.
        Dim t_dtt_tarifasAlquiler As DataTable = capadatos.samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active=1 and id_Catalogo_elemento in(" & a_int_catalogo & ")", "", "", "")
        Dim t_int_tipo As Integer = 0

        ' ValorSeleccionado holds comma-separated catalogue ids; an empty string adds nothing and
        ' leaves the grid as bound.
        If Not bus_tarifa.ValorSeleccionado = "" Then
            For Each t_str_tarifaSeleccionada As String In bus_tarifa.ValorSeleccionado.Split(",")
                ' Non-numeric text makes CDbl throw; ids of 0 or below are skipped.
                If CDbl(t_str_tarifaSeleccionada) > 0 Then
                    t_dbl_valor = 0 : t_dbl_descuento = 0 : t_int_tipo = 0
                    ' Deduplicates by catalogue id: with "12,0,12", the first 12 adds a row, 0 is
                    ' skipped, and the second 12 finds the row just added and is skipped.
                    If a_dtt_Tarifas.Select("id_catalogo=" & t_str_tarifaSeleccionada).Length = 0 Then
                        If t_dtt_tarifasAlquiler.Select("id_catalogo_tarifa=" & t_str_tarifaSeleccionada).Length > 0 Then
                            ' Takes the type from the first matching link; without one the type
                            ' stays 0.
                            t_int_tipo = CType(t_dtt_tarifasAlquiler.Select("id_catalogo_tarifa=" & t_str_tarifaSeleccionada)(0)("id_tipotarifa"), Integer)
                        End If
                        Dim t_obj_catalogo As New capadatos.samm_datos.cat_catalogo_otro(CInt(t_str_tarifaSeleccionada), -1)
                        t_dbl_iva = New capadatos.samm_datos.gen_impuesto(t_obj_catalogo.a_int_id_impuesto, -1).a_dbl_valor
                        Dim t_dtr_tarifa As DataRow = a_dtt_Tarifas.NewRow()
                        ' The value starts at the catalogue sale price and the discount at 0; the
                        ' row below takes whatever the two variables hold after
                        ' s_calcularValorTarifa.
                        t_dbl_valor = t_obj_catalogo.a_dbl_precioVenta

                        Call t_obj_tarifa.s_calcularValorTarifa(a_int_idalquiler,
                                                                    t_obj_catalogo.a_int_id,
                                                                    t_obj_catalogo.a_int_id_tipoCatalogo,
                                                                    a_int_iddetalle,
                                                                    t_dbl_valor,
                                                                    t_dbl_descuento)

                        ' An id and item id of 0 mark the row as unsaved, so the delete command
                        ' ignores it and the save sends 0 for it.
                        t_dtr_tarifa("id") = 0
                        t_dtr_tarifa("id_itemdocumento") = 0
                        t_dtr_tarifa("id_tipotarifa") = t_int_tipo
                        t_dtr_tarifa("id_detallealquiler") = a_int_iddetalle
                        t_dtr_tarifa("tarifa") = t_obj_catalogo.a_str_catalogo
                        t_dtr_tarifa("valor") = t_dbl_valor
                        t_dtr_tarifa("descuento") = t_dbl_descuento
                        t_dtr_tarifa("iva") = t_dbl_iva
                        t_dtr_tarifa("id_catalogo") = t_obj_catalogo.a_int_id
                        t_dtr_tarifa("catalogo") = t_obj_catalogo.a_str_catalogo
                        ' Stored as the enum name, with no resource lookup.
                        t_dtr_tarifa("periodoalq") = CType(CInt(t_obj_catalogo.a_int_periodoAlquiler), enu_periodoAlquiler).ToString()
                        t_dtr_tarifa("horasincluidas") = "0"
                        t_dtr_tarifa("cantidadincluida") = "0"
                        a_dtt_Tarifas.Rows.Add(t_dtr_tarifa)
                    End If
                End If
            Next
            s_llenarNombreColumna()
            grv_tarifa.DataSource = a_dtt_Tarifas
            grv_tarifa.DataBind()
        End If

    End Sub
    ''' <summary>
    ''' Headers written as "resourceFile,key" are swapped for the resource text; a translated header
    ''' with no comma is left alone on later calls.
    ''' </summary>
    Private Sub s_llenarNombreColumna()
        For Each t_dcf_columna As DataControlField In grv_tarifa.Columns
            If t_dcf_columna.HeaderText.Contains(",") Then
                t_dcf_columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso(t_dcf_columna.HeaderText.Split(",")(0), t_dcf_columna.HeaderText.Split(",")(1))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs on every load, including postbacks; setup is replayed from the popup's stored parameter
    ''' only while the rate search has no temporary filter.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.bus_tarifa.a_str_filtroTemporal Is Nothing Then
            s_establecerParametro(a_obj_pop.a_str_parametro)
        End If
    End Sub

    Protected Sub grv_tarifa_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_tarifa.RowCommand
        ' Only saved rates, with an id above 0, are deleted through the service; an empty reply
        ' means success, and the reload then drops any unsaved rows from the table.
        If e.CommandName = "eliminarTarifa" AndAlso CInt(e.CommandArgument) > 0 Then
            If t_obj_tarifa.f_str_eliminarTarifa(CInt(e.CommandArgument), website.samm_web.web.f_int_usuarioActual) = "" Then
                s_obtenertarifas()
            End If

        End If
    End Sub

    Protected Sub grv_tarifa_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_tarifa.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim t_imb_eliminar As ImageButton = CType(e.Row.FindControl("imb_eliminar"), ImageButton)

            ' The type list is rebuilt for each row from every enu_tipoTarifa member, with the
            ' name as text and the integer as value.
            Dim t_drp_tarifa As DropDownList = CType(e.Row.FindControl("drp_tipotarifa"), DropDownList)
            Dim t_txt_horasincluidas As TextBox = CType(e.Row.FindControl("txt_horasincluidas"), TextBox)
            For Each t_enu_tipo As enu_tipoTarifa In [Enum].GetValues(GetType(enu_tipoTarifa))
                t_drp_tarifa.Items.Add(New ListItem(t_enu_tipo.ToString, CInt(t_enu_tipo)))
            Next
            ' Reads id_tipotarifa through DataItemIndex into the underlying table, so grid rows
            ' must line up with table rows; the stored type must match a value in the list, or
            ' setting SelectedValue throws.
            t_drp_tarifa.SelectedValue = CType(CType(e.Row.DataItem, DataRowView).DataView.Table.Rows(e.Row.DataItemIndex)("id_tipotarifa"), String)

            ' Hours are entered only for equipment and included quantity only for other elements;
            ' the hidden box is forced to 0, so the save reads 0 for it.
            t_txt_horasincluidas.Visible = a_bol_esequipo
            t_txt_horasincluidas.Text = IIf(a_bol_esequipo, t_txt_horasincluidas.Text, 0)
            ' The keypress handler receives the current culture's currency decimal separator, the
            ' same culture CDbl uses when saving.
            t_txt_horasincluidas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"


            ' The variable is reused for each remaining numeric box.
            t_txt_horasincluidas = CType(e.Row.FindControl("txt_cantidadincluidas"), TextBox)
            t_txt_horasincluidas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            t_txt_horasincluidas.Visible = Not a_bol_esequipo
            t_txt_horasincluidas.Text = IIf(Not a_bol_esequipo, t_txt_horasincluidas.Text, 0)

            t_txt_horasincluidas = CType(e.Row.FindControl("txt_descuento"), TextBox)
            t_txt_horasincluidas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            t_txt_horasincluidas = CType(e.Row.FindControl("txt_iva"), TextBox)
            t_txt_horasincluidas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            t_txt_horasincluidas = CType(e.Row.FindControl("txt_valor"), TextBox)
            t_txt_horasincluidas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"


        End If
    End Sub

    Protected Sub btn_guardartarifa_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardartarifa.Click
        Dim t_str_respuesta As String = ""
        lbl_mensaje.Text = ""
        Dim t_hdd_valor As HiddenField
        Dim t_txt_valor As TextBox
        Dim t_drp_tarifa As DropDownList
        ' Columns added by name only are of type String, so the parsed numbers are stored back as
        ' text for the service.
        Dim t_dtt_tarifas As New DataTable
        t_dtt_tarifas.Columns.Add("id_tarifa")
        t_dtt_tarifas.Columns.Add("id_detalle")
        t_dtt_tarifas.Columns.Add("id_catalogo")
        t_dtt_tarifas.Columns.Add("id_tipotarifa")
        t_dtt_tarifas.Columns.Add("valor")
        t_dtt_tarifas.Columns.Add("descuento")
        t_dtt_tarifas.Columns.Add("iva")
        t_dtt_tarifas.Columns.Add("cincluida")
        t_dtt_tarifas.Columns.Add("hincluida")
        t_dtt_tarifas.Columns.Add("id_itemdocumento")
        ' One row is sent for each grid row, saved or not, each with all ten fields.
        For Each t_grw_fila As GridViewRow In grv_tarifa.Rows
            t_dtt_tarifas.Rows.Add(t_dtt_tarifas.NewRow())
            t_hdd_valor = CType(t_grw_fila.FindControl("hdd_id"), HiddenField)
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("id_tarifa") = t_hdd_valor.Value

            t_hdd_valor = CType(t_grw_fila.FindControl("hdd_iditemdocumento"), HiddenField)
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("id_itemdocumento") = t_hdd_valor.Value

            t_hdd_valor = CType(t_grw_fila.FindControl("hdd_idtarifa"), HiddenField)
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("id_catalogo") = t_hdd_valor.Value

            t_hdd_valor = CType(t_grw_fila.FindControl("hdd_iddetalle"), HiddenField)
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("id_detalle") = t_hdd_valor.Value

            t_txt_valor = CType(t_grw_fila.FindControl("txt_valor"), TextBox)
            ' An empty box is written back as 0 before parsing, so the field is sent as 0.
            If t_txt_valor.Text = "" Then t_txt_valor.Text = 0
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("valor") = CDbl(t_txt_valor.Text)


            t_txt_valor = CType(t_grw_fila.FindControl("txt_descuento"), TextBox)
            If t_txt_valor.Text = "" Then t_txt_valor.Text = 0
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("descuento") = CDbl(t_txt_valor.Text)

            t_txt_valor = CType(t_grw_fila.FindControl("txt_iva"), TextBox)
            If t_txt_valor.Text = "" Then t_txt_valor.Text = 0
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("iva") = CDbl(t_txt_valor.Text)

            t_drp_tarifa = CType(t_grw_fila.FindControl("drp_tipotarifa"), DropDownList)
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("id_tipotarifa") = CType(t_drp_tarifa.SelectedValue, Integer)

            t_txt_valor = CType(t_grw_fila.FindControl("txt_horasincluidas"), TextBox)
            If t_txt_valor.Text = "" Then t_txt_valor.Text = 0
            ' Included hours are parsed with CInt, so decimal text is rounded, while the other
            ' values keep decimals through CDbl.
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("hincluida") = CInt(t_txt_valor.Text)

            t_txt_valor = CType(t_grw_fila.FindControl("txt_cantidadincluidas"), TextBox)
            If t_txt_valor.Text = "" Then t_txt_valor.Text = 0
            t_dtt_tarifas.Rows(t_dtt_tarifas.Rows.Count - 1)("cincluida") = CDbl(t_txt_valor.Text)

        Next
        ' The whole edited set goes in one call together with the rental id, the current user and
        ' the company.
        t_str_respuesta = t_obj_tarifa.f_str_crearTarifas(t_dtt_tarifas, a_int_idalquiler, website.samm_web.web.f_int_usuarioActual, website.samm_web.web.f_str_empresaActual)

        ' Success is detected by the reply containing the name of samcore.respuesta._exitoso; the
        ' rate search is then cleared and rebound, and the parent is told to refresh via the
        ' "consultar" command.
        If t_str_respuesta.Contains(samcore.respuesta._exitoso.ToString()) Then
            bus_tarifa.s_limpiar()
            bus_tarifa.ValorSeleccionado = 0
            bus_tarifa.s_enlazar()
            MyBase.OnAceptar(Me, New CommandEventArgs("consultar", ""))
        Else
            ' On failure the text after the first "|" of the reply is shown.
            lbl_mensaje.Text = t_str_respuesta.Split("|")(1)
        End If
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""

    End Sub

    ''' <summary>
    ''' Adds chosen document items as rate rows; an item whose id_itemdocumento is already in the
    ''' table is skipped, which also blocks repeats within one selection.
    ''' </summary>
    Protected Sub bus_itemdocumento_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_itemdocumento.seleccionar
        Dim t_obj_item As capadatos.samm_datos.doc_itemDocumento = Nothing
        Dim t_obj_catalogo As capadatos.samm_datos.cat_catalogo_otro = Nothing

        If Not bus_itemdocumento.ValorSeleccionado = "" Then
            For Each t_str_item As String In bus_itemdocumento.ValorSeleccionado.Split(",")
                If CDbl(t_str_item) > 0 AndAlso a_dtt_Tarifas.Select("id_itemdocumento=" & t_str_item).Length = 0 Then
                    t_obj_item = New capadatos.samm_datos.doc_itemDocumento(CInt(t_str_item), website.samm_web.web.f_int_usuarioActual)
                    t_obj_catalogo = New capadatos.samm_datos.cat_catalogo_otro(t_obj_item.a_int_id_catalogo, -1)
                    Dim t_dtr_tarifa As DataRow = a_dtt_Tarifas.NewRow()

                    t_dtr_tarifa("id") = 0
                    t_dtr_tarifa("id_itemdocumento") = t_obj_item.a_int_id
                    ' Item rows start with type 0 and take the item's own planned unit value,
                    ' discount and VAT percentages instead of a computed rate.
                    t_dtr_tarifa("id_tipotarifa") = 0
                    t_dtr_tarifa("id_detallealquiler") = a_int_iddetalle
                    t_dtr_tarifa("tarifa") = t_obj_item.a_str_itemDocumento
                    t_dtr_tarifa("valor") = t_obj_item.a_dbl_valorUnitarioPlaneado
                    t_dtr_tarifa("descuento") = t_obj_item.a_dbl_porcdto
                    t_dtr_tarifa("iva") = t_obj_item.a_dbl_porciva
                    t_dtr_tarifa("id_catalogo") = t_obj_item.a_int_id_catalogo
                    t_dtr_tarifa("catalogo") = t_obj_item.a_str_itemDocumento
                    t_dtr_tarifa("periodoalq") = CType(CInt(t_obj_catalogo.a_int_periodoAlquiler), enu_periodoAlquiler).ToString()
                    t_dtr_tarifa("horasincluidas") = "0"
                    t_dtr_tarifa("cantidadincluida") = "0"
                    a_dtt_Tarifas.Rows.Add(t_dtr_tarifa)


                End If
            Next
            s_llenarNombreColumna()
            grv_tarifa.DataSource = a_dtt_Tarifas
            grv_tarifa.DataBind()
        End If

    End Sub

End Class
End Namespace
