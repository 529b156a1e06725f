' Manages which attributes belong to one checklist record and each attribute's order and default
' value, all keyed on the id passed to s_enlazar and kept in a_int_idRegistro. s_enlazar shows or
' hides the tree and accept button, then s_cargargrilla localizes the grid headers and calls
' s_cargarAtributosLista. That method queries the active attribute links and flattens them into a
' header row per section followed by that section's attributes, keeps the result in ViewState and
' binds it to gri_atributos. While each row is bound, RowDataBound shows the one input editor that
' matches the attribute's type. The accept button writes section orders, attribute orders and
' defaults back through s_guardarOrden and s_guardarDato; picking attributes in the search control
' inserts new links, and the delete button deactivates checked links, each path ending with a grid
' reload.
Imports capadatos.samm_datos
Imports samm_logica.Aplicacion
Imports website.samm_web.web
Imports website.samm_controles
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace samm_componentes
Partial Class controles_cat_inc_atributosListas
    Inherits Componente


    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; after s_cargarAtributosLista it holds the
    ''' flattened table with section header rows, and s_seleccionarAtributo reads it to skip
    ''' attributes that are already linked.
    ''' </summary>
    Protected Property a_dtt_atributos() As DataTable
        Get
            Return ViewState("a_dtt_atributos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_atributos") = value
        End Set
    End Property
    ''' <summary>
    ''' Also in ViewState; it holds the same active links as a_dtt_atributos but as returned by the
    ''' query, without the synthetic section header rows.
    ''' </summary>
    Protected Property a_dtt_atributosTabla() As DataTable
        Get
            Return ViewState("a_dtt_atributosTabla")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_atributosTabla") = value
        End Set
    End Property

    ''' <summary>
    '''Este evento Page_Load se lanza cuando se solicita la pagina.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Label texts are set only on the first request; on postbacks the labels keep the texts
        ' restored from ViewState.
        If Not IsPostBack Then
            s_inicializarControles()
        End If


    End Sub

    ''' <summary>
    ''' Este evento crea los nodos hijos de los atributos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_atributos.TreeNodePopulate
        'DEFINICION DE ARBOL
        s_crearAtributos(e.Node.ChildNodes, CInt(e.Node.Value))
    End Sub

    ''' <summary>
    ''' este evento ejecuta el guardado del orden y carga los atributos que ya están asociados
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        'carga los atributos ya cargados

        s_guardarOrden()
        ' The grid is reloaded after saving because rows are ordered by the stored orders, so a
        ' changed order value moves rows only once they are re-queried.
        s_cargargrilla()

    End Sub

    ''' <summary>
    ''' Localizes column headers, rebinds the data and rewires the header "select all" checkbox, in
    ''' that order, because the header row only exists after DataBind.
    ''' </summary>
    Private Sub s_cargargrilla()
        Dim columna As DataControlField

        For Each columna In gri_atributos.Columns
            ' A header written as "first,second" is replaced by f_str_textoRecurso(first, second);
            ' the Contains check guarantees Split yields at least two parts, and once replaced a
            ' header is processed again only if the new text still contains a comma.
            If (columna.HeaderText.Contains(",")) Then
                columna.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(columna.HeaderText.Split(",")(0), columna.HeaderText.Split(",")(1))

            End If
        Next

        s_cargarAtributosLista()
        If gri_atributos.Rows.Count > 0 Then
            ' The client script gets the current row count, e.g. with 5 rows it renders
            ' s_checkTodo(this,5,'1'), and the header box is reset to unchecked on every reload.
            CType(gri_atributos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodo(this," & gri_atributos.Rows.Count & ",'1');"
            CType(gri_atributos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False

        End If
    End Sub

    ''' <summary>
    ''' Este metodo carga el estado inicial de los controles dependiendo del estado actual de la lista.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_enlazar(ByVal p_idLista As Integer)
        ' The base class processes the id first, then the id is stored for every later query,
        ' insert and update in this control.
        MyBase.s_enlazar(p_idLista)

        a_int_idRegistro = p_idLista

        ' Both search filters are cleared so searches for a newly bound list start unrestricted.
        bus_seccionAtributo.a_str_filtros = ""

        bus_atributo.a_str_filtros = ""
        ' Only a positive id means a saved list exists; for 0 or a negative id the tree and accept
        ' button are hidden and no grid load is attempted.
        If p_idLista > 0 Then
            s_mostrarControles()
            s_cargargrilla()
            ' The searches are cleared after the grid load so no selection from a previous list
            ' carries over.
            bus_atributo.s_limpiar()
            bus_seccionAtributo.s_limpiar()
        Else
            s_ocultarControles()
        End If

    End Sub

    ''' <summary>
    ''' Este metodo inicializa el textos de los controles
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        ' Label captions come from the metadata resource file, so they follow the current UI
        ' culture.
        lbl_pruebaCheckList.Text = Resources.res_metadata.cat_pruebachecklist_seccion_Atributo
        lbl_pruebaCheckList_codigo.Text = Resources.res_metadata.cat_pruebachecklist_pruebachecklist_Atributo

    End Sub

    ''' <summary>
    ''' Este método muestra los controles de la pagina
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControles()
        ' Visibility of the tree and accept button is the only thing distinguishing a bound list
        ' from an unbound one.
        trv_atributos.Visible = True

        bti_aceptar.Visible = True

    End Sub

    ''' <summary>
    ''' Este método oculta los controles de la pagina
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControles()
        trv_atributos.Visible = False

        bti_aceptar.Visible = False

    End Sub

    ''' <summary>
    ''' Metodo para asignar la estructura a la propiedad del TreeView
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_crearArbol()
        'DEFINICION DE ARBOL
        'si no tiene ningun nodo creado crearlo
        If trv_atributos.Nodes.Count = 0 Then

            'consulta los atributos
            Dim ldtt_atributos As DataTable = cat_atributo.f_dttcat_atributos("", "", "", IIf(f_bol_tablaMultiempresa("cat_atributo"), f_str_empresaActual(), ""))
            ' Root nodes are built only while the tree is empty, so repeated calls keep the
            ' existing nodes; the company filter is passed only when cat_atributo is marked
            ' multi-company, otherwise an empty string is sent.
            s_crearNodosRaiz(ldtt_atributos)

        End If
    End Sub

    ''' <summary>
    ''' Metodo para crear los nodos mas alto del arbol
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_crearNodosRaiz(ByVal p_dtt_atributos As DataTable)
        'solo insertar el nodo maximo 
        Dim larl_secciones As New ArrayList()
        ' The ArrayList deduplicates section ids, so one root node is created per distinct
        ' id_seccionatributo, in the order the section first appears in the rows.
        For Each ldrw_Atributo As DataRow In p_dtt_atributos.Rows
            If Not larl_secciones.Contains(ldrw_Atributo("id_seccionatributo")) Then
                larl_secciones.Add(ldrw_Atributo("id_seccionatributo"))

                ' Node text is the section name and node value is the section id, which
                ' s_enlazarNodo converts with CInt to query that section's attributes.
                Dim ntd_nodoHijo As New TreeNode(ldrw_Atributo("cat_seccionatributo_seccionatributo"), ldrw_Atributo("id_seccionatributo"))
                ntd_nodoHijo.SelectAction = TreeNodeSelectAction.Expand
                ' PopulateOnDemand makes the tree raise TreeNodePopulate on first expansion, so a
                ' section's attributes are queried only when the user opens it.
                ntd_nodoHijo.PopulateOnDemand = True
                ntd_nodoHijo.Expand()
                ntd_nodoHijo.Collapse()
                trv_atributos.Nodes.Add(ntd_nodoHijo)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Asigna los nodos mas internos al arbol
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_crearAtributos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idseccion As Integer)
        'DEFINICION DE ARBOL
        'consulta los atributos de la seccion
        Dim ldtt_atributos As DataTable = cat_atributo.f_dttcat_atributos("id_seccionatributo=" & p_int_idseccion, "", "id, atributo", IIf(f_bol_tablaMultiempresa("cat_atributo"), f_str_empresaActual(), ""))
        ' Each attribute of the section becomes a leaf whose value is the attribute id, queried
        ' with the same multi-company rule as the roots.
        For Each ldrw_equipos As DataRow In ldtt_atributos.Rows

            Dim li_nodo As New TreeNode(ldrw_equipos("atributo"), ldrw_equipos("id"))

            ' Leaves raise no select action, so only their checkbox state matters, as read by
            ' CheckedNodes in f_intV_crearLista.
            li_nodo.SelectAction = TreeNodeSelectAction.None

            p_tnc_nodos.Add(li_nodo)

        Next
    End Sub

    ''' <summary>
    ''' este método carga los atributos existentes en la pcl
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_enlazarAtributos()
        'consulta los atributos de la pcl
        Dim ldtt_atributos As DataTable

        ' Only active links of the current record are read; each leaf already present in the tree
        ' is then compared against them, which covers only sections whose children have been
        ' populated.
        ldtt_atributos = cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("active=1 and id_pruebaCheckList=" & a_int_idRegistro, "", " id_atributo", IIf(f_bol_tablaMultiempresa("cat_pruebaCheckList"), f_str_empresaActual(), ""))
        'recorre todos los nodos de secciones
        For Each lnd_seccion As TreeNode In trv_atributos.Nodes
            'recorre los nodos hijos de un nodo seccion
            For Each lnd_atributo As TreeNode In lnd_seccion.ChildNodes
                'recorre los atributos
                lnd_atributo.Checked = False
                ' The leaf was unchecked just before this search, so a link that is no longer
                ' active clears a previous check; the search stops at the first matching id.
                For Each ldrw_atributo As DataRow In ldtt_atributos.Rows

                    'Si encuentra el atributo dentro de la seccion, selecciona el nodo

                    If lnd_atributo.Value = ldrw_atributo("id_atributo") Then
                        lnd_atributo.Checked = True
                        Exit For
                    End If

                Next
            Next

        Next

    End Sub

    ''' <summary>
    ''' este método guarda el nuevo orden asignado a cada atributo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_guardarOrden()
        'obtiene registros principales de la grilla
        Dim lbl_id As Label
        ' Rows come in two kinds: section header rows, with lbl_id_atributo 0, and attribute rows
        ' carrying the link id in lbl_id.
        Dim lbl_idSeccion As Label
        Dim lcat_pruebaCheckList_atributo As cat_pruebaCheckList_atributo

        ' Every grid row on the current page is written back, whether or not its values changed.
        For Each grw_fila As GridViewRow In gri_atributos.Rows
            'si se debe ejecutar la acción para dicho registro entonces prosigue en el ciclo
            lbl_id = CType(grw_fila.FindControl("lbl_id"), Label)
            lbl_idSeccion = CType(grw_fila.FindControl("lbl_id_seccion"), Label)
            ' A zero attribute id marks a section header row, whose order is stored on the section
            ' record itself rather than on the link.
            If CInt(CType(grw_fila.FindControl("lbl_id_atributo"), Label).Text) = 0 Then
                If CDbl(lbl_idSeccion.Text) > 0 Then
                    Dim newSeccion As New cat_seccionAtributo(CInt(lbl_idSeccion.Text), f_int_usuarioActual())
                    ' An empty order box is saved as 0; any other text must convert with CInt or
                    ' the save stops with an exception at that row.
                    newSeccion.a_int_orden = CInt(IIf(CType(grw_fila.FindControl("txt_ordenSeccion"), TextBox).Text = "", 0, CType(grw_fila.FindControl("txt_ordenSeccion"), TextBox).Text))
                    newSeccion.f_strActualizar(Nothing)
                End If
            Else
                'si es una fila visible

                If CDbl(lbl_id.Text) > 0 Then

                    'instancia el registro
                    lcat_pruebaCheckList_atributo = New cat_pruebaCheckList_atributo(CInt(lbl_id.Text), f_int_usuarioActual())

                    'define los valores
                    lcat_pruebaCheckList_atributo.a_int_orden = CInt(IIf(CType(grw_fila.FindControl("txt_OrdenAtributo"), TextBox).Text = "", 0, CType(grw_fila.FindControl("txt_OrdenAtributo"), TextBox).Text))

                    ' Because VB copies ByRef property arguments back, the value read from the
                    ' row's editor lands in a_str_valorDefecto before the record is updated.
                    s_guardarDato(grw_fila, lcat_pruebaCheckList_atributo.a_str_valorDefecto)
                    'guarda el registro
                    lcat_pruebaCheckList_atributo.f_strActualizar(Nothing)
                    ' The reference is cleared so the next row always builds a fresh record from
                    ' its own link id.
                    lcat_pruebaCheckList_atributo = Nothing
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Obtiene el valor que por defecto tiene un atributo en una fila
    ''' </summary>
    ''' <param name="p_fila">fila de la grilla</param>
    ''' <param name="p_valor">Valor por defecto ingresado para dicho atributo</param>
    ''' <remarks></remarks>
    Public Sub s_guardarDato(ByVal p_fila As GridViewRow, ByRef p_valor As String)
        ' The row's attribute type selects which editor control to read; a type not listed leaves
        ' p_valor unchanged, so the value already loaded on the record is kept.
        Dim ls_id_tipoAtributo As Integer = CInt(CType(p_fila.FindControl("lbl_id_tipoAtributo"), Label).Text)
        Dim drp_Valor As DropDownList
        Dim txt_Valor As TextBox

        Select Case ls_id_tipoAtributo

            Case constantes.listas.atributosEntrada.decimal_, _
            constantes.listas.atributosEntrada.entero_

                Dim txt_valorNumerico As TextBox = CType(p_fila.FindControl("txtValorNumerico"), TextBox)
                ' Numeric text is stored as typed, with the culture separator that RowDataBound
                ' put in place.
                p_valor = txt_valorNumerico.Text.ToString()
            Case constantes.listas.atributosEntrada.hora_
                Dim che_Valor As controles_general_fechaAvanzada = CType(p_fila.FindControl("horaValor"), controles_general_fechaAvanzada)
                ' Hour attributes take the text value exposed by the date-time control's hour
                ' part.
                p_valor = che_Valor.Horavalor

            Case constantes.listas.atributosEntrada.fecha_
                Dim fch_Valor As controles_general_fechaAvanzada
                fch_Valor = CType(p_fila.FindControl("fecValor"), controles_general_fechaAvanzada)
                ' The date is stored with DateTime.ToString, so its format follows the current
                ' culture, and RowDataBound reads it back with the same culture.
                p_valor = fch_Valor.FechaSeleccionada.ToString()
            Case constantes.listas.atributosEntrada.lista_, _
                 constantes.listas.atributosEntrada.consulta_, _
                 constantes.listas.atributosEntrada.booleano_

                drp_Valor = CType(p_fila.FindControl("drpValor"), DropDownList)
                ' A non-numeric selection is stored as "0", e.g. an empty SelectedValue gives "0",
                ' matching the placeholder item added by s_bindControl.
                p_valor = IIf(IsNumeric(drp_Valor.SelectedValue), drp_Valor.SelectedValue, 0).ToString
            Case constantes.listas.atributosEntrada.multiplesListas_
                Dim ls_concat As String = String.Empty
                Dim chb_valores As CheckBoxList = CType(p_fila.FindControl("chbValores"), CheckBoxList)
                ' Checked option ids are concatenated with trailing commas, e.g. options 4 and 9
                ' give "4,9," and the trim turns it into "4,9"; with none checked the value
                ' becomes an empty string.
                For Each oItem As ListItem In chb_valores.Items
                    If oItem.Selected = True Then
                        ls_concat += oItem.Value + ","
                    End If
                Next

                ls_concat = ls_concat.Trim(","c)
                p_valor = ls_concat

            Case constantes.listas.atributosEntrada.texto_
                ' Plain text attributes read the single-line text box that RowDataBound fills for
                ' this type.
                Dim txt_valorNumerico As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
                p_valor = txt_valorNumerico.Text.ToString()

            Case constantes.listas.atributosEntrada.horaLista_, _
                 constantes.listas.atributosEntrada.imagen_, _
                 constantes.listas.atributosEntrada.icono_
                ' These three types share the same text box, which RowDataBound switches to
                ' multi-line mode.
                Dim txt_Valornumerico As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
                p_valor = txt_Valornumerico.Text.ToString()

        End Select


    End Sub

    ''' <summary>
    ''' obtiene el arreglo de la selección del arbol
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_intV_crearLista() As Integer()
        'declara variable para guardar las seleccionadas
        Dim lint_arreglo(0) As Integer

        ' The one-element array is shrunk to upper bound -1, giving an empty array, so with no
        ' checked nodes an empty array is returned.
        ReDim Preserve lint_arreglo(UBound(lint_arreglo) - 1)

        For Each lnd_apunta As TreeNode In trv_atributos.CheckedNodes

            'crea el arreglo de nodos
            ReDim Preserve lint_arreglo(UBound(lint_arreglo) + 1)

            ' Each checked node grows the array by one and appends its value, which must be an
            ' integer; checked section roots are included as well as leaves.
            lint_arreglo(UBound(lint_arreglo)) = CInt(lnd_apunta.Value)

        Next lnd_apunta

        Return lint_arreglo
    End Function

    ''' <summary>
    ''' The page index itself is changed in PageIndexChanging, so this handler has nothing left to
    ''' do.
    ''' </summary>
    Protected Sub gri_atributos_PageIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_atributos.PageIndexChanged

    End Sub

    ''' <summary>
    ''' Cuando se selecciona un atributo
    ''' </summary>
    ''' <param name="sender">Objeto que llama</param>
    ''' <param name="e">argumento del evento</param>
    ''' <remarks></remarks>
    Protected Sub bus_atributo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_atributo.seleccionar


        'si se selecciono una pcl
        If Not bus_atributo.ValorSeleccionado = "" Then
            'Accion por agregar la pcl seleccionada.
            s_seleccionarAtributo()
        End If
        ' The attribute search is cleared whether or not anything was chosen, so the next
        ' selection starts empty.
        bus_atributo.s_limpiar()

    End Sub

    ''' <summary>
    ''' Si se selecciona una sección en la búsqueda.
    ''' </summary>
    ''' <param name="sender">objeto que llama el evento</param>
    ''' <param name="e">argumento del evento</param>
    ''' <remarks></remarks>
    Protected Sub bus_seccionAtributo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_seccionAtributo.seleccionar


        ' A chosen section limits the attribute search with an IN clause on its id, e.g. section 3
        ' gives "id_seccionatributo in (3)"; otherwise the filter is removed.
        If bus_seccionAtributo.ValorSeleccionado > 0 Then
            bus_atributo.a_str_filtros = "id_seccionatributo in (" & bus_seccionAtributo.ValorSeleccionado & ")"

        Else
            bus_atributo.a_str_filtros = ""

        End If
        ' The attribute search is rebound so the new filter takes effect before its selection is
        ' cleared.
        bus_atributo.s_enlazar()

        bus_atributo.s_limpiar()
    End Sub

    ''' <summary>
    ''' Turns the attribute search's comma-separated selection into new links for the current
    ''' record, then reloads the grid.
    ''' </summary>
    Public Sub s_seleccionarAtributo()
        'valida que la lista no esté creada
        Dim lint_pos As Integer = 0
        Dim lcat_pruebacheck As cat_pruebaCheckList_atributo
        Dim ls_id As String = bus_atributo.ValorSeleccionado
        If Not ls_id = "" Then

            Dim li_arreglo() As String
            li_arreglo = ls_id.Split(",")
            For lint_ciclo As Integer = 0 To li_arreglo.Length - 1
                ' Each piece must convert to an integer; zero or negative ids are skipped.
                lint_pos = CInt(li_arreglo(lint_ciclo))
                If lint_pos > 0 Then
                    ' Nothing is inserted until the grid has loaded a_dtt_atributos at least once
                    ' for this record.
                    If Not a_dtt_atributos Is Nothing Then
                        ' An id already linked and active is skipped; header rows carry
                        ' id_atributo 0 and active False, so they never match, e.g. selecting
                        ' "12,15" when 12 is linked inserts only 15.
                        If a_dtt_atributos.Select("id_atributo=" & lint_pos & " and active = 1 ").Length() = 0 Then
                            'crea un nuevo registro
                            lcat_pruebacheck = New cat_pruebaCheckList_atributo(f_int_usuarioActual())

                            'asigna los valores
                            lcat_pruebacheck.a_int_id_atributo = lint_pos
                            lcat_pruebacheck.a_int_id_pruebaCheckList = a_int_idRegistro

                            ' The new link is inserted with the license value and the company
                            ' chosen for cat_pruebaCheckList_atributo; the result string is not
                            ' checked.
                            lcat_pruebacheck.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_pruebaCheckList_atributo"), Nothing)

                        End If
                    End If
                End If
            Next
        End If
        ' The grid is reloaded in every case, so newly inserted links show and a_dtt_atributos is
        ' refreshed for the next duplicate check.
        s_cargargrilla()
    End Sub

    ''' <summary>
    ''' Builds the grid data: first the active links with their section id, section order and
    ''' section name through subqueries, then a flattened copy with header rows.
    ''' </summary>
    Private Sub s_cargarAtributosLista()
        a_dtt_atributos = cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaCheckList = " & a_int_idRegistro & " and active = 1", "orden asc ", "id as id,id_atributo,
                (select id  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as id_seccion, 
                id_pruebaCheckList,
                (select orden  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as orden, 
                cat_atributo_atributo as Atributo_Atributo  , 
                cat_atributo_atributo_codigo as Atributo_Codigo  , 
                (select tipoAtributo from equ_tipoAtributo where view_cat_pruebaCheckList_atributo.cat_atributo_id_tipoAtributo =  id) as Atributo_TipoAtributo ,
                active, 
                (select seccionAtributo  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as Seccion,
                cat_atributo_id_seccionAtributo,
                orden as Atributo_Orden,
                cat_atributo_id_tipoAtributo as id_tipoAtributo,
                valorDefecto   ", f_str_empresaActual())

        ' Same active links without the section id and section order columns.
        a_dtt_atributosTabla = cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaCheckList = " & a_int_idRegistro & " and active = 1", "", "id as id,id_atributo, id_pruebaCheckList,  cat_atributo_atributo as Atributo_Atributo  , cat_atributo_atributo_codigo as Atributo_Codigo  , (select tipoAtributo from equ_tipoAtributo where view_cat_pruebaCheckList_atributo.cat_atributo_id_tipoAtributo =  id) as Atributo_TipoAtributo , active, (select seccionAtributo  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as Seccion,cat_atributo_id_seccionAtributo,orden as Atributo_Orden , cat_atributo_id_tipoAtributo as id_tipoAtributo, valorDefecto  ", f_str_empresaActual())
        ' Clone copies only the schema, so the flattened table has every column of the query but
        ' no rows.
        Dim ldtt_secciones As DataTable = a_dtt_atributos.Clone() 'Creamos la estructura de la tabla
        ' Each distinct combination of section name, section id and section order yields one
        ' header row followed by that section's attributes; sections appear in the order their
        ' first row arrives from the query.
        For Each s_ldr_seccion As DataRow In a_dtt_atributos.DefaultView.ToTable(True, "seccion", "cat_atributo_id_seccionatributo", "orden", "id_seccion").Rows
            ldtt_secciones.Rows.Add(ldtt_secciones.NewRow()) 'añadimos una fila
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_atributo") = s_ldr_seccion("seccion")
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("cat_atributo_id_seccionatributo") = s_ldr_seccion("cat_atributo_id_seccionatributo")
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_orden") = s_ldr_seccion("orden")

            ' Header rows get id 0 and id_atributo 0, which later hides their checkbox and editors
            ' and routes them to the section-order branch of s_guardarOrden.
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id") = 0
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_atributo") = 0
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_pruebachecklist") = 0
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_codigo") = ""
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_tipoatributo") = ""
            ' Header rows are marked inactive, so the duplicate check in s_seleccionarAtributo
            ' never treats them as links.
            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("active") = False

            ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_codigo") = ""
            ' The section's attributes are selected from the unflattened rows and sorted by their
            ' own link order within the section.
            Dim siguiente_seccion As DataRow() = a_dtt_atributos.Select(" cat_atributo_id_seccionAtributo =" & s_ldr_seccion("id_seccion"), " atributo_orden asc ")
            For Each s_ldr_atributo As DataRow In siguiente_seccion
                ldtt_secciones.Rows.Add(ldtt_secciones.NewRow())

                ' Attribute rows carry the header's section id, and every column the grid template
                ' reads is copied from the source row.
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("cat_atributo_id_seccionatributo") = s_ldr_seccion("cat_atributo_id_seccionatributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_orden") = s_ldr_atributo("atributo_orden")

                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id") = s_ldr_atributo("id")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_seccion") = s_ldr_atributo("id_seccion")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("orden") = s_ldr_atributo("orden")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("Atributo_TipoAtributo") = s_ldr_atributo("Atributo_TipoAtributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("Seccion") = s_ldr_atributo("Seccion")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_atributo") = s_ldr_atributo("id_atributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_pruebachecklist") = s_ldr_atributo("id_pruebachecklist")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_codigo") = s_ldr_atributo("atributo_codigo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_tipoatributo") = s_ldr_atributo("atributo_tipoatributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("active") = s_ldr_atributo("active")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("atributo_atributo") = s_ldr_atributo("atributo_atributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("id_tipoAtributo") = s_ldr_atributo("id_tipoAtributo")
                ldtt_secciones.Rows(ldtt_secciones.Rows.Count - 1).Item("valorDefecto") = s_ldr_atributo("valorDefecto")
            Next
        Next
        ' The flattened table replaces the query result in ViewState.
        a_dtt_atributos = ldtt_secciones 'Guardamos el datatable con los atributos

        ' A copy of the view is bound, and the grid's current PageIndex decides which slice is
        ' rendered.
        gri_atributos.DataSource = a_dtt_atributos.DefaultView.ToTable()
        gri_atributos.DataBind() 'Enlazamos con el grid
    End Sub

    ''' <summary>
    ''' Deletion is triggered only from this button and acts on the checked rows of the current
    ''' page.
    ''' </summary>
    Protected Sub imb_eliminarAtributo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_eliminarAtributo.Click
        s_eliminarAtributo()
    End Sub


    ''' <summary>
    ''' Soft-deletes the checked links by setting them inactive; a non-empty result from
    ''' f_strActivar stops the loop, so later checked rows are left untouched, and the grid is
    ''' reloaded either way.
    ''' </summary>
    Private Sub s_eliminarAtributo()
        Dim larl_eliminados As New ArrayList()
        Dim lbl_idpcl_seccion As Label


        'Recorremos el grid en busca de schecbox marcados
        For Each grw_fila As GridViewRow In gri_atributos.Rows
            'Obtenemos el codigo del schecbox

            If (CType(grw_fila.FindControl("chb_seleccionar"), CheckBox)).Checked Then
                ' lbl_id holds the link id; header rows hide their checkbox, so only attribute
                ' rows reach this point.
                lbl_idpcl_seccion = CType(grw_fila.FindControl("lbl_id"), Label)


                Dim lstr_resultado As String

                'carga un registro de atributo con el ID
                Dim lcat_pruebaCheckList_atributo As New cat_pruebaCheckList_atributo(CInt(lbl_idpcl_seccion.Text), f_int_usuarioActual)

                ' The link is deactivated rather than removed, which is why every query in this
                ' control filters on active = 1.
                lcat_pruebaCheckList_atributo.a_bol_active = False
                lstr_resultado = lcat_pruebaCheckList_atributo.f_strActivar(Nothing)
                If lstr_resultado <> "" Then
                    Exit For
                End If
            End If
        Next

        s_cargargrilla()

    End Sub

    ''' <summary>
    ''' The grid keeps no data source across postbacks, so the new page index must be set before the
    ''' data is reloaded and rebound.
    ''' </summary>
    Protected Sub gri_atributos_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_atributos.PageIndexChanging
        gri_atributos.PageIndex = e.NewPageIndex
        s_cargargrilla()
    End Sub

    ''' <summary>
    ''' For each data row, chooses the single editor to show for the attribute's type and fills it
    ''' from the stored value in lbl_valor.
    ''' </summary>
    Protected Sub gri_atributos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_atributos.RowDataBound

        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_id As Label
            Dim lbl_id_atributo As Label
            Dim lbl_valor As Label
            Dim lbl_id_tipoAtributo As Label
            Dim lca_seleccion As CheckBox
            Dim ltxt_valor As TextBox
            Dim drp_valor As DropDownList
            Dim chbValores As CheckBoxList
            Dim ltxt_valorNumerico As TextBox
            Dim lfch_valor As controles_general_fechaAvanzada
            Dim lche_valor As controles_general_fechaAvanzada
            Dim ls_tr As HtmlTableRow
            Dim lftb_valorNumerico As AjaxControlToolkit.FilteredTextBoxExtender

            lca_seleccion = CType(e.Row.FindControl("chb_seleccionar"), CheckBox)
            lbl_id_atributo = CType(e.Row.FindControl("lbl_id_atributo"), Label)
            ' Only attribute rows, with a positive attribute id, show the selection checkbox;
            ' section header rows hide it.
            If CDbl(lbl_id_atributo.Text) > 0 Then
                lca_seleccion.Visible = True
            Else
                lca_seleccion.Visible = False
            End If

            ltxt_valor = CType(e.Row.FindControl("txtValor"), TextBox)
            drp_valor = CType(e.Row.FindControl("drpValor"), DropDownList)
            chbValores = CType(e.Row.FindControl("chbValores"), CheckBoxList)
            ltxt_valorNumerico = CType(e.Row.FindControl("txtValorNumerico"), TextBox)
            lfch_valor = CType(e.Row.FindControl("fecValor"), controles_general_fechaAvanzada)
            lche_valor = CType(e.Row.FindControl("horaValor"), controles_general_fechaAvanzada)
            ls_tr = CType(e.Row.FindControl("trSeccion"), HtmlTableRow)

            lbl_id = CType(e.Row.FindControl("lbl_id"), Label)
            lbl_id_tipoAtributo = CType(e.Row.FindControl("lbl_id_tipoAtributo"), Label)

            lbl_valor = CType(e.Row.FindControl("lbl_valor"), Label)

            'si es encabezado
            'si es una fila visible
            If Not lbl_id.Text = "" And Not lbl_id.Text = "0" Then
                Select Case CInt(lbl_id_tipoAtributo.Text)
                    Case constantes.listas.atributosEntrada.hora_
                        'Con hora

                        ltxt_valor.Visible = False
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lfch_valor.Visible = False
                        lche_valor.Visible = True
                        lche_valor.CssClass = ""
                        lche_valor.CssClassHora = "txt_hora_atributo"
                        ' The stored hour must be in "HH:mm" form, e.g. "14:30"; on a failed parse
                        ' the out value written back through the property is DateTime.MinValue.
                        DateTime.TryParseExact(lbl_valor.Text, "HH:mm", Nothing, Globalization.DateTimeStyles.None, lche_valor.FechaSeleccionada)

                    Case constantes.listas.atributosEntrada.fecha_
                        'fecha

                        ltxt_valor.Visible = False
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = True
                        lfch_valor.CssClass = "txt_fecha_atributo"
                        lfch_valor.CssClassHora = "txt_hora_atributo"
                        ' Dates are parsed with the current culture, the same culture used when
                        ' s_guardarDato wrote them.
                        DateTime.TryParse(lbl_valor.Text, lfch_valor.FechaSeleccionada)

                    Case constantes.listas.atributosEntrada.lista_, _
                         constantes.listas.atributosEntrada.consulta_, _
                         constantes.listas.atributosEntrada.booleano_

                        ltxt_valor.Visible = False
                        drp_valor.Visible = True
                        ' The CSS class follows the dropdown's enabled state, so a disabled list
                        ' gets the blocked style.
                        If drp_valor.Enabled Then
                            drp_valor.CssClass = "drp"
                        Else
                            drp_valor.CssClass = "drp_blo"
                        End If

                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                        ' Options are loaded before the stored value is selected; that value must
                        ' be one of the option ids or "0", the placeholder.
                        s_bindControl(CInt(lbl_id_atributo.Text), drp_valor)
                        drp_valor.SelectedValue = lbl_valor.Text

                    Case constantes.listas.atributosEntrada.multiplesListas_

                        ltxt_valor.Visible = False
                        drp_valor.Visible = False
                        chbValores.Visible = True
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                        s_bindControl(CInt(lbl_id_atributo.Text), chbValores)

                        Dim arreglo As String()

                        Dim delimitador As String = ","
                        ' The stored value is split on commas with no limit, and each id found
                        ' among the options is checked; ids with no matching option are ignored.
                        arreglo = Split(lbl_valor.Text, delimitador, -1, CompareMethod.Text)

                        For i As Integer = 0 To arreglo.Length - 1
                            If chbValores.Items.FindByValue(arreglo(i)) IsNot Nothing Then
                                chbValores.Items.FindByValue(arreglo(i)).Selected = True
                            End If
                        Next

                    Case constantes.listas.atributosEntrada.entero_, _
                         constantes.listas.atributosEntrada.decimal_

                        lftb_valorNumerico = CType(e.Row.FindControl("ftbValorNumerico"), AjaxControlToolkit.FilteredTextBoxExtender)
                        ' The current culture's currency decimal separator is set as the
                        ' extender's valid characters, so it can be typed in the numeric box.
                        lftb_valorNumerico.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

                        ltxt_valor.Visible = False
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = True
                        ltxt_valorNumerico.CssClass = "txt_numero_filtro"

                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                        ' Both comma and dot are replaced by the culture separator, e.g. with a
                        ' comma culture "3.5" is shown as "3,5".
                        ltxt_valorNumerico.Text = lbl_valor.Text.Replace(",", Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)

                        Dim lstr_numero As String = String.Format("{0:F}", ltxt_valorNumerico.Text)

                    Case constantes.listas.atributosEntrada.texto_

                        ltxt_valor.Visible = True
                        ltxt_valor.CssClass = "txt"
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                        ' Plain text shows the stored value unchanged in the single-line box.
                        ltxt_valor.Text = lbl_valor.Text


                    Case constantes.listas.atributosEntrada.horaLista_, _
                         constantes.listas.atributosEntrada.icono_, _
                         constantes.listas.atributosEntrada.imagen_

                        ltxt_valor.Visible = True
                        If ltxt_valor.Enabled Then
                            ltxt_valor.CssClass = "txt_formulario"

                        Else
                            ltxt_valor.CssClass = "txt_formulario_blo"

                        End If
                        ' These types use a multi-line box, which s_guardarDato reads back through
                        ' the same txtValor control.
                        ltxt_valor.TextMode = TextBoxMode.MultiLine
                        ltxt_valor.CssClass = "txt_largo"
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                        ltxt_valor.Text = lbl_valor.Text

                    ' Unknown types show no editor, and s_guardarDato likewise leaves their value
                    ' untouched.
                    Case Else
                        ltxt_valor.Visible = False
                        drp_valor.Visible = False
                        chbValores.Visible = False
                        ltxt_valorNumerico.Visible = False
                        lche_valor.Visible = False
                        lfch_valor.Visible = False
                End Select

            Else
                ltxt_valor.Visible = False
                drp_valor.Visible = False
                chbValores.Visible = False
                ltxt_valorNumerico.Visible = False
                lche_valor.Visible = False
                lfch_valor.Visible = False
            End If


        End If
    End Sub
    ''' <summary>
    ''' Options of the attribute are ordered by their order column, and a placeholder with value "0"
    ''' is inserted at index 0 after DataBind so that it survives binding.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", f_str_empresaActual("opcionAtributo"))
        p_drp.DataTextField = "opcionatributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, "0"))
    End Sub
    ''' <summary>
    ''' The checkbox list gets the same options but no placeholder, and its checked values are
    ''' joined with commas by s_guardarDato.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"

        p_chb.DataBind()

    End Sub


End Class
End Namespace
