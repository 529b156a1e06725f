' A form field for picking a taxonomy level from a tree shown in a modal popup. Each tree node's
' value is the whole path from the root, such as "0,0|2,15|3,40". The selected path, its label and
' the split path pieces live in ViewState across postbacks. s_enlazar (by object) or the
' a_int_idEquipo setter (by suggestion) loads a stored path, splits it into pieces and rebuilds
' the tree, and on-demand population (s_enlazarNodo → s_crearNodos) expands and selects the nodes
' on that path. Opening, closing and positioning the popup are coordinated between server code and
' client scripts through hidden fields.
Imports System.Data
Imports System.Web.HttpContext
Imports samm_logica
Imports website.samm_web.web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles

Namespace samm_controles
Class controles_general_taxonomia
    Inherits taxonomia

#Region "propiedades"
#Region "obligatorio"
    ''' <summary>
    ''' Indica si el control es obligatorio
    ''' </summary>
    ''' <value>Valor booleano</value>
    ''' <returns>valor booleano</returns>
    Public Overrides Property a_bln_obligatorio() As Boolean
        Get
            ' CBool turns a missing ViewState entry (Nothing) into False, so the field is optional
            ' until set.
            Return CBool(Me.ViewState("a_bln_obligatorio"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_obligatorio") = value
            ' Keeps the required-field validator in step with the flag so validation only fires
            ' when the field is mandatory.
            rfv_taxonomia.Enabled = value
        End Set
    End Property
#End Region

#Region "a_int_idRegistroSeleccionadoTaxonomia"
    ''' <summary>
    ''' retorna el id del nivel seleccionado
    ''' </summary>
    Public Property a_str_idRegistroSeleccionadoTaxonomia() As String
        Get
            ' Holds the full pipe-separated path of the chosen node (for example "0,0|2,15"), not
            ' just a single id.
            Return Me.ViewState("a_int_idRegistroSeleccionadoTaxonomia")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_int_idRegistroSeleccionadoTaxonomia") = value
        End Set
    End Property
#End Region

#Region "idRegistroSeleccionadoTaxonomia"
    ''' <summary>
    ''' The selected path split on "|" into "nivel,id" pieces; s_crearNodos expands any node whose
    ''' own piece appears here.
    ''' </summary>
    Public Property a_arr_RegistroSeleccionadoTaxonomia() As List(Of String)
        Get
            Return ViewState("a_arr_RegistroSeleccionadoTaxonomia")
        End Get
        Set(ByVal value As List(Of String))
            ViewState("a_arr_RegistroSeleccionadoTaxonomia") = value
        End Set
    End Property
#End Region

#Region "a_int_idObjeto"
    ''' <summary>
    ''' propiedad Identificador del objeto al que se le va a consultar la propiedad
    ''' </summary>
    Public Property a_int_idObjeto() As Integer
        Get
            Return Me.ViewState("a_int_idObjeto")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idObjeto") = value
        End Set
    End Property
#End Region

#Region "a_int_idEquipo"
    Public Property a_int_idEquipo() As Integer
        Get
            Return Me.ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idEquipo") = value
            ' Zero (as set by s_limpiar) or negative values are stored but skip the lookup,
            ' leaving text and tree untouched.
            If Not IsNothing(value) AndAlso value > 0 Then
                Dim objTaxonomia As New samm_logica.Taxonomia
                Dim str_taxonomia As String = ""

                trv_taxonomia.CollapseAll()
                s_cambiarEstilos(Me.CssClass)
                ' The suggested path for the equipment replaces any current selection before the
                ' checks below.
                a_str_idRegistroSeleccionadoTaxonomia = _
                    objTaxonomia.f_str_retornarTaxonomiaSugerida(value, f_int_usuarioActual, f_str_empresaActual)
                ' An empty path or the bare root "0,0" counts as "no suggestion", so the textbox
                ' and tooltip end up empty.
                If Me.a_str_idRegistroSeleccionadoTaxonomia <> Nothing AndAlso _
                        Me.a_str_idRegistroSeleccionadoTaxonomia.Trim <> "" AndAlso _
                     a_str_idRegistroSeleccionadoTaxonomia.Trim <> "0,0" Then
                    a_str_textoSeleccionadoTaxonomia = _
                        objTaxonomia.f_str_retornarEtiquetaNivel(Me.a_str_idRegistroSeleccionadoTaxonomia,
                                                                 f_int_usuarioActual, f_str_empresaActual)
                    str_taxonomia = Me.a_str_textoSeleccionadoTaxonomia
                    'cargar el arbol
                    Me.a_arr_RegistroSeleccionadoTaxonomia = New List(Of String)
                    ' "0,0|2,15|3,40" becomes ["0,0","2,15","3,40"]; this list must be set before
                    ' s_enlazarArbol so that population can expand the path.
                    Me.a_arr_RegistroSeleccionadoTaxonomia.AddRange(a_str_idRegistroSeleccionadoTaxonomia.Split("|"))
                    Me.s_enlazarArbol()
                End If
                txt_taxonomia.Text = str_taxonomia
                imb_taxonomia.ToolTip = str_taxonomia
            End If
        End Set
    End Property
#End Region

#Region "a_str_textoSeleccionadoTaxonomia"
    ''' <summary>
    ''' texto del nivel metadato seleccionado
    ''' </summary>
    ''' <value>Cadena de caracteres</value>
    ''' <returns>cadena de caracteres</returns>
    Public Property a_str_textoSeleccionadoTaxonomia() As String
        Get
            Return ViewState("a_str_textoSeleccionadoTaxonomia")
        End Get
        Set(ByVal Value As String)
            ViewState("a_str_textoSeleccionadoTaxonomia") = Value
        End Set
    End Property
