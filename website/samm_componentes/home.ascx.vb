' Builds a dashboard block that counts the records of one table or view grouped by a chosen field
' and shows each group as a link with its count and share. s_enlazar reads the block's detail
' rows: the first row gives the table and base filter, rows of type 1 become search criteria in
' grd_buscar, and rows of type 2 become tab links. Choosing a tab, or pressing a filter button,
' goes through s_seleccionTab. That method turns the criteria into a filter, runs a grouped count
' query for the tab's field and builds one row per group with a link, text and count. It then adds
' percentages and colours and binds a text grid, a link grid or a chart. The table name, base
' filter and filter flag are kept in ViewState, so tab clicks on postback can rebuild the query
' without reloading the block definition.
Imports website.samm_web
Imports website.samm_controles
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports controles
Imports samm_logica
Imports System.Globalization
Imports System.Linq
Imports capadatos.samm_datos
Imports System.IO

Namespace samm_componentes
Partial Class controles_home
    Inherits Componente
    ''' <summary>
    ''' Name of a temporary column used by s_modificarTextosUsuario to swap user ids for user names.
    ''' After the swap it holds the original numeric ids, and s_seleccionTab reads them from here to
    ''' build the creator/modifier link filters.
    ''' </summary>
    Const COL_IDUSUARIO As String = "columnaidusuario"

    ''' <summary>
    ''' Table or view that every count query of the block runs against, taken from the first detail
    ''' row. It may contain a dot; callers replace "." with "_" to build view column prefixes and
    ''' form paths.
    ''' </summary>
    Property a_str_tabla() As String
        Get
            Return ViewState("a_str_tabla")
        End Get
        Set(value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property

    ''' <summary>
    ''' Base filter of the block with the current user already substituted. An empty value makes
    ''' f_str_obtenerFiltro start from "1=1 ".
    ''' </summary>
    Property a_str_filtro() As String
        Get
            Return ViewState("a_str_filtro")
        End Get
        Set(value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True only by the filter buttons. When it is True and a tab yields exactly one group
    ''' holding one record, s_seleccionTab redirects straight to that record's form.
    ''' </summary>
    Property a_bol_aplicaFiltro() As Boolean
        Get
            Return ViewState("a_bol_aplicaFiltro")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_aplicaFiltro") = value
        End Set
    End Property


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Only the first load resets the flag, so a tab click after a filter click keeps the
        ' redirect behaviour until the page is requested fresh.
        If Not IsPostBack Then
            a_bol_aplicaFiltro = False
        End If
    End Sub


    ''' <summary>
    ''' The CommandArgument has the form "campo|id", as built by f_lnk_crearLink, and s_seleccionTab
    ''' splits it back into field and detail id.
    ''' </summary>
    Protected Sub tbp_Tab(sender As Object, e As EventArgs) Handles tbp.Tab
        s_seleccionTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Re-runs the tab that is currently active so the values typed in grd_buscar are applied to
    ''' it, with the single-record redirect now enabled.
    ''' </summary>
    Protected Sub bti_filtro_Click(sender As Object, e As ImageClickEventArgs) Handles bti_filtro.Click
        a_bol_aplicaFiltro = True
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub
    ''' <summary>
    ''' The base call runs first, then the controls are loaded from the detail rows of
    ''' a_int_idRegistro, and last the header image for the same id.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_cargarControles()
        s_cargarFoto(p_id)
    End Sub

    ''' <summary>
    ''' Lists the files in ~/plantillas/home/ and looks for one named "&lt;id&gt;.jpg". For id 12 it
    ''' uses "~/plantillas/home/12.jpg". When the listing is Nothing or no file matches, it falls
    ''' back to 0.jpg.
    ''' </summary>
    Public Sub s_cargarFoto(ByVal p_int_id As Integer)
        Dim dtt_Img As DataTable = web.f_dtt_archivosXcarpeta("~/plantillas/home/", Nothing)

        If Not dtt_Img Is Nothing Then
            For Each dtr_img As DataRow In dtt_Img.Rows
                If dtr_img.Item("archivo") = CStr(p_int_id) + ".jpg" Then
                    img_home.ImageUrl = "~/plantillas/home/" + CStr(p_int_id) + ".jpg"
                    ' Returning here skips the fallback assignment below.
                    Return
                End If
            Next
        End If
        img_home.ImageUrl = "~/plantillas/home/0.jpg"

    End Sub

    ''' <summary>
    ''' Loads the block definition for a_int_idRegistro, ordered by "orden". The first row sets
    ''' a_str_tabla and a_str_filtro. The rows are then split by tipoBloquehome into search criteria
    ''' (1) and tabs (2).
    ''' </summary>
    Public Sub s_cargarControles()
        'En esta funcion se carga la cantidad de cada link
        Dim dtt_campos As DataTable

        Dim dtv_campos As DataView

        ' The aliases tabla, filtro and codigo are the column names read below and in
        ' s_enlazarCriteriosBusqueda.
        dtt_campos = gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes("id_bloquehome=" + CStr(a_int_idRegistro), "orden", "id,gui_bloquehome_nombreControl as tabla,gui_bloquehome_filtro as filtro,detalleBloqueHome,detalleBloqueHome_codigo as codigo,tipoCampo,tipoBloqueHome", web.f_str_empresaActual("gui_detalleBloqueHome"))

        ' With no rows, a_str_tabla and a_str_filtro keep whatever ViewState already holds.
        If dtt_campos.Rows.Count > 0 Then
            a_str_tabla = dtt_campos.Rows(0).Item("tabla")
            a_str_filtro = dtt_campos.Rows(0).Item("filtro")
            ' Placeholder substitution: a stored filter "id_usuario=[USUARIOACTUAL]" becomes
            ' "id_usuario=7" for user 7.
            a_str_filtro = a_str_filtro.Replace("[USUARIOACTUAL]", web.f_int_usuarioActual)
        End If

        ' One DataView serves both splits. Each RowFilter change is followed by ToTable, which
        ' copies only the rows that match at that moment.
        dtv_campos = New DataView(dtt_campos, "", "", DataViewRowState.CurrentRows)
        'filtrardatos para criterios de busqueda
        dtv_campos.RowFilter = "tipoBloquehome=1"
        dtt_campos = dtv_campos.ToTable

        ' The search panel is hidden when the block defines no criteria.
        If dtt_campos.Rows.Count = 0 Then
            tbl_filtro.Visible = False
        End If
        ' The criteria grid is bound only on the first load; binding it again on postback would
        ' reset the values the user typed before pressing filter.
        If Not IsPostBack Then
            s_enlazarCriteriosBusqueda(dtt_campos)
        End If

        'enlistar las tabs
        dtv_campos.RowFilter = "tipoBloquehome=2"
        dtt_campos = dtv_campos.ToTable
        ' The tabs are created every time this method runs, not only on the first load.
        ' s_enlazarTabs ends by selecting and loading the first tab.
        s_enlazarTabs(dtt_campos)
    End Sub

    ''' <summary>
    ''' Turns each criterion row into a row with tipo, campo, label, atributo, tabla and codigo, and
    ''' binds it to grd_buscar. Afterwards it configures whichever input section (number, dropdown
    ''' or date) is visible in each grid row.
    ''' </summary>
    Public Sub s_enlazarCriteriosBusqueda(ByVal p_dtt_busqueda As DataTable)
        Dim dtt_busqueda As DataTable = New DataTable
        dtt_busqueda.Columns.Add("tipo", GetType(Integer))
        dtt_busqueda.Columns.Add("campo", GetType(String))
        dtt_busqueda.Columns.Add("label", GetType(String))
        dtt_busqueda.Columns.Add("atributo", GetType(String))
        dtt_busqueda.Columns.Add("tabla", GetType(String))
        dtt_busqueda.Columns.Add("codigo", GetType(String))


        'Organizar los datos en la grilla
        For Each dtr_data As DataRow In p_dtt_busqueda.Rows
            Dim dtr_busqueda As DataRow = dtt_busqueda.NewRow
            ' Attribute criteria get their input type from the attribute's own type and are marked
            ' with atributo "1". f_str_obtenerFiltro later checks that mark to search attribute
            ' values instead of table columns.
            If dtr_data.Item("tipoCampo") = enu_tipoCampo.Atributo Then
                dtr_busqueda("label") = dtr_data.Item("detalleBloqueHome")
                dtr_busqueda("campo") = dtr_data.Item("detalleBloqueHome")
                dtr_busqueda("tipo") = f_int_tipoAtributo(dtr_data.Item("detalleBloqueHome"))
                dtr_busqueda("atributo") = 1
                dtr_busqueda("tabla") = "equ_opcionAtributo"
                dtr_busqueda("codigo") = dtr_data.Item("codigo")

            Else
                ' Other criteria use the field name as campo and their tipoCampo as the input
                ' type, with the label looked up as a resource of the block's table.
                dtr_busqueda("label") = web.f_str_textoRecurso(dtr_data.Item("detalleBloqueHome"), a_str_tabla, True)
                dtr_busqueda("campo") = dtr_data.Item("detalleBloqueHome")
                dtr_busqueda("tipo") = dtr_data.Item("tipoCampo")
                dtr_busqueda("codigo") = dtr_data.Item("codigo")

                ''''coleccion de equipos
                If dtr_data.Item("detalleBloqueHome").ToString.Contains("id_") Then

                    ' Extracts the referenced entity name from a foreign-key field. "id_area"
                    ' gives "area". For a three-part name such as "id_usuario_creo", the middle
                    ' part "usuario" is used instead.
                    Dim str_detalleBloquehome As String = Split(dtr_data.Item("detalleBloqueHome"), "id_", -1, CompareMethod.Text)(1)
                    If dtr_data.Item("detalleBloqueHome").ToString.Split("_").Length = 3 Then
                        str_detalleBloquehome = Split(dtr_data.Item("detalleBloqueHome"), "_", -1, CompareMethod.Text)(1)
                    End If

                    ' The entity name is mapped to its table, which becomes the dropdown's source
                    ' table and the resource group for a fallback label.
                    Dim str_tabla As String = Aplicacion.f_str_nombreTabla(str_detalleBloquehome)

                    dtr_busqueda("tabla") = str_tabla

                    ' A second label lookup is tried under the referenced table when the first one
                    ' left the label empty.
                    If dtr_busqueda("label").GetType = GetType(DBNull) Then
                        dtr_busqueda("label") = web.f_str_textoRecurso(str_detalleBloquehome, str_tabla, True)
                    End If


                Else

                    ''''''''EN EL CASO QUE SEA UNA COLECCION QUE NO SEA DE PROCESOS'''''''''''''

                    If dtr_busqueda("label").GetType = GetType(DBNull) Then
                        ' Fields without "id_" try the label under the table named after the field
                        ' itself, and their dropdown source is set to doc_tipoDocumento.
                        Dim str_idTablaColeccion As String = dtr_data.Item("detalleBloqueHome")
                        Dim str_nomTablaColeccion As String = Aplicacion.f_str_nombreTabla(str_idTablaColeccion)
                        dtr_busqueda("label") = web.f_str_textoRecurso(str_idTablaColeccion, str_nomTablaColeccion, True)
                    End If
                    dtr_busqueda("tabla") = "doc_tipoDocumento"
                End If
            End If
            dtt_busqueda.Rows.Add(dtr_busqueda)
        Next

        ' The grid must be bound before the loop below, because the loop reads the controls that
        ' the binding creates in each row.
        grd_buscar.DataSource = dtt_busqueda
        grd_buscar.DataBind()

        For Each grr_buscar As GridViewRow In grd_buscar.Rows
            Dim tr_numero As HtmlTableRow = grr_buscar.FindControl("tr_numero")
            Dim tr_drop As HtmlTableRow = grr_buscar.FindControl("tr_drop")
            Dim tr_fecha As HtmlTableRow = grr_buscar.FindControl("tr_fecha")
            Dim lbl_campo As Label = grr_buscar.FindControl("lbl_campo")
            Dim lbl_atributo As Label = grr_buscar.FindControl("lbl_atributo")

            If tr_numero.Visible Then
                Dim txt_numero As TextBox = grr_buscar.FindControl("txt_numero")
                ' Restricts the number box on the client to numeric keys, passing the current
                ' culture's decimal separator so that typed decimals match server-side parsing.
                txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
            End If
            If tr_drop.Visible Then
                Dim lbl_codigo As Label = grr_buscar.FindControl("lbl_codigo")
                Dim bus_buscar As busquedaAvanzada = grr_buscar.FindControl("bus_buscar")
                ' Attribute dropdowns list the options of that attribute. Other dropdowns list
                ' rows of the referenced table filtered by the criterion's codigo. Either way
                ' s_enlazar then loads the items.
                If lbl_atributo.Text = "1" Then
                    s_opcionesAtributo(lbl_campo.Text, bus_buscar)
                Else
                    s_infoDrop(lbl_campo.Text, lbl_codigo.Text, bus_buscar)
                End If
                bus_buscar.s_enlazar()
            End If
            If tr_fecha.Visible Then
                Dim fec_buscar As fechaAvanzada = grr_buscar.FindControl("fec_buscar")
                If lbl_atributo.Text = "1" Then
                    ' Both the "from" and "to" date controls get the same prefix: "ff" for
                    ' attributes, otherwise the last two characters of the field name
                    ' ("fechaCompromiso_fh" gives "fh").
                    fec_buscar.a_str_prefijo = "ff"
                Else
                    fec_buscar.a_str_prefijo = Right(lbl_campo.Text, 2)
                End If
                fec_buscar = grr_buscar.FindControl("fec_buscar1")
                If lbl_atributo.Text = "1" Then
                    fec_buscar.a_str_prefijo = "ff"
                Else
                    fec_buscar.a_str_prefijo = Right(lbl_campo.Text, 2)
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Maps an attribute's type to the input type used in the search grid. Fecha stays a date;
    ''' combo and radiobutton become a dropdown; any other type id is returned unchanged and read as
    ''' an enu_tipoCampo value. An attribute name that is not found gives a text box.
    ''' </summary>
    Public Function f_int_tipoAtributo(ByVal p_str_atributo As String) As Integer
        Dim dtt_atributo As DataTable = cat_atributo.f_dttcat_atributos("atributo='" + p_str_atributo + "'", "1", "id_tipoAtributo", web.f_str_empresaActual("cat_atributo"))
        If dtt_atributo.Rows.Count > 0 Then
            Dim id_atributo As Integer = dtt_atributo.Rows(0).Item("id_tipoAtributo")
            If id_atributo = enu_tipoAtributo.Fecha Then
                Return enu_tipoCampo.Fecha
            ElseIf id_atributo = enu_tipoAtributo.combo Or id_atributo = enu_tipoAtributo.radiobutton Then
                Return enu_tipoCampo.DropDownList
            Else
                Return id_atributo
            End If
        Else
            Return enu_tipoCampo.TextBox
        End If
    End Function
    ''' <summary>
    ''' Points the dropdown at the options of the named attribute in equ_opcionAtributo, showing the
    ''' opcionAtributo column.
    ''' </summary>
    Public Sub s_opcionesAtributo(ByVal p_str_atributo As String, ByRef p_bus As busquedaAvanzada)
        p_bus.a_str_tabla = "equ_opcionAtributo"
        p_bus.a_str_filtros = "cat_atributo_atributo='" + p_str_atributo + "'"
        p_bus.a_str_campo = "opcionAtributo"
    End Sub
    ''' <summary>
    ''' Uses the same "id_" name extraction as s_enlazarCriteriosBusqueda to pick the dropdown's
    ''' table and display column. The criterion's codigo is passed through as the dropdown filter.
    ''' </summary>
    Public Sub s_infoDrop(ByVal p_str_campo As String, ByVal p_str_filtro As String, ByRef p_bus As busquedaAvanzada)
        Dim str_tabla As String
        Dim dtt_link As New DataTable
        Dim str_detalleBloquehome As String = Split(p_str_campo, "id_", -1, CompareMethod.Text)(1)
        If p_str_campo.Split("_").Length = 3 Then
            str_detalleBloquehome = Split(p_str_campo, "_", -1, CompareMethod.Text)(1)
        End If

        str_tabla = Aplicacion.f_str_nombreTabla(str_detalleBloquehome)

        p_bus.a_str_tabla = str_tabla
        p_bus.a_str_campo = str_detalleBloquehome
        p_bus.a_str_filtros = p_str_filtro
    End Sub

    ''' <summary>
    ''' Builds the WHERE text for the tab queries from the search grid. Direct column conditions go
    ''' into str_filtro, and attribute conditions become "id in (...)" lists in str_filtro1. Both
    ''' start from the base filter, or "1=1 " when it is empty. Example with no base filter, text
    ''' "abc" on "nombre", and an attribute match on ids 4 and 9: "1=1 and [nombre] like '%abc%' and
    ''' 1=1 and id in (4,9) ".
    ''' </summary>
    Private Function f_str_obtenerFiltro(ByVal p_grd As GridView, Optional ByVal id As Integer = 0) As String
        Dim str_filtro As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro + " ")
        Dim str_filtro1 As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro + " ")

        For Each grr_grilla As GridViewRow In p_grd.Rows
            Dim lbl_campo As Label = grr_grilla.FindControl("lbl_campo")
            Dim tr_texto As HtmlTableRow = grr_grilla.FindControl("tr_texto")
            Dim lbl_atributo As Label = grr_grilla.FindControl("lbl_atributo")
            If tr_texto.Visible Then
                Dim txt_buscar As TextBox = grr_grilla.FindControl("txt_buscar")
                If txt_buscar.Text <> "" Then
                    If lbl_atributo.Text = "1" Then
                        ' An attribute search that matches nothing adds "id in (-1)". That makes
                        ' the criterion exclude every row instead of being ignored.
                        Dim str_ids As String = f_str_idsDocumentoXAtributo(txt_buscar.Text, enu_tipoAtributo.Texto)
                        If str_ids <> "" Then
                            str_filtro1 = str_filtro1 + "and id in (" + str_ids + ") "
                        Else
                            str_filtro1 = str_filtro1 + "and id in (-1) "
                        End If
                    Else
                        ' Single quotes in the typed text are doubled before the text is placed
                        ' inside the LIKE literal.
                        str_filtro = str_filtro + "and [" + lbl_campo.Text + "] like '%" + txt_buscar.Text.Replace("'", "''") + "%'"
                    End If
                End If
            End If
            If grr_grilla.FindControl("tr_numero").Visible Then
                'este campo es para equipos y para documentos
                Dim txt_numero As TextBox = grr_grilla.FindControl("txt_numero")
                ' For non-attribute fields a number is applied as an equality only when IsNumeric
                ' accepts it; other text is ignored.
                If txt_numero.Text <> "" Then
                    If lbl_atributo.Text = "1" Then
                        Dim str_ids As String = f_str_idsDocumentoXAtributo(txt_numero.Text, enu_tipoAtributo.Entero)
                        If str_ids <> "" Then
                            str_filtro1 = str_filtro1 + "and id in (" + str_ids + ") "
                        Else
                            str_filtro1 = str_filtro1 + "and id in (-1) "
                        End If
                    ElseIf IsNumeric(txt_numero.Text) Then
                        'la busqueda avanzada de la cantidad
                        str_filtro = str_filtro + "and [" + lbl_campo.Text + "] =" + txt_numero.Text
                    End If
                End If

            End If
            If grr_grilla.FindControl("tr_drop").Visible Then
                Dim bus_buscar As busquedaAvanzada = grr_grilla.FindControl("bus_buscar")
                ' A ValorSeleccionado of 0 or less means no choice was made, and the criterion is
                ' skipped.
                If bus_buscar.ValorSeleccionado > 0 Then
                    If lbl_atributo.Text = "1" Then
                        Dim str_ids As String = f_str_idsDocumentoXAtributo(bus_buscar.ValorSeleccionado, enu_tipoAtributo.Drop)
                        If str_ids <> "" Then
                            str_filtro1 = str_filtro1 + "and id in (" + str_ids + ") "
                        Else
                            str_filtro1 = str_filtro1 + "and id in (-1) "
                        End If

                    Else
                        Dim dr_detalleBloquehome As New gui_detalleBloqueHome(id, -1)
                        Dim dr_bloquehome As New gui_bloqueHome(dr_detalleBloquehome.a_int_id_bloqueHome, -1)
                        Dim b As Boolean = dr_bloquehome.a_str_nombreControl.Contains("equ_")
                        ' Sucursal, familia and zona are hierarchies keyed by a code prefix. The
                        ' selected node's code is used as a LIKE prefix, so choosing a node with
                        ' code "01" also matches "0101" and "0102". The column must then be in the
                        ' id list of all of them.
                        If lbl_campo.Text = "id_sucursal" Then
                            Dim cod_sucursal As String = New ter_sucursal(bus_buscar.ValorSeleccionado, web.f_int_usuarioActual).a_str_codigorecursiva
                            Dim dtt_link_sucursal As DataTable = ter_sucursal.f_dttter_sucursales(" codigoRecursiva  like '" + cod_sucursal + "%' ", "", "", "01")
                            str_filtro = str_filtro + "and " + Aplicacion.f_str_nombreColumnaVista(lbl_campo.Text, a_str_tabla) + " in (" + Miscelanea.f_str_campoToComas(dtt_link_sucursal, "id", ",") + ") "
                        ElseIf lbl_campo.Text = "id_familia" Then
                            Dim cod_busqueda As String = New gen_familia(bus_buscar.ValorSeleccionado, web.f_int_usuarioActual).a_str_familia_codigo
                            Dim dtt_link_busqueda As DataTable = gen_familia.f_dttgen_familias(" familia_codigo like '" + cod_busqueda + "%'", "", "", "01")
                            str_filtro = str_filtro + "and " + Aplicacion.f_str_nombreColumnaVista(lbl_campo.Text, a_str_tabla) + " in (" + Miscelanea.f_str_campoToComas(dtt_link_busqueda, "id", ",") + ") "
                        ElseIf lbl_campo.Text = "id_zona" Then
                            Dim cod_busqueda As String = New gen_zona(bus_buscar.ValorSeleccionado, web.f_int_usuarioActual).a_str_zona_codigo
                            Dim dtt_link_busqueda As DataTable = gen_zona.f_dttgen_zonas(" zona_codigo like '" + cod_busqueda + "%'", "", "", "01")
                            str_filtro = str_filtro + "and " + Aplicacion.f_str_nombreColumnaVista(lbl_campo.Text, a_str_tabla) + " in (" + Miscelanea.f_str_campoToComas(dtt_link_busqueda, "id", ",") + ") "
                        Else
                            ' Other dropdown fields compare the view column for that field with
                            ' the selected id.
                            str_filtro = str_filtro + "and [" + Aplicacion.f_str_nombreColumnaVista(lbl_campo.Text, a_str_tabla) + "] =" + CStr(bus_buscar.ValorSeleccionado)
                        End If
                    End If
                End If
            End If
            If grr_grilla.FindControl("tr_fecha").Visible Then
                Dim fec_buscar As fechaAvanzada = grr_grilla.FindControl("fec_buscar")
                Dim fec_buscar1 As fechaAvanzada = grr_grilla.FindControl("fec_buscar1")
                ' A FechaSeleccionada equal to Nothing means no date was chosen. An attribute date
                ' passes only the "from" date, with the default " > " sign. A column date uses
                ' between: from..to when both dates are set, from..now when only "from" is set,
                ' and 1/1/1900..to when only "to" is set.
                If fec_buscar.FechaSeleccionada <> Nothing Then
                    'Para ver si en la busqueda encontro la columna
                    'la columna de atributo
                    If lbl_atributo.Text = "1" Then
                        Dim str_ids As String = f_str_idsDocumentoXAtributo(Quavavan.f_str_fechaBD(fec_buscar.FechaSeleccionada), enu_tipoAtributo.Fecha)

                        If str_ids <> "" Then
                            str_filtro1 = str_filtro1 + "and id in (" + str_ids + ") "
                        Else
                            str_filtro1 = str_filtro1 + "and id in (-1) "
                        End If
                    ElseIf fec_buscar1.FechaSeleccionada <> Nothing Then
                        str_filtro = str_filtro + " and [" + lbl_campo.Text + "] between " + Quavavan.f_str_fechaBD_hora(fec_buscar.FechaSeleccionada) + " and " + Quavavan.f_str_fechaBD_hora(fec_buscar1.FechaSeleccionada)
                    Else
                        str_filtro = str_filtro + "and [" + lbl_campo.Text + "] between " + Quavavan.f_str_fechaBD_hora(fec_buscar.FechaSeleccionada) + " and " + Quavavan.f_str_fechaBD_hora(Now)
                    End If
                Else
                    ' Only the "to" date is set here, so the lower bound is fixed at 1/1/1900 to
                    ' keep a between clause.
                    fec_buscar1 = grr_grilla.FindControl("fec_buscar1")
                    If fec_buscar1.FechaSeleccionada <> Nothing Then
                        str_filtro = str_filtro + "and [" + lbl_campo.Text + "] between " + Quavavan.f_str_fechaBD_hora(#1/1/1900#) + " and " + Quavavan.f_str_fechaBD_hora(fec_buscar1.FechaSeleccionada)
                    End If
                End If
            End If
            If grr_grilla.FindControl("tr_bit").Visible Then
                Dim rbl_buscar As RadioButtonList = grr_grilla.FindControl("rbl_buscar")
                Dim int_valorBit As Integer
                ' The radio value is parsed with the invariant culture. On "id_" fields, 1 becomes
                ' ">=1" (any reference set) and 0 becomes "=0". On other fields the parsed value
                ' is compared for equality.
                If rbl_buscar.SelectedValue <> "" AndAlso Integer.TryParse(rbl_buscar.SelectedValue, NumberStyles.Integer, CultureInfo.InvariantCulture, int_valorBit) Then
                    Dim str_valorBit As String = int_valorBit.ToString(CultureInfo.InvariantCulture)
                    If lbl_campo.Text.Contains("id_") Then
                        If CBool(int_valorBit) Then
                            str_filtro = str_filtro + "and [" + lbl_campo.Text + "] >=" + str_valorBit
                        Else
                            str_filtro = str_filtro + "and [" + lbl_campo.Text + "] =" + str_valorBit
                        End If
                    Else
                        str_filtro = str_filtro + "and [" + lbl_campo.Text + "] =" + str_valorBit
                    End If
                End If
            End If

        Next
        ' When no attribute condition was added, both accumulators are still identical and only
        ' one copy of the base filter is returned.
        If str_filtro = str_filtro1 Then
            Return str_filtro
        Else
            Return str_filtro + " and " + str_filtro1
        End If
    End Function

    ''' <summary>
    ''' Returns a comma list of id_documento values whose attribute matches the given value. Texto
    ''' uses a LIKE '%...%' match and Entero an exact text match. Fecha compares with
    ''' p_str_signoFecha. Combo, radiobutton and checkbox match the option id. Any other type leaves
    ''' the table as Nothing before the list is built.
    ''' </summary>
    Public Function f_str_idsDocumentoXAtributo(ByVal p_str_filtro As String, ByVal p_tipoAtributo As enu_tipoAtributo, Optional ByVal p_str_signoFecha As String = " > ") As String
        Dim dtt_documento As DataTable = Nothing
        If p_tipoAtributo = enu_tipoAtributo.Texto Then
            dtt_documento = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo like '%" + Replace(p_str_filtro, "'", "''") + "%'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = enu_tipoAtributo.Entero Then
            dtt_documento = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo ='" + Replace(p_str_filtro, "'", "''") + "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = enu_tipoAtributo.Fecha Then
            dtt_documento = doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo " + p_str_signoFecha + "'" + p_str_filtro + "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))

        ElseIf p_tipoAtributo = enu_tipoAtributo.combo Or p_tipoAtributo = enu_tipoAtributo.radiobutton Or p_tipoAtributo = enu_tipoAtributo.checkbox Then
            dtt_documento = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_opcionAtributo=" + p_str_filtro, "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        End If
        Return Miscelanea.f_str_campoToComas(dtt_documento, "id", ",")
    End Function
    ''' <summary>
    ''' Creates one tab link per tab row, then marks the first row active and loads it right away.
    ''' When the block has no tabs, nothing is selected or loaded.
    ''' </summary>
    Public Sub s_enlazarTabs(ByVal p_dtt_busqueda As DataTable)
        tbp.ColorFondo = "White"

        'creacion de las tabs en la funcion
        For Each dtr_fila As DataRow In p_dtt_busqueda.Rows
            tbp.s_crearControlTab(f_lnk_crearLink(dtr_fila.Item("detalleBloqueHome"), dtr_fila.Item("id")))
        Next


        ''''''''''''''''''''''sacar el codigo de la primera fila
        If p_dtt_busqueda.Rows.Count > 0 Then
            ' The active-tab value uses the same "campo|id" form as the link's CommandArgument, so
            ' bti_filtro_Click can re-run it.
            tbp.a_str_tabActivo = p_dtt_busqueda.Rows(0).Item("detalleBloqueHome") & "|" & p_dtt_busqueda.Rows(0).Item("id")
            s_seleccionTab(p_dtt_busqueda.Rows(0).Item("detalleBloqueHome") & "|" & p_dtt_busqueda.Rows(0).Item("id"))
        End If

    End Sub

    ''' <summary>
    ''' Builds a tab link whose CommandName "Tab" and CommandArgument "campo|id" drive tbp_Tab.
    ''' CausesValidation is off so page validators do not block tab switching.
    ''' </summary>
    Public Function f_lnk_crearLink(ByVal p_str_campo As String, ByVal p_int_id As Integer) As LinkButton
        Dim lnk_campo As New LinkButton
        lnk_campo.CausesValidation = False
        lnk_campo.ID = "lnk_" + p_str_campo + "|" + CStr(p_int_id)
        lnk_campo.CommandArgument = p_str_campo + "|" + CStr(p_int_id)
        lnk_campo.CssClass = "lnk_tab"
        lnk_campo.CommandName = "Tab"
        ' Text fallback chain: resource under a_str_tabla, then under the part before the dot (for
        ' "a.b", "a"), then the raw field name.
        lnk_campo.Text = web.f_str_textoRecurso(p_str_campo, a_str_tabla, True)
        If lnk_campo.Text = "" And a_str_tabla.Contains(".") Then
            lnk_campo.Text = web.f_str_textoRecurso(p_str_campo, a_str_tabla.Split(".")(0), True)
        End If
        If lnk_campo.Text = "" Then
            lnk_campo.Text = p_str_campo
        End If
        Return lnk_campo
    End Function

    ''' <summary>
    ''' Replaces user ids in the first column with user names. All names are fetched in one query
    ''' for the ids in that column, and each row gets its name in a temporary column. Three renames
    ''' then swap the two columns, because two columns cannot share a name at the same moment.
    ''' Afterwards the original column shows names and COL_IDUSUARIO holds the ids.
    ''' </summary>
    Private Sub s_modificarTextosUsuario(ByRef p_dtt_tabla As DataTable)
        Dim columnaNombre As String = p_dtt_tabla.Columns(0).ColumnName
        Dim dtt_usuario As DataTable = seg_usuario.f_dttseg_usuarios("id in(" + Miscelanea.f_str_campoToComas(p_dtt_tabla, columnaNombre, ",") + ")", "", "id,usuario", web.f_str_empresaActual("seg_usuario"))
        Dim dtv_usuario As New DataView(dtt_usuario)
        p_dtt_tabla.Columns.Add(COL_IDUSUARIO, GetType(String))
        For Each fila As DataRow In p_dtt_tabla.Rows
            dtv_usuario.RowFilter = "id=" & fila(columnaNombre)
            ' Rows whose id has no user keep DBNull in the name column.
            If dtv_usuario.Count > 0 Then
                fila(COL_IDUSUARIO) = dtv_usuario(0).Item("usuario")

            End If
        Next

        ' Rename order: ids become "temp", names take the original name, and "temp" takes
        ' COL_IDUSUARIO.
        p_dtt_tabla.Columns(columnaNombre).ColumnName = "temp"
        p_dtt_tabla.AcceptChanges()
        p_dtt_tabla.Columns(COL_IDUSUARIO).ColumnName = columnaNombre
        p_dtt_tabla.AcceptChanges()
        p_dtt_tabla.Columns("temp").ColumnName = COL_IDUSUARIO
        p_dtt_tabla.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Loads one tab. It parses "campo|id" ("id_area|15" gives field "id_area" and detail 15) and
    ''' builds the filter from the search grid. It then runs a grouped count for the field's type
    ''' and makes one output row per group with text, count, link and hidden data. The result goes
    ''' through f_dtt_asignarPorcentajes and is bound as text, grid or chart according to the user's
    ''' presentation preference.
    ''' </summary>
    Public Sub s_seleccionTab(ByVal p_str_campo As String)
        Dim int_id As Integer = p_str_campo.Split("|")(1)
        Dim str_campo As String = p_str_campo.Split("|")(0)
        Dim str_filtro As String = f_str_obtenerFiltro(grd_buscar, int_id)

        Dim dtt_link As DataTable = Nothing
        Dim dr_detalleBloqueHome As New gui_detalleBloqueHome(int_id, -1)
        Dim bol_tieneUsuario As Boolean = False
        Dim dtc_cantidad As New DataColumn
        Dim bol_coleccionSinStr As Boolean = False
        Dim dr_bloquehome As New gui_bloqueHome(dr_detalleBloqueHome.a_int_id_bloqueHome, -1)
        Dim b As Boolean = dr_bloquehome.a_str_nombreControl.Contains("equ_")
        ' Preference "" or "1" gives the text grid. Other values give the link grid or the chart.
        Dim str_tipoPer As String = web.f_str_leerPreferencia(enu_preferencias.pre_tipoPresentacionDashBoardColeccion.ToString)
        Dim strCampoAgrupado As String = String.Empty
        Dim dv_Row2 As DataView = Nothing


        ' Integer column "cantidad" with default 1, appended by f_dtt_datosAtributos to
        ' date-attribute rows.
        dtc_cantidad.ColumnName = "cantidad"
        dtc_cantidad.DefaultValue = 1
        dtc_cantidad.DataType = GetType(Integer)
        ' For a dotted table whose column list lacks the field, the field is assumed to come
        ' through the joined view, so its name is prefixed: table "a.b" and field "f" give
        ' "a_b_f".
        If a_str_tabla.Contains(".") Then
            If Aplicacion.f_dtt_columnas(a_str_tabla).Select("columna='" + str_campo + "'").Length = 0 Then
                str_campo = a_str_tabla.Replace(".", "_") & "_" + str_campo
                bol_coleccionSinStr = True
            End If

        End If
        ' strCampoAgrupado is the grouping expression passed to the client in the "agrupado"
        ' column. The branches below overwrite it when they regroup.
        strCampoAgrupado = str_campo
        Select Case dr_detalleBloqueHome.a_int_tipoCampo
            Case enu_tipoCampo.Atributo
                dtt_link = f_dtt_datosAtributos(dr_detalleBloqueHome, b, dtc_cantidad, str_filtro, dr_bloquehome.a_str_nombreControl)
            Case enu_tipoCampo.DropDownList
                ' Dropdown fields are counted by the display column of the referenced table, not
                ' by the id. "id_area" becomes "<table of area>_area". A three-part "id_x_y"
                ' becomes "<table of x>_y_x". With a dotted source table, the same name also gets
                ' the "a_b_" prefix.
                str_campo = p_str_campo.Split("|")(0)
                If bol_coleccionSinStr Then
                    If str_campo.Split("_").Length = 3 Then
                        str_campo = a_str_tabla.Replace(".", "_") & "_" & Aplicacion.f_str_nombreTabla(str_campo.Split("_")(1)) & "_" & str_campo.Split("_")(2) & "_" & str_campo.Split("_")(1)
                    Else
                        str_campo = a_str_tabla.Replace(".", "_") & "_" & Aplicacion.f_str_nombreTabla(str_campo.Substring(3)) & "_" & str_campo.Substring(3)
                    End If
                    strCampoAgrupado = str_campo
                Else
                    ' Creator and modifier fields are grouped by the id itself; names replace the
                    ' ids after the query.
                    If str_campo = "id_usuario_creo" Or str_campo = "id_usuario_modifico" Then
                        bol_tieneUsuario = True

                    ElseIf str_campo.Split("_").Length = 3 Then
                        'pareja_femenina_id_pareja
                        str_campo = Aplicacion.f_str_nombreTabla(str_campo.Split("_")(1)) & "_" & str_campo.Split("_")(2) & "_" & str_campo.Split("_")(1)
                        strCampoAgrupado = str_campo
                    Else
                        'para el caso de las areas

                        str_campo = Aplicacion.f_str_nombreTabla(str_campo.Substring(3)) & "_" & str_campo.Substring(3)
                        strCampoAgrupado = str_campo
                    End If
                End If

                ' The filter is closed with ")" and the GROUP BY is left open with "(", so the
                ' text balances only if the data call wraps its filter argument in parentheses.
                ' Priority tabs also group by the code column and the priority id; those pick the
                ' colour image and the order later. State tabs also group by the state's order
                ' column, which is aliased "orden".
                If p_str_campo.Contains("prioridad") Then
                    strCampoAgrupado = "[" & str_campo & "],[" & str_campo & "_codigo],[" & a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento]"
                    dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by ([" + str_campo + "]),([" + str_campo + "_codigo]),([" + a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento]", "distinct [" + str_campo + "]," & str_campo & "_codigo," & a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento,count([" + str_campo + "]) as cantidad ", web.f_str_empresaActual(a_str_tabla))
                ElseIf p_str_campo.Contains("id_estadoTipoDocumento") Then
                    strCampoAgrupado = "[" & str_campo & "],[" & a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden]"
                    dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by ([" + str_campo + "]),([" + a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden]", "distinct [" + str_campo + "],count([" + str_campo + "]) as cantidad, " + a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden as orden", web.f_str_empresaActual(a_str_tabla))
                Else
                    strCampoAgrupado = "[" & str_campo & "]"
                    dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by ([" + str_campo + "]", "distinct [" + str_campo + "],count([" + str_campo + "]) as cantidad", web.f_str_empresaActual(a_str_tabla))

                End If
                ' The grouped rows carry user ids, which are swapped for names before the links
                ' are built.
                If bol_tieneUsuario Then

                    s_modificarTextosUsuario(dtt_link)

                End If

            ' Date tabs depend on the detail's strategy. Strategy 0 groups by the exact value and
            ' shows it as dd/MM/yyyy. Strategy 4 groups by year and month. Strategy 3 groups by
            ' year and ISO week, with the week's first and last day taken from
            ' dbo.f_dat_fechasemana. Empty "textoP" and field columns are selected so that the
            ' later code, which reads them by name, finds them.
            Case enu_tipoCampo.Fecha
                'SI LA ESTRATEGIA ES NORMAL
                If dr_detalleBloqueHome.a_int_estrategiaFecha = 0 Then
                    dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by ([" + str_campo + "]", "distinct [" + str_campo + "] as fechaCompromiso_fh,count([" + str_campo + "]) as cantidad,'' as textoP,'true' as creaLink", web.f_str_empresaActual(a_str_tabla))
                    For Each dtr_step As DataRow In dtt_link.Rows
                        dtr_step("textop") = CDate(dtr_step("fechaCompromiso_fh")).ToString("dd/MM/yyyy")
                    Next
                Else
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 4 Then

                        ' When the detail has a codigo, it is added as an extra condition in front
                        ' of the search filter.
                        dtt_link = Aplicacion.f_dtt_datosXtabla(a_str_tabla, IIf(dr_detalleBloqueHome.a_str_detalleBloqueHome_codigo <> "", dr_detalleBloqueHome.a_str_detalleBloqueHome_codigo + " and ", "") & str_filtro & " ) group by (DATEPART(YYYY ," & str_campo & ")),(DATEPART(mm," & str_campo & ")  ", " COUNT(*) as cantidad, DATEPART(YYYY ," + str_campo + ")  as ano,   DATEPART(mm," + str_campo + ") as mes ,0 as id,'true' as creaLink, '' as textoP , '' as ss, '' as " + str_campo, web.f_str_empresaActual(a_str_tabla))
                        For Each dtr_step As DataRow In dtt_link.Rows
                            ' Month text: the month number cast to enu_Fechames, then "/" and the
                            ' year.
                            dtr_step("textop") = CType(dtr_step("mes"), samm_logica.enu_Fechames).ToString + "/" & dtr_step("ano")
                        Next
                    End If
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 3 Then

                        dtt_link = Aplicacion.f_dtt_datosXtabla(a_str_tabla, IIf(dr_detalleBloqueHome.a_str_detalleBloqueHome_codigo <> "", dr_detalleBloqueHome.a_str_detalleBloqueHome_codigo + " and ", "") & str_filtro & " ) group by (DATEPART(YYYY , " & str_campo & ")),(DATEPART(ISO_WEEK," & str_campo & ")", " COUNT(*) as cantidad, DATEPART(YYYY , min( " + str_campo + ")) as ano, DATEPART(ISO_WEEK , min(" + str_campo + ")) as ss ,DATEPART(mm , min(" + str_campo + ")) as mes,  dbo.f_dat_fechasemana (CONVERT (smalldatetime , min (" + str_campo + ")),(DATEPART(ISO_WEEK , min(" + str_campo + "))),'1') as fechaInicio,  dbo.f_dat_fechasemana (CONVERT (smalldatetime , min(" + str_campo + ")),(DATEPART(ISO_WEEK , min(" + str_campo + "))),'0') as fechaFin ,0 as id,'true' as creaLink, '' as textoP , '' as " + str_campo, web.f_str_empresaActual(a_str_tabla))
                        For Each dtr_step As DataRow In dtt_link.Rows
                            ' Week text: year, "/sem " and the ISO week number, for example
                            ' "2020/sem 14 - ".
                            dtr_step("textop") = dtr_step("ano") & "/" & "sem " & dtr_step("ss") & " - "
                        Next
                    End If
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 4 Then
                        ' The sort view is built for strategies 4 and 3, ordering the rows
                        ' chronologically by year and then month or week.
                        dv_Row2 = New DataView(dtt_link, "", " ano asc, mes asc  ", DataViewRowState.CurrentRows)
                    End If
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 3 Then
                        dv_Row2 = New DataView(dtt_link, "", " ano asc, ss asc  ", DataViewRowState.CurrentRows)
                    End If

                    dtt_link = dv_Row2.ToTable
                End If

            ' Number, decimal and text fields are grouped by the raw column with a count per
            ' value.
            Case enu_tipoCampo.Entero
                dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by (" + str_campo, str_campo + ",count(" & str_campo & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
            Case enu_tipoCampo.Decimal2
                dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by (" + str_campo, str_campo + ",count(" & str_campo & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
            Case enu_tipoCampo.TextBox
                dtt_link = Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, str_filtro + ") group by (" + str_campo, str_campo + ",count(" & str_campo & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
            Case Else
                ' Unsupported field types produce an empty table and therefore no rows.
                dtt_link = New DataTable
        End Select
        ' Shape of the rows bound to grd_link, grd_texto or the chart. f_dtt_asignarPorcentajes
        ' later adds the percentage and colour columns.
        Dim dtt_tabla As New DataTable
        dtt_tabla.Columns.Add("link")
        dtt_tabla.Columns.Add("texto")
        dtt_tabla.Columns.Add("textoP")
        dtt_tabla.Columns.Add("ano")
        dtt_tabla.Columns.Add("mes")
        dtt_tabla.Columns.Add("ss")
        dtt_tabla.Columns.Add("dia")
        dtt_tabla.Columns.Add("fechaInicio")
        dtt_tabla.Columns.Add("fechaFin")
        dtt_tabla.Columns.Add("fechaCompromiso_fh")
        dtt_tabla.Columns.Add("fechaCompromisoFin_fh")
        dtt_tabla.Columns.Add("cantidad", GetType(Integer))
        dtt_tabla.Columns.Add("img_prioridad")
        dtt_tabla.Columns.Add("orden", GetType(Integer))
        dtt_tabla.Columns.Add("img_visible", GetType(Boolean))
        dtt_tabla.Columns.Add("tabla")
        dtt_tabla.Columns.Add("filtro")
        dtt_tabla.Columns.Add("agrupado")
        dtt_tabla.Columns.Add("filtroGrupo")
        dtt_tabla.Columns.Add("btnhome")
        dtt_tabla.Columns.Add("tdetalleRegistro")
        dtt_tabla.Columns.Add("thomeAutomatico")
        '''''''''''''''''''''''''''''''''''''''''seleccionar la tabla que ya esta cargada

        Dim str_filtrodetalle As String = String.Empty
        ' Distinct values of the grouped field, comma-joined, copied into every row's
        ' tdetalleRegistro.
        Dim str_ids As String = Miscelanea.f_str_campoToComas(dtt_link.DefaultView.ToTable(True, str_campo), str_campo, ",")

        Dim str_filtroHome As String = ""

        If Not dtt_link Is Nothing Then
            ''''''''''''''''''''''''''''''''crear filtro con todos los parametros anc
            For Each dtr_fila As DataRow In dtt_link.Rows
                ' str_filtroHome is rebuilt from str_filtro for each row, so conditions from one
                ' group do not carry into the next. The leading "1=1 " and then a leading "and"
                ' are removed. For example "1=1 and [nombre] like '%x%'" becomes "[nombre] like
                ' '%x%' and " before the group condition is appended.
                If str_filtro.StartsWith("1=1 ") Then
                    str_filtroHome = str_filtro.Substring(4)
                Else
                    str_filtroHome = str_filtro
                End If
                If str_filtroHome <> "" Then


                    If str_filtroHome.Trim.StartsWith("and") Then
                        str_filtroHome = str_filtroHome.Substring(4)
                    End If

                    str_filtroHome = str_filtroHome + " and "
                End If

                Select Case dr_detalleBloqueHome.a_int_tipoCampo
                    Case enu_tipoCampo.DropDownList
                        ' Creator and modifier groups filter by the numeric id from COL_IDUSUARIO.
                        ' Other dropdown groups match the quoted display value.
                        If bol_tieneUsuario Then
                            str_filtroHome = str_filtroHome & ("[" + str_campo + "]=" & dtr_fila(COL_IDUSUARIO) & "")
                        Else
                            str_filtroHome = str_filtroHome & ("[" + str_campo + "]='" & dtr_fila(str_campo) & "'")
                        End If

                    Case enu_tipoCampo.Fecha
                        ' A real date value is written as "yyyyMMdd HH%3Amm%3Ass", with the colons
                        ' already percent-encoded for the link.
                        If TypeOf (dtr_fila(str_campo)) Is Date Then
                            str_filtroHome = str_filtroHome + str_campo + "='" + Format(dtr_fila(str_campo), "yyyyMMdd HH") + "%3A" + Format(dtr_fila(str_campo), "mm") + "%3A" + Format(dtr_fila(str_campo), "ss") + "'"
                        Else
                            'DATOS DE FECHA POR REPORTES CONCATENADOS
                            If dtr_fila.Item(str_campo).ToString.Length = 23 Then
                                Dim fecha_fin As String = dtr_fila.Item(str_campo).ToString.Substring(6, 4) + dtr_fila.Item(str_campo).ToString.Substring(0, 2) + dtr_fila.Item(str_campo).ToString.Substring(3, 2)
                                Dim fecha_inicio As String = dtr_fila.Item(str_campo).ToString.Substring(19, 4) + dtr_fila.Item(str_campo).ToString.Substring(13, 2) + dtr_fila.Item(str_campo).ToString.Substring(16, 2)
                                If CInt(fecha_inicio.Substring(0, 4)) < 1901 Then
                                    str_filtroHome = str_filtroHome + str_campo + "='19000101 00:00'"
                                Else
                                    str_filtroHome = str_filtroHome + str_campo + ">='" + fecha_inicio + "' and " + str_campo + "<'" + fecha_fin + "'"
                                End If
                            ElseIf dtr_fila.Item(str_campo).ToString.Length = 35 Then
                                Dim fecha_fin As String = dtr_fila.Item(str_campo).ToString.Substring(6, 4) + dtr_fila.Item(str_campo).ToString.Substring(0, 2) + dtr_fila.Item(str_campo).ToString.Substring(3, 2) + " " + dtr_fila.Item(str_campo).ToString.Substring(11, 2) + ":" + dtr_fila.Item(str_campo).ToString.Substring(14, 2) + ":00"
                                Dim fecha_inicio As String = dtr_fila.Item(str_campo).ToString.Substring(25, 4) + dtr_fila.Item(str_campo).ToString.Substring(19, 2) + dtr_fila.Item(str_campo).ToString.Substring(22, 2) + " " + dtr_fila.Item(str_campo).ToString.Substring(30, 2) + ":" + dtr_fila.Item(str_campo).ToString.Substring(33, 2) + ":00"
                                If CInt(fecha_inicio.Substring(0, 4)) < 1901 Then
                                    str_filtroHome = str_filtroHome + str_campo + "='19000101 00:00'"
                                Else
                                    str_filtroHome = str_filtroHome + str_campo + ">='" + fecha_inicio + "' and " + str_campo + "<'" + fecha_fin + "'"
                                End If
                            End If

                        End If

                    Case enu_tipoCampo.Entero
                        str_filtroHome = str_filtroHome & (str_campo + "=" & dtr_fila(str_campo) * -1)
                    Case enu_tipoCampo.Decimal2
                        str_filtroHome = str_filtroHome & (str_campo + "=" & dtr_fila(str_campo))
                    Case enu_tipoCampo.TextBox
                        str_filtroHome = str_filtroHome & (str_campo + "='" & dtr_fila(str_campo) & "'")
                End Select

                Dim dtr_datos As DataRow = dtt_tabla.NewRow

                ' Attribute groups link to the block's form, filtered to documents with an active
                ' attribute row whose option text equals this group's value. The form path is
                ' "~/forms/<first three characters>/<control with dots as underscores>.aspx".
                If dr_detalleBloqueHome.a_int_tipoCampo = enu_tipoCampo.Atributo Then
                    Dim str_filtroLink As String = "id in(select id_documento from doc_documentoAtributo inner join equ_opcionAtributo on equ_opcionAtributo.id=doc_documentoAtributo.id_opcionAtributo inner join cat_atributo on cat_atributo.id = equ_opcionAtributo.id_atributo where doc_documentoAtributo.active=1 and equ_opcionAtributo.opcionAtributo='" & dtr_fila("opcionAtributo") & "'  and cat_atributo.atributo='" & dr_detalleBloqueHome.a_str_detalleBloqueHome & "')"
                    dtr_datos("texto") = dtr_fila("opcionAtributo")
                    dtr_datos("link") = "~/forms/" + Left(dr_bloquehome.a_str_nombreControl, 3) + "/" + dr_bloquehome.a_str_nombreControl.Replace(".", "_") + ".aspx?qry=" + web.f_str_registrarFiltro(str_filtroHome + str_filtroLink)

                ElseIf dr_detalleBloqueHome.a_int_tipoCampo = enu_tipoCampo.Fecha Then
                    'cargar texto y link
                    dtr_datos("texto") = dtr_fila("textoP")
                    ' Date links get no qry here; f_dtt_asignarPorcentajes appends the registered
                    ' date-range filter built from the tooltip. Rows without creaLink (heading
                    ' rows) get an empty link.
                    If CBool(dtr_fila("creaLink")) Then
                        If str_filtroHome.EndsWith(" and ") Then
                            str_filtroHome = str_filtroHome.Substring(0, str_filtroHome.Length - " and ".Length)
                        End If
                        dtr_datos("link") = "~/forms/" + Left(a_str_tabla, 3) + "/" + a_str_tabla.Replace(".", "_") + ".aspx?qry="

                    Else
                        dtr_datos("link") = ""
                    End If
                    ' The date bounds for each strategy are copied so that
                    ' f_dtt_asignarPorcentajes can build the tooltip and the range: start/end of
                    ' day for strategy 0, year/month for 4, week bounds for 3.
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 0 Then
                        dtr_datos("fechaCompromiso_fh") = CDate(dtr_fila("fechaCompromiso_fh")).ToString("dd/MM/yyyy")
                        dtr_datos("fechaCompromisoFin_fh") = CDate(dtr_fila("fechaCompromiso_fh")).ToString("dd/MM/yyyy 23:59")
                    End If
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 4 Then
                        dtr_datos("mes") = dtr_fila("mes")
                        dtr_datos("ano") = dtr_fila("ano")
                    End If
                    If dr_detalleBloqueHome.a_int_estrategiaFecha = 3 Then
                        dtr_datos("ano") = dtr_fila("ano")
                        dtr_datos("ss") = dtr_fila("ss")
                        dtr_datos("fechaInicio") = dtr_fila("fechaInicio")
                        dtr_datos("fechaFin") = dtr_fila("fechaFin")
                    End If
                Else

                    ' Other types show the grouped value and link to the table's form with this
                    ' row's filter registered under qry.
                    dtr_datos("texto") = dtr_fila(str_campo)
                    dtr_datos("link") = "~/forms/" + Left(a_str_tabla, 3) + "/" + a_str_tabla.Replace(".", "_") + ".aspx?qry=" + web.f_str_registrarFiltro(str_filtroHome)
                End If
                ' Only non-empty links are cleaned, so heading rows stay empty.
                If Not (dtr_datos("link") = "") Then
                    dtr_datos("link") = web.f_str_limpiarUrl(dtr_datos("link"))

                End If
                dtr_datos("cantidad") = dtr_fila("cantidad")
                dtr_datos("img_visible") = False
                If str_campo.Contains("doc_estadoTipoDocumento") Then

                    ' The "orden" column exists in the result only for the state grouping, where
                    ' it is selected as an alias.
                    If dtr_fila.Table.Columns.Contains("orden") Then
                        'la columna solo existe si es el campode estado de documento
                        dtr_datos("orden") = dtr_fila("orden")

                    End If
                End If
                If str_campo.Contains("prioridad") Then
                    ' Priority groups take their sort order from the priority record. The colour
                    ' image is named after the priority code. A missing image file falls back to
                    ' the transparent image, and rows with an empty priority hide the image.
                    Dim dtt_prioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("active=1 and id=" & dtr_fila(a_str_tabla.Replace(".", "_") + "_id_prioridadDocumento"), "", "orden", web.f_str_empresaActual())
                    If dtt_prioridad.Rows.Count > 0 Then
                        dtr_datos("orden") = dtt_prioridad.Rows(0).Item("orden")
                    End If
                    If dtr_fila(str_campo) <> "" Then

                        Dim str_imagen As String = Me.ResolveUrl("../../images/coloresPrioridad/" & dtr_fila(str_campo + "_codigo") & ".png")


                        If IO.File.Exists(Server.MapPath(str_imagen)) Then ' if file exists
                            dtr_datos("img_prioridad") = str_imagen
                            dtr_datos("img_visible") = True

                        Else
                            dtr_datos("img_prioridad") = "../../images/coloresPrioridad/trasparente.png"
                            dtr_datos("img_visible") = True

                        End If

                    Else
                        dtr_datos("img_prioridad") = "../../images/coloresPrioridad/trasparente.png"
                        dtr_datos("img_visible") = False
                    End If

                End If
                ' Hidden values for client scripts are passed through f_str_registrarFiltro:
                ' table, row filter, grouping expression and full filter. btnhome carries
                ' lnb_filtro's client id so script can post back a refresh. Blocks flagged for
                ' updating are marked "actHome".
                dtr_datos("tabla") = web.f_str_registrarFiltro(a_str_tabla.Replace(".", "_"))
                dtr_datos("filtro") = web.f_str_registrarFiltro(str_filtroHome)
                dtr_datos("agrupado") = web.f_str_registrarFiltro(strCampoAgrupado)
                dtr_datos("filtroGrupo") = web.f_str_registrarFiltro(str_filtro)
                dtr_datos("btnhome") = lnb_filtro.ClientID
                dtr_datos("tdetalleRegistro") = str_ids
                dtr_datos("thomeAutomatico") = String.Empty
                If dr_bloquehome.a_bol_actualizacion Then
                    dtr_datos("thomeAutomatico") = "actHome"
                End If
                dtt_tabla.Rows.Add(dtr_datos)
            Next
        End If
        ' After a filter click, a single group with a count of 1 is resolved to its record. If the
        ' group's filter returns exactly one id, the browser goes straight to that record's form.
        ' str_filtroHome still holds the only row's filter at this point.
        If dtt_tabla.Rows.Count = 1 And a_bol_aplicaFiltro Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''dezplegar
            If CInt(dtt_tabla.Rows(0).Item("cantidad")) = 1 Then
                Dim dtt_links As DataTable = Aplicacion.f_dtt_datosXtabla(a_str_tabla, str_filtroHome, "id", web.f_str_empresaActual(a_str_tabla))
                If dtt_links.Rows.Count = 1 Then
                    Dim str_link As String = "../../forms/" + a_str_tabla.Split("_")(0) + "/" + a_str_tabla.Replace(".", "_") + ".aspx?id=" & dtt_links.Rows(0).Item("id")
                    Response.Redirect(str_link)
                End If
            End If
        End If
        ' Percentages, colours, tooltips and sorting are applied before binding in every display
        ' mode.
        dtt_tabla = f_dtt_asignarPorcentajes(dtt_tabla, dr_detalleBloqueHome, str_tipoPer)
        'que hacer si el dashboar viene con grafica
        If str_tipoPer <> "" AndAlso str_tipoPer <> "1" Then


            ' The chart is drawn only with preference "2" and 1 to 5 rows. Otherwise the link grid
            ' is shown with the chart hidden.
            tr_gri.Visible = True
            tr_texto.Visible = False
            grd_link.Attributes.Add("class", "BH" & dr_detalleBloqueHome.a_int_id_bloqueHome.ToString)
            If dtt_tabla.Rows.Count > 0 And dtt_tabla.Rows.Count <= 5 And str_tipoPer = "2" And str_tipoPer <> "3" Then
                grd_link.Attributes("style") = "display:none"
                s_cargarGrafica(dtt_tabla, p_str_campo)
            Else
                grd_link.Attributes("style") = "display:"
                can_canvas.a_str_campo = p_str_campo
                can_canvas.Visible = False
                s_cargarDatatable(dtt_tabla, False)
                ' Number fields in the grid are shown as yes/no. A group text of "False" shows the
                ' "no" resource and any other text shows "si", padded with non-breaking spaces.
                If grd_link.Rows.Count > 0 AndAlso dr_detalleBloqueHome.a_int_tipoCampo = enu_tipoCampo.Entero Then
                    For Each dtr_fila As GridViewRow In grd_link.Rows

                        If CType(dtr_fila.FindControl("lnk"), HyperLink).Text = "False" Then
                            CType(dtr_fila.FindControl("lnk"), HyperLink).Text = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" + Resources.res_etiquetas.no + "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                        Else
                            CType(dtr_fila.FindControl("lnk"), HyperLink).Text = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" + Resources.res_etiquetas.si + "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                        End If
                    Next
                End If
            End If
        Else
            ' Text mode hides the chart and the link grid row and binds the plain text grid.
            can_canvas.Visible = False
            tr_gri.Visible = False
            tr_texto.Visible = True
            s_cargarDatatable(dtt_tabla, True)
        End If
    End Sub
    ''' <summary>
    ''' Adds up the counts and writes the total into the parent's lbl_titulo, then binds either the
    ''' link grid or the text grid. An existing "(n)" suffix is cut at "(" before the new total is
    ''' added, so switching tabs shows "Title (7)" instead of stacking "Title (12) (7)". The parent
    ''' naming container must contain lbl_titulo.
    ''' </summary>
    Private Sub s_cargarDatatable(ByVal p_dtt As DataTable, ByVal p_bol_texto As Boolean)
        'sumar el numero total para visualizarlos
        Dim t As Integer = 0
        Dim lbl_titulo As Label = Nothing


        For Each dtr_data As DataRow In p_dtt.Rows
            t = t + CInt(dtr_data.Item("cantidad"))
        Next
        lbl_titulo = Me.NamingContainer.FindControl("lbl_titulo")

        If lbl_titulo.Text.Contains("(") Then
            lbl_titulo.Text = lbl_titulo.Text.Split("(")(0) + " (" + CStr(t) + ")"
        Else
            lbl_titulo.Text += " (" + CStr(t) + ")"
        End If

        If Not p_bol_texto Then

            grd_link.DataSource = p_dtt
            grd_link.DataBind()
        Else
            grd_texto.DataSource = p_dtt
            grd_texto.DataBind()
        End If

    End Sub

    ''' <summary>
    ''' Counts attribute values for the records of p_str_tabla that match the filter. First it
    ''' collects those record ids, restricted to ids also present in view_&lt;table&gt;; with none,
    ''' it uses "in (-1)". Text and number attributes are grouped by value. Date attributes are
    ''' grouped into time buckets. Combo and radio attributes are counted per option, keeping
    ''' options with at least one use, ordered by count ascending. t_bol_equipo switches between
    ''' equipment and document attribute tables.
    ''' </summary>
    Public Function f_dtt_datosAtributos(ByRef t_detalle As gui_detalleBloqueHome, ByVal t_bol_equipo As Boolean, ByRef t_colum As DataColumn, ByVal p_str_filtro As String, ByVal p_str_tabla As String) As DataTable
        'los cuadros de atributos buscan en el atributo
        'si es numerico lo buscan con una escala numerica
        'sin las fechas lo buscan con escala de fechas
        Dim t_dtt_retorno As DataTable = Nothing

        Dim dtt_atributo As DataTable = cat_atributo.f_dttcat_atributos("atributo='" + t_detalle.a_str_detalleBloqueHome + "'", "1", "id", web.f_str_empresaActual("cat_atributo"))
        ' When the attribute name is not found, the record built with id 0 is used. If its type
        ' matches none of the branches below, the id table from the record query is returned
        ' unchanged.
        Dim dr_atributo As New cat_atributo(0, -1)
        If dtt_atributo.Rows.Count > 0 Then
            dr_atributo = New cat_atributo(dtt_atributo.Rows(0).Item("id"), -1)
        End If

        t_dtt_retorno = Aplicacion.f_dtt_datosXtabla(p_str_tabla, p_str_filtro, "id", web.f_str_empresaActual(a_str_tabla))

        Dim str_idsDocumento As String = Miscelanea.f_str_campoToComas(t_dtt_retorno, "id", ",")
        If str_idsDocumento <> "" Then
            str_idsDocumento = " in ( select id from view_" + p_str_tabla.Replace(".", "_") + " where id in (" + str_idsDocumento + ") )"
        Else
            str_idsDocumento = " in (-1)"
        End If


        If dr_atributo.a_int_id_tipoAtributo = enu_tipoAtributo.Texto Or dr_atributo.a_int_id_tipoAtributo = enu_tipoAtributo.Entero Then
            'el text
            If t_bol_equipo Then
                t_dtt_retorno = equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_equipo" + str_idsDocumento) & ") group by (equipoAtributo", "1", "equipoAtributo as valor,count(id) as cantidad", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_retorno = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_documento" + str_idsDocumento) & ") group by (documentoAtributo", "1", "documentoAtributo as valor,count(id) as cantidad", web.f_str_empresaActual("doc_documentoAtributo"))
            End If

        ElseIf dr_atributo.a_int_id_tipoAtributo = enu_tipoAtributo.Fecha Then

            If t_bol_equipo Then
                t_dtt_retorno = equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_equipo" + str_idsDocumento), "1", "equipoAtributo as valor", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_retorno = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_documento" + str_idsDocumento), "1", "documentoAtributo as valor", web.f_str_empresaActual("doc_documentoAtributo"))
            End If
            t_dtt_retorno.Columns.Add(t_colum)

            ' Date values sorted newest first: the first row is the latest date and the last row
            ' the earliest.
            Dim dv_Row As New DataView(t_dtt_retorno, "", "valor desc", DataViewRowState.CurrentRows)
            If dv_Row.Count > 0 Then
                Dim dat_fechaMayor As Date = dv_Row.ToTable.Rows(0).Item("valor")
                Dim dat_fechaMNenor As Date = dv_Row.ToTable.Rows(dv_Row.ToTable.Rows.Count - 1).Item("valor")
                ' Bucket size is the span divided by the number of tab items, truncated, plus one.
                ' With the day strategy, a 30-day span and 4 items it is Fix(30/4)+1 = 8 days.
                Dim int_tamaño As Double = Fix(DateDiff(f_int_intervalo(t_detalle.a_int_estrategiaFecha), dat_fechaMNenor, dat_fechaMayor) / t_detalle.a_int_itemsTab) + 1

                t_dtt_retorno = f_dtt_acomodarFechas(dat_fechaMayor, 1, dv_Row, int_tamaño, t_detalle.a_int_itemsTab, "valor", t_detalle.a_int_estrategiaFecha)
                t_dtt_retorno = f_dtt_formatoAdecuado(t_dtt_retorno, "valor", t_detalle.a_int_estrategiaFecha)
            End If
        ElseIf dr_atributo.a_int_id_tipoAtributo = enu_tipoAtributo.combo Or dr_atributo.a_int_id_tipoAtributo = enu_tipoAtributo.radiobutton Then
            Dim dtt_opciones As DataTable = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & dr_atributo.a_int_id, "1", "id,opcionAtributo", web.f_str_empresaActual("equ_opcionAtributo"))
            dtt_opciones.Columns.Add("cantidad", GetType(Integer))
            If t_bol_equipo Then
                t_dtt_retorno = equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_equipo" + str_idsDocumento), "1", "id_opcionAtributo as valor", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_retorno = doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & dr_atributo.a_int_id & IIf(str_idsDocumento = "", "", " and id_documento" + str_idsDocumento), "1", "id_opcionAtributo as valor", web.f_str_empresaActual("doc_documentoAtributo"))
            End If
            Dim dv_valor As New DataView(t_dtt_retorno)
            For Each dtr_opciones As DataRow In dtt_opciones.Rows
                dv_valor.RowFilter = "valor=" & dtr_opciones("id")
                dtr_opciones("cantidad") = dv_valor.ToTable.Rows.Count
            Next
            t_dtt_retorno = New DataView(dtt_opciones, "cantidad>0", "cantidad", DataViewRowState.CurrentRows).ToTable


        End If

        Return t_dtt_retorno
    End Function

    ''' <summary>
    ''' Splits a date range into p_int_items + 1 buckets, walking back from p_dat_principal by
    ''' p_intervalo units per step. Each bucket is stored as "start * end" in MM/dd/yyyy HH:mm form,
    ''' with start the later bound. Its count is the number of rows with value &gt;= end and &lt;
    ''' start. Only buckets with a count above zero are kept, newest first; InsertAt appends when
    ''' the index is past the current row count.
    ''' </summary>
    Public Function f_dtt_acomodarFechas(ByVal p_dat_principal As Date, ByVal p_int_posicion As Integer, ByVal p_dtv As DataView, ByVal p_intervalo As Double, ByVal p_int_items As Integer, ByVal p_str_columna As String, ByVal p_int_estrategia As Integer) As DataTable
        Dim p_dtt As New DataTable
        p_dtt.Columns.Add(p_str_columna)
        p_dtt.Columns.Add("cantidad")
        ''funcon que recive fecha fechainicio fecha fin detalle de bloquehome
        ''registroinicio = valor - [valor+1]
        ''llevar el contador hasta que sea mayor a primer y maximo
        If p_int_items > 0 Then
            'asegurarse que cumplal el rango de items
            For int_step As Integer = 0 To p_int_items
                Dim dtr_row As DataRow = p_dtt.NewRow

                Dim str_fechaInicio As String
                If int_step = 0 Then
                    ' The first bucket's upper bound is moved one hour later so that the latest
                    ' value itself is below the exclusive upper limit. With latest value M and
                    ' 8-day buckets: bucket 0 covers M-8d to M+1h, and bucket 1 covers M-16d to
                    ' M-8d.
                    str_fechaInicio = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * -int_step, 1)
                Else
                    str_fechaInicio = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * -int_step, 0)
                End If

                Dim str_fechaFin As String = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * -(int_step + 1), 0)

                dtr_row(p_str_columna) = str_fechaInicio + " * " + str_fechaFin
                Dim str_filtroCantidad As String = p_str_columna + ">='" + str_fechaFin + "' and " + p_str_columna + "<'" + str_fechaInicio + "'"
                dtr_row("cantidad") = p_dtv.ToTable.Select(str_filtroCantidad).Length

                'validate quantity
                If dtr_row("cantidad") > 0 Then
                    p_dtt.Rows.InsertAt(dtr_row, int_step)
                End If

            Next
        End If

        Return p_dtt
    End Function
    ''' <summary>
    ''' Turns bucket rows into display rows with textoP and creaLink. For "start * end" rows, each
    ''' half is split at "/" into month, day and the rest, reassembled day first and parsed with the
    ''' current culture. When the period changes between the two bounds, a heading row without a
    ''' link is inserted before the data row. Single-date rows get one full-date label each.
    ''' </summary>
    Public Function f_dtt_formatoAdecuado(ByVal p_dtt As DataTable, ByVal p_str_columna As String, ByVal p_int_estrategia As Integer) As DataTable
        Dim p_dtt_new As DataTable = New DataTable
        'tres elementos para cada año y mes
        For Each dtc_col As DataColumn In p_dtt.Columns
            p_dtt_new.Columns.Add(dtc_col.ColumnName, dtc_col.DataType)
        Next
        p_dtt_new.Columns.Add("textoP")
        p_dtt_new.Columns.Add("creaLink", Type.GetType("System.Boolean"))


        Dim str_texto As String = ""
        Dim int_numFila As Integer = 0
        Dim str_separador As String() = {" * "}

        Dim bol_entra As Boolean = False
        If p_dtt.Rows.Count > 0 Then
            If p_dtt.Rows(0).Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries).Length = 2 Then
                bol_entra = True
            End If
        End If
        If bol_entra Then
            'DATOS DE FECHA POR REPORTES CONCATENADOS
            For Each dtr_fila As DataRow In p_dtt.Rows

                Dim dtr_new As DataRow = p_dtt_new.NewRow


                Dim strFecha3 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(1) + "/"
                Dim strFecha1 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(1) + "/"
                Dim strAno1 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(2)
                Dim strFecha2 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(0) + "/"
                Dim strFecha4 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(0) + "/"
                Dim strAno2 As String = dtr_fila.Item(p_str_columna).ToString.Split(str_separador, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(2)
                ' dat_fechaInicio comes from the first half, the later bound; dat_fechaFin from
                ' the second, the earlier bound. The data row is labelled with the earlier bound.
                Dim dat_fechaInicio As Date = Convert.ToDateTime(strFecha1 + strFecha2 + strAno2)
                Dim dat_fechaFin As Date = Convert.ToDateTime(strFecha3 + strFecha4 + strAno1)


                str_texto = f_str_adicionarFilaCambioFecha(dat_fechaInicio, dat_fechaFin, p_int_estrategia, False)
                If str_texto <> "" Then
                    dtr_new("textoP") = str_texto
                    dtr_new("creaLink") = False
                    p_dtt_new.Rows.InsertAt(dtr_new, int_numFila)
                    int_numFila = int_numFila + 1
                    dtr_new = p_dtt_new.NewRow
                End If
                dtr_new(p_str_columna) = dtr_fila.Item(p_str_columna)
                dtr_new("textoP") = f_str_FormatoFinal(dat_fechaFin, p_int_estrategia)
                dtr_new("cantidad") = dtr_fila.Item("cantidad")
                dtr_new("creaLink") = True
                p_dtt_new.Rows.Add(dtr_new)
                int_numFila = int_numFila + 1
            Next
        Else

            For Each dtr_fila As DataRow In p_dtt.Rows
                Dim dtr_new As DataRow = p_dtt_new.NewRow
                Dim d As Date = CDate(dtr_fila.Item(p_str_columna))
                Dim dato2 As Date
                ' dato2 stays at its default value because the single-date format ignores the
                ' second date.
                str_texto = f_str_adicionarFilaCambioFecha(d, dato2, p_int_estrategia, True)
                If str_texto <> "" Then
                    dtr_new(p_str_columna) = dtr_fila.Item(p_str_columna)
                    dtr_new("textoP") = str_texto
                    dtr_new("creaLink") = True
                    dtr_new("cantidad") = dtr_fila.Item("cantidad")
                    p_dtt_new.Rows.InsertAt(dtr_new, int_numFila)
                    int_numFila = int_numFila + 1
                    dtr_new = p_dtt_new.NewRow
                End If


            Next
        End If
        Return p_dtt_new
    End Function

    ''' <summary>
    ''' With p_bol_unica, returns the full date, including hours for strategy 1. Otherwise returns a
    ''' heading only when the two dates fall in different periods for the strategy: a different day
    ''' number for 1, a different month for 2 and 3, a different year for 4. Strategy 5 and unknown
    ''' strategies give "". An empty result means no heading row is inserted.
    ''' </summary>
    Public Function f_str_adicionarFilaCambioFecha(ByVal p_dat_fecha1 As Date, ByVal p_dat_fecha2 As Date, ByVal p_int_estrategia As Integer, Optional ByVal p_bol_unica As Boolean = False) As String

        If p_bol_unica Then
            Select Case p_int_estrategia
                Case 1 'enu_EstrategiaFecha.Horas
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy HH:mm")
                Case 2 'enu_EstrategiaFecha.Dia
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case 3 'enu_EstrategiaFecha.Semana
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case 4 'enu_EstrategiaFecha.Mes
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case 5 'enu_EstrategiaFecha.Año
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case Else
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
            End Select

        Else
            Select Case p_int_estrategia
                Case 1 'enu_EstrategiaFecha.Horas
                    If CInt(Format(p_dat_fecha1, "dd")) <> CInt(Format(p_dat_fecha2, "dd")) Then
                        Return Format(p_dat_fecha1, "dddd dd MMMM")
                    End If

                Case 2 'enu_EstrategiaFecha.Dia
                    If CInt(Format(p_dat_fecha1, "MM")) <> CInt(Format(p_dat_fecha2, "MM")) Then
                        Return Format(p_dat_fecha1, "MMMM yyyy")
                    End If

                Case 3 'enu_EstrategiaFecha.Semana
                    If CInt(Format(p_dat_fecha1, "MM")) <> CInt(Format(p_dat_fecha2, "MM")) Then
                        Return Format(p_dat_fecha1, "yyyy")

                    End If
                Case 4 'enu_EstrategiaFecha.Mes
                    If CInt(Format(p_dat_fecha1, "yyyy")) <> CInt(Format(p_dat_fecha2, "yyyy")) Then
                        Return Format(p_dat_fecha1, "yyyy MMM")
                    End If
                Case 5 'enu_EstrategiaFecha.Año
                    Return ""
                Case Else
                    Return ""
            End Select
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Label for one bucket by strategy: time for 1, weekday and day for 2, year plus week number
    ''' from Miscelanea for 3, year/month for 4, month/year for 5 and others.
    ''' </summary>
    Public Function f_str_FormatoFinal(ByVal p_dat_fecha As Date, p_int_estrategia As Integer) As String
        Select Case p_int_estrategia
            Case 1
                Return Format(p_dat_fecha, "HH:mm")
            Case 2
                Return Format(p_dat_fecha, "ddd dd HH:mm")
            Case 3
                Return Format(p_dat_fecha, "yyyy/") + CStr(samm_logica.Miscelanea.f_int_numerosemanaAño(p_dat_fecha))
            Case 4
                Return Format(p_dat_fecha, "yyyy/MMM")
            Case 5
                Return Format(p_dat_fecha, "MMMM/yyyy")
            Case Else
                Return Format(p_dat_fecha, "MMMM/yyyy")
        End Select
    End Function
    ''' <summary>
    ''' Shifts the date by p_int_add hours, then by p_int_tamaño units of the strategy (weeks as 7
    ''' days; unknown strategies use years), and formats it as MM/dd/yyyy HH:mm. The "/" in the
    ''' format is the culture's date separator; the parsing in s_seleccionTab and
    ''' f_dtt_formatoAdecuado assumes it is "/".
    ''' </summary>
    Public Function f_dat_fecha(ByVal p_dat_fecha As Date, ByVal p_int_estrategia As Integer, ByVal p_int_tamaño As Integer, Optional ByVal p_int_add As Integer = 0) As String
        p_dat_fecha = p_dat_fecha.AddHours(p_int_add)
        Select Case p_int_estrategia
            Case 1 'enu_EstrategiaFecha.Horas
                Return Format(p_dat_fecha.AddHours(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case 2 'enu_EstrategiaFecha.Dia

                Return Format(p_dat_fecha.AddDays(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case 3 'enu_EstrategiaFecha.Semana
                Return Format(p_dat_fecha.AddDays(p_int_tamaño * 7), "MM/dd/yyyy HH:mm")
            Case 4 'enu_EstrategiaFecha.Mes
                Return Format(p_dat_fecha.AddMonths(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case 5 'enu_EstrategiaFecha.Año
                Return Format(p_dat_fecha.AddYears(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case Else
                Return Format(p_dat_fecha.AddYears(p_int_tamaño), "MM/dd/yyyy HH:mm")
        End Select
    End Function

    ''' <summary>
    ''' Gives the DateDiff unit used to size date buckets. DateInterval.Weekday makes DateDiff count
    ''' whole weeks. Strategies outside 1 to 5 fall through and return the enum's zero value,
    ''' DateInterval.Year.
    ''' </summary>
    Public Function f_int_intervalo(ByVal p_int_estrategia As Integer) As DateInterval
        If p_int_estrategia = 1 Then
            Return DateInterval.Hour
        ElseIf p_int_estrategia = 2 Then
            Return DateInterval.Day
        ElseIf p_int_estrategia = 3 Then
            Return DateInterval.Weekday
        ElseIf p_int_estrategia = 4 Then
            Return DateInterval.Month
        ElseIf p_int_estrategia = 5 Then
            Return DateInterval.Year
        End If

    End Function

    ''' <summary>
    ''' Updates the title total the same way as s_cargarDatatable, then hands the rows, table and
    ''' field to can_canvas at 300 by 150 and binds it with this block's record id.
    ''' </summary>
    Private Sub s_cargarGrafica(ByVal p_dtt_datos As DataTable, ByVal p_str_campo As String)
        Dim t As Integer
        Dim lbl_titulo As Label = Nothing

        For Each dtr_data As DataRow In p_dtt_datos.Rows
            t = t + CInt(dtr_data.Item("cantidad"))
        Next
        lbl_titulo = Me.NamingContainer.FindControl("lbl_titulo")

        If lbl_titulo.Text.Contains("(") Then
            lbl_titulo.Text = lbl_titulo.Text.Split("(")(0) + " (" + CStr(t) + ")"
        Else
            lbl_titulo.Text += " (" + CStr(t) + ")"
        End If

        'leer los datos en el componente de graficas
        With can_canvas
            .Visible = True
            .a_str_tabla = a_str_tabla
            .a_dtt_tabla = p_dtt_datos
            .a_str_campo = p_str_campo
            .a_int_ancho = 300
            .a_int_largo = 150
            .s_enlazar(Me.a_int_idRegistro)
        End With
    End Sub

    ''' <summary>
    ''' Adds the display columns: percentage of the largest group (por), share of the total (porh),
    ''' colour, tooltip, largest-group flag and totals. Counts 10, 10 and 20 give por 50, 50, 100
    ''' and porh 25, 25, 50. The base colour is the nombreControl of the first functionality whose
    ''' nombrecomando equals the block's colorModulo; if none is found it stays empty.
    ''' </summary>
    Private Function f_dtt_asignarPorcentajes(ByVal p_dtt As DataTable, ByVal p_detalle As gui_detalleBloqueHome, ByVal p_str_preferencia As String) As DataTable
        'Coger color de la primera funcionalidad que tenga el modulo para tomar el color

        Dim dtt_funcionalidad As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and nombrecomando in(select gui.colorModulo from gui_bloqueHome gui where gui.id=" + CStr(p_detalle.a_int_id_bloqueHome) + ")", "", "top 1 nombreControl", web.f_str_empresaActual("gui_funcionalidad"))
        Dim str_color As String = ""
        If dtt_funcionalidad.Rows.Count > 0 Then

            str_color = dtt_funcionalidad.Rows(0).Item("nombreControl")
        End If
        Dim dr_bloquehome As New gui_bloqueHome(p_detalle.a_int_id_bloqueHome, -1)

        Dim incremento As Double = 0

        ' Non-numeric counts are set to 0 so that the sums and the comparisons with the largest
        ' count below stay numeric.
        For Each dtr_data As DataRow In p_dtt.Rows
            If IsNumeric(dtr_data.Item("cantidad")) Then
                incremento = incremento + dtr_data.Item("cantidad")
            Else
                dtr_data.Item("cantidad") = 0
            End If
        Next
        p_dtt.Columns.Add("por", GetType(Integer))
        p_dtt.Columns.Add("color", GetType(String))
        p_dtt.Columns.Add("tooltip", GetType(String))
        p_dtt.Columns.Add("mayor", GetType(Boolean))
        p_dtt.Columns.Add("porh", GetType(Integer))
        p_dtt.Columns.Add("tregistros", GetType(Integer))
        p_dtt.Columns.Add("tmayor", GetType(Integer))
        p_dtt.Columns.Add("tidbh", GetType(Integer))

        Dim mayor As Integer = f_int_obtenerMayor(p_dtt)
        For Each dtr_data As DataRow In p_dtt.Rows
            If p_detalle.a_int_tipoCampo = enu_tipoCampo.Fecha Then
                'un tooltip del dia tomando el dia
                If p_detalle.a_int_estrategiaFecha = 0 Then
                    ' The tooltip holds "start-end" date texts. The link filter below splits it at
                    ' "-" and adds 1439 minutes to the end date, so the whole last day is
                    ' included: start <= field and end + 23:59 >= field, plus the block's own
                    ' filter.
                    dtr_data.Item("tooltip") = dtr_data.Item("fechaCompromiso_fh") & "-" & dtr_data.Item("fechaCompromisoFin_fh")
                End If

                If p_detalle.a_int_estrategiaFecha = 4 Then
                    dtr_data.Item("tooltip") = Miscelanea.f_str_tooltipfechas_mes(CInt(dtr_data.Item("ano")), CInt(dtr_data.Item("mes")))
                End If
                If p_detalle.a_int_estrategiaFecha = 3 Then
                    dtr_data.Item("tooltip") = dtr_data.Item("fechaInicio") & "-" & dtr_data.Item("fechaFin")
                End If

                dtr_data.Item("link") = web.f_str_limpiarUrl(dtr_data.Item("link") & web.f_str_registrarFiltro(Quavavan.f_str_fechaBD_hora(CDate(dtr_data.Item("tooltip").ToString.Split("-")(0))) & " <= " & p_detalle.a_str_detalleBloqueHome & "  and  " & Quavavan.f_str_fechaBD_hora(CDate(dtr_data.Item("tooltip").ToString.Split("-")(1)).AddMinutes(1439)) & " >= " & p_detalle.a_str_detalleBloqueHome & IIf(dr_bloquehome.a_str_filtro <> "", " and " + dr_bloquehome.a_str_filtro, "")))

            Else
                dtr_data.Item("tooltip") = dtr_data.Item("texto")
            End If
            ' Preference "1" (text grid) trims labels longer than 15 characters to 15 plus "...".
            If p_str_preferencia = "1" Then
                If dtr_data.Item("texto").ToString.Length > 15 Then
                    dtr_data.Item("texto") = dtr_data.Item("texto").ToString.Substring(0, 15) + "..."
                End If
            End If


            ' Every row that ties for the largest count is flagged and coloured red.
            If dtr_data.Item("cantidad") = mayor Then
                dtr_data.Item("mayor") = True
                dtr_data.Item("color") = "#F80505"
            Else
                dtr_data.Item("mayor") = False
                dtr_data.Item("color") = str_color
            End If
            dtr_data.Item("por") = Math.Round(CDbl(dtr_data.Item("cantidad")) * 100 / mayor, 1)
            ' Links become absolute under the site root. The "~" is removed and commas and
            ' apostrophes are percent-encoded.
            dtr_data.Item("link") = web.f_str_sitioWeb & dtr_data.Item("link").Replace("~", "").Replace(",", "%2C").Replace("'", "%27")
            dtr_data.Item("porh") = Math.Round(CDbl(dtr_data.Item("cantidad")) * 100 / incremento, 1)
            dtr_data.Item("tregistros") = incremento
            dtr_data.Item("tmayor") = mayor
            dtr_data.Item("tidbh") = p_detalle.a_int_id_bloqueHome
        Next
        'Organizar los datos 
        If p_detalle.a_int_tipoCampo <> enu_tipoCampo.Fecha Then
            Dim dv_datos As DataView = p_dtt.DefaultView
            'el filtro cuando no es el estado del documento
            dv_datos.RowStateFilter = DataViewRowState.CurrentRows

            Select Case p_detalle.a_int_ordenResultados
                Case 0
                    dv_datos.Sort = "texto asc"
                Case 1
                    dv_datos.Sort = "texto desc"
                Case 2
                    dv_datos.Sort = "cantidad asc"
                Case 3
                    dv_datos.Sort = "cantidad desc"
                Case 4
                    If dv_datos.Table.Columns.Contains("orden") Then
                        dv_datos.Sort = "orden asc"
                    End If
                    'devolver la tabla ordenarda por el campo del filtro
            End Select
            p_dtt = dv_datos.ToTable
            dv_datos = Nothing
        End If

        Return p_dtt
    End Function

    ''' <summary>
    ''' Largest count in the table; 0 when the table is empty or no count is above zero.
    ''' </summary>
    Private Function f_int_obtenerMayor(ByVal p_dtt As DataTable) As Integer
        Dim vmayor As Integer = 0
        For Each dtr_data As DataRow In p_dtt.Rows
            If dtr_data.Item("cantidad") > vmayor Then
                vmayor = dtr_data.Item("cantidad")
            End If
        Next
        Return vmayor
    End Function


    ''' <summary>
    ''' Reached through the client id stored in each row's btnhome; it runs the same path as the
    ''' image filter button.
    ''' </summary>
    Protected Sub lnb_filtro_Click(sender As Object, e As EventArgs) Handles lnb_filtro.Click
        bti_filtro_Click(sender, Nothing)
    End Sub
End Class
End Namespace