#End Region

    Public ReadOnly Property Texto As String
        Get
            ' Returns the trimmed text only while the textbox is visible, else an empty string.
            Return IIf(Me.txt_taxonomia.Visible, Me.txt_taxonomia.Text, "").ToString().Trim
        End Get
    End Property

#Region "a_bol_deshabilitar"
    ''' <summary>
    ''' Obtiene o establece un valor boolean que determina si el control está deshabilitado o no.
    ''' </summary>
    ''' <value>valor boolean</value>
    ''' <returns>valor boolean</returns>
    Public Property a_bol_deshabilitar() As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                ' Uses the HTML readonly attribute, so the browser still posts the textbox value
                ' back.
                txt_taxonomia.Attributes.Add("readonly", "readonly")
            Else
                txt_taxonomia.Attributes.Remove("readonly")
            End If
        End Set
        Get
            ' When the textbox is hidden, the If yields Nothing, which converts to False for the
            ' Boolean result.
            Return If(txt_taxonomia.Visible = True, txt_taxonomia.Attributes("readonly") = "readonly", Nothing)
        End Get
    End Property
#End Region

#Region "Propiedades - Desde la interface"
    ''' <summary>
    ''' Indicar el texto que se visualizara cuando se pasa el puntero por encima del label del componente.
    ''' </summary>
    ''' <returns>texto</returns>
    Public Property textoBocadillo As String
        Set(ByVal p_str_value As String)
            ' A non-empty text installs the client balloon handlers; an empty one removes the
            ' click/focus handlers, and the value is kept in ViewState either way.
            If p_str_value <> "" Then
                s_establecerToolTipAyuda(p_str_value)
            Else
                s_quitarToolTipAyuda()
            End If
            ViewState("textoBocadillo") = p_str_value
        End Set
        Get
            Return ViewState("textoBocadillo")
        End Get
    End Property

#End Region

#End Region



#Region "Metodos y funciones"
#Region "Metodos - Desde la interface"
    Private Sub s_establecerToolTipAyuda(ByVal p_str_ayuda As String)
        ' The help text is JavaScript-string-encoded so quotes in it cannot break the inline
        ' handler.
        Me.txt_taxonomia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
        Me.txt_taxonomia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
        ' Blur and key press hide the shared 'tbl_bocadillo' element.
        Me.txt_taxonomia.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_taxonomia.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_taxonomia.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
        Me.txt_taxonomia.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_ayuda) & "')"
        Me.txt_taxonomia.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_taxonomia.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub


    Private Sub s_quitarToolTipAyuda()
        ' Only click and focus are cleared; the blur and keypress hide handlers stay in place.
        Me.txt_taxonomia.Attributes.Item("onclick") = ""
        Me.txt_taxonomia.Attributes.Item("onfocus") = ""
        Me.txt_taxonomia.Attributes.Item("onclick") = ""
        Me.txt_taxonomia.Attributes.Item("onfocus") = ""
    End Sub
#End Region

#Region "Sub´s y funciones"
    ''' <summary>
    ''' Procedimiento que se dispara al cargar la pagina
    ''' </summary>
    ''' <param name="sender">Objeto que llama el evento</param>
    ''' <param name="e">petición</param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, so the label text and the close handlers are set before any event
        ' handler.
        Me.s_inicializarControles()
        ' Only the first load creates the root node, hides the popup and binds the stored value;
        ' on postbacks the tree and the values come from state.
        If Not IsPostBack Then
            s_crearArbol()
            s_cerrarPop()
            s_enlazar()
        End If
        ' If the popup is open during a postback, its last position is applied again so it does
        ' not jump.
        If tbl_popup.Visible Then
            s_establecerValoresTabla()
        End If
    End Sub

    Private Sub s_inicializarControles()
        Me.Label1.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")

        ' Once OnClientClick has a value it is kept across postbacks, so the handler and the
        ' scripts below are built only while it is empty.
        If btiCerrar.OnClientClick = "" Then
            ' The client flag name is pCerrado plus the ClientID with "." and "/" replaced by "_",
            ' so each instance on the page tracks its own open/closed state; the handler returns
            ' false to stop the button from posting back.
            btiCerrar.OnClientClick = "javascript:pCerrado" & Me.ClientID.Replace(".", "_").Replace("/", "_") &
                                      "=cerrarPop('" & divModal_bus.ClientID & "','" & tbl_popup.ClientID & "','" &
                                      hdd_estadoPop.ClientID & "',pCerrado" &
                                      Me.ClientID.Replace(".", "_").Replace("/", "_") & ");return false;"

            ' Binds the Esc key to the same close call, using a per-instance script key so several
            ' controls can register.
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cp" & Me.ClientID.Replace(".", "_").Replace("/", "_"),
                                                "shortcut.add('esc',function() {pCerrado" &
                                                Me.ClientID.Replace(".", "_").Replace("/", "_") &
                                                "=cerrarPop('" & divModal_bus.ClientID &
                                                "','" & tbl_popup.ClientID & "','" &
                                                hdd_estadoPop.ClientID & "',pCerrado" &
                                                Me.ClientID.Replace(".", "_").Replace("/", "_") &
                                                ");});", True)

            ' Declares the per-instance flag, starting as true (closed).
            ScriptManager.RegisterStartupScript(Page, Page.GetType(), "cb1" & Me.ClientID.Replace("/", "_").Replace(".", "_"), "var pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=true;", True)
        End If
    End Sub

    Protected Sub imb_taxonomia_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_taxonomia.Click

        'Muestra el popup 
        Me.s_mostrarPop()
    End Sub

    ''' <summary>
    ''' Marks the popup open (hdd_estadoPop = 0), shows it and the modal backdrop, then registers a
    ''' script that sets pCerrado false and calls ubicarPop with the popup, the master page's shared
    ''' position field and this control's X/Y fields; setTimeout 0 defers that until the current
    ''' script has run.
    ''' </summary>
    Protected Sub s_mostrarPop()
        Me.hdd_estadoPop.Value = 0
        Session("cerrarPop") = False
        Me.tbl_popup.Visible = True
        Me.tbl_popup.Style("display") = ""
        Me.divModal_bus.Style("display") = ""
        Me.divModal_bus.Visible = True
        'Registramos el script para cargar el listado
        ScriptManager.RegisterStartupScript(Me,
                                            Me.GetType,
                                            "",
                                            "function llamaUbicarPop(){try {pCerrado" & Me.ClientID.Replace("/", "_").Replace(".", "_") & "=false; ubicarPop('" & tbl_popup.ClientID & "','" & CType(Page.Master, samm_web.MasterPage).s_clientHiddenPOPUP & "','" & hdd_tbl_posX.ClientID & "','" & hdd_tbl_posY.ClientID & "');} catch (ex) {alert(ex)}}window.setTimeout('llamaUbicarPop()', 0);",
                                            True)

    End Sub

    Protected Sub s_cerrarPop()
        ' Clearing the X/Y fields makes the next open fall back to the master page's shared
        ' position string in s_establecerValoresTabla.
        Me.tbl_popup.Style("display") = "none"
        Me.tbl_popup.Visible = False
        Me.divModal_bus.Style("display") = "none"
        Me.hdd_tbl_visible.Value = "none"
        Me.hdd_tbl_posX.Value = ""
        Me.hdd_tbl_posY.Value = ""
        Me.divModal_bus.Visible = False

    End Sub

    Private Sub s_crearArbol()


        trv_taxonomia.Nodes.Clear()
        If trv_taxonomia.Nodes.Count = 0 Then
            ' The root has value "0,0", cannot be selected, and is expanded with
            ' populate-on-demand, so its children come from s_enlazarNodo rather than being built
            ' here.
            Dim nodo As New TreeNode("Taxonomia", "0,0")
            nodo.SelectAction = TreeNodeSelectAction.None
            nodo.PopulateOnDemand = True
            nodo.Expand()
            trv_taxonomia.Nodes.Add(nodo)
        End If

    End Sub

    Protected Sub btn_aceptarTax_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptarTax.Click
        Me.s_cerrarPop()
        ' Leaving the popup without a real selection (empty or root) keeps the previous text in
        ' the textbox.
        If a_str_idRegistroSeleccionadoTaxonomia <> Nothing AndAlso a_str_idRegistroSeleccionadoTaxonomia.Trim <> "" AndAlso a_str_idRegistroSeleccionadoTaxonomia.Trim <> "0,0" Then
            Dim objTaxonomia As New samm_logica.Taxonomia
            a_str_textoSeleccionadoTaxonomia =
                objTaxonomia.f_str_retornarEtiquetaNivel(Me.a_str_idRegistroSeleccionadoTaxonomia, f_int_usuarioActual,
                                                         f_str_empresaActual)
            Me.txt_taxonomia.Text = Me.a_str_textoSeleccionadoTaxonomia

        End If
    End Sub

    Protected Sub trv_taxonomia_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv_taxonomia.SelectedNodeChanged
        ' Stores the node's full path value; the root is never the selected node because its
        ' SelectAction is None.
        Me.a_str_idRegistroSeleccionadoTaxonomia = Me.trv_taxonomia.SelectedNode.Value
    End Sub

    Protected Sub s_enlazarNodo(sender As System.Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_taxonomia.TreeNodePopulate
        ' Loads children lazily, passing the parent's path so each child value extends it.
        Me.s_crearNodos(e.Node.ChildNodes, e.Node.Value)
    End Sub

    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_str_value As String)
        Dim objTaxonomia As New samm_logica.Taxonomia
        Dim dtt_taxonomia As DataTable = _
            objTaxonomia.f_dtt_retornarDatosNivel(p_str_value, f_str_empresaActual)
        For Each dtr_row As DataRow In dtt_taxonomia.Rows
            ' Child value = parent path + "|" + nivelTaxonomia + "," + id; for parent "0,0" and a
            ' row with level 2 and id 15 the result is "0,0|2,15".
            Dim nodo As New TreeNode(CStr(dtr_row.Item("nombre")), p_str_value & "|" & dtr_row.Item("nivelTaxonomia") & "," & dtr_row.Item("id"))
            nodo.SelectAction = TreeNodeSelectAction.Select
            nodo.PopulateOnDemand = True
            ' Matches only the row's own "nivel,id" piece against the split path, so each ancestor
            ' on the selected path is expanded and populates in turn.
            If Not IsNothing(a_arr_RegistroSeleccionadoTaxonomia) AndAlso _
            Me.a_arr_RegistroSeleccionadoTaxonomia.Count > 0 AndAlso _
            Me.a_arr_RegistroSeleccionadoTaxonomia.Contains(dtr_row.Item("nivelTaxonomia") & "," & dtr_row.Item("id")) Then
                nodo.Expand()
            End If
            ' Selection needs the full path to match, so only the exact chosen node is
            ' highlighted.
            If nodo.Value = Me.a_str_idRegistroSeleccionadoTaxonomia Then
                nodo.Select()
            End If
            p_tnc_nodos.Add(nodo)
        Next
    End Sub

    Private Sub s_establecerValoresTabla()
        ' A stored X position takes priority; otherwise the position comes from the master page's
        ' shared string.
        If Me.hdd_tbl_posX.Value <> "" Then
            Me.tbl_popup.Style("display") = ""
            Me.tbl_popup.Style("left") = Me.hdd_tbl_posX.Value
            Me.tbl_popup.Style("top") = Me.hdd_tbl_posY.Value
        Else
            ' The shared string holds entries "clientId@left,top" separated by "|", one per popup
            ' on the page.
            Dim str_valor As String = CType(Page.Master, samm_web.MasterPage).f_hdd_HiddenPOPUP
            Dim str_nuevoValor As String = ""
            If str_valor <> "" Then
                ' For "a@10px,20px|b@5px,6px|" and this popup's id "b", left becomes 5px and top
                ' 6px, and the rebuilt string is "a@10px,20px|".
                For Each str_element As String In str_valor.Split("|")
                    If Me.tbl_popup.ClientID = str_element.Split("@")(0) Then
                        Me.tbl_popup.Style("display") = ""
                        Me.tbl_popup.Style("left") = str_element.Split("@")(1).Split(",")(0)
                        Me.tbl_popup.Style("top") = str_element.Split("@")(1).Split(",")(1).Split("|")(0)
                    Else
                        ' Other entries are copied once each (skipping empty ones and any already
                        ' contained in the new string), each followed by "|".
                        If str_element <> "" And Not str_nuevoValor.Contains(str_element) Then
                            str_nuevoValor &= str_element & "|"
                        End If
                    End If
                Next
                ' Writes back the string without this popup's entry, so it is consumed once.
                CType(Page.Master, samm_web.MasterPage).s_establecerHiddenPOPUP(str_nuevoValor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enlaza el combo con los componentes seleccionados en la tabla
    ''' </summary>
    Public Overrides Sub s_enlazar()
        Dim objTaxonomia As New samm_logica.Taxonomia
        Dim str_taxonomia As String = ""

        trv_taxonomia.CollapseAll()
        s_cambiarEstilos(Me.CssClass)

        ' For an Integer, comparing with Nothing means comparing with 0, so only positive ids
        ' trigger the lookup.
        If a_int_idObjeto <> Nothing AndAlso a_int_idObjeto > 0 Then
            ' Reads the stored path for the object in the table named by a_str_tabla.
            a_str_idRegistroSeleccionadoTaxonomia = _
                objTaxonomia.f_str_devolverTaxonomia(Me.a_str_tabla, Me.a_int_idObjeto, f_str_empresaActual)
            ' As in a_int_idEquipo, an empty path or the root "0,0" leaves the textbox and tooltip
            ' empty.
            If a_str_idRegistroSeleccionadoTaxonomia <> Nothing AndAlso _
                    a_str_idRegistroSeleccionadoTaxonomia.Trim <> "" AndAlso _
                 a_str_idRegistroSeleccionadoTaxonomia.Trim <> "0,0" Then
                a_str_textoSeleccionadoTaxonomia = _
                    objTaxonomia.f_str_retornarEtiquetaNivel(Me.a_str_idRegistroSeleccionadoTaxonomia,
                                                             f_int_usuarioActual, f_str_empresaActual)
                str_taxonomia = Me.a_str_textoSeleccionadoTaxonomia
                'cargar el arbol
                Me.a_arr_RegistroSeleccionadoTaxonomia = New List(Of String)
                Me.a_arr_RegistroSeleccionadoTaxonomia.AddRange(a_str_idRegistroSeleccionadoTaxonomia.Split("|"))
                Me.s_enlazarArbol()
            End If
        End If
        txt_taxonomia.Text = str_taxonomia
        imb_taxonomia.ToolTip = str_taxonomia
    End Sub

    ''' <summary>
    ''' Procedimiento que establece las clases de estilo según su diseño y comportamiento
    ''' </summary>
    ''' <param name="p_str_cssClass">Parámetro que obtiene la clase de estilo</param>
    Public Overrides Sub s_cambiarEstilos(ByVal p_str_cssClass As String)
        ' The CSS class is appended as a suffix: "Grande" gives "txt_formularioGrande" and
        ' "imbGrande"; an empty class gives the base names.
        txt_taxonomia.CssClass = "txt_formulario" & p_str_cssClass
        imb_taxonomia.CssClass = "imb" & p_str_cssClass
    End Sub

    ''' <summary>
    ''' Evento que se genera en el ciclo de vida  de la pagina
    ''' </summary>
    ''' <param name="sender">Objeto que llama al evento</param>
    ''' <param name="e">Petición</param>
    ''' <remarks>Este evento se usa para cerrar el popup</remarks>
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender

        ' A value of 1 in hdd_estadoPop, the field handed to the client-side cerrarPop, makes the
        ' server hide the popup before rendering; s_mostrarPop sets it back to 0.
        If Me.hdd_estadoPop.Value = 1 Then
            s_cerrarPop()
        End If
    End Sub

    Public Sub s_limpiar()
        trv_taxonomia.CollapseAll()
        txt_taxonomia.Text = ""
        Me.imb_taxonomia.ToolTip = ""
        Me.a_int_idObjeto = 0
        Me.a_str_idRegistroSeleccionadoTaxonomia = ""
        Me.a_str_textoSeleccionadoTaxonomia = ""
        ' Setting 0 stores the id but skips the suggestion lookup; the tree keeps its nodes and is
        ' only collapsed.
        Me.a_int_idEquipo = 0
    End Sub

    Private Sub s_enlazarArbol()

        ' Rebuilding from a fresh root makes every level populate again, so the expand and select
        ' checks in s_crearNodos use the current path list.
        s_crearArbol()
    End Sub
#End Region
#End Region

End Class
End Namespace
